' Holds the settings and results for one balloon dialog as plain fields behind properties, with no
' validation or side effects in any setter. Text content, display flags and enum choices are
' stored as given. The push-button and option-button collections are created lazily on first read.
' NotificationBalloon inherits all of this and adds its own placement and timing fields.
Imports System.Drawing

''' <summary>
''' Holds all the information regarding the balloon notifiaction
''' </summary>
''' <remarks></remarks>
Public Class FormBalloon

    ' control variables
    Dim miBtnPressed As Integer
    Dim miOptPressed As Integer

    ' Property variables
    Dim msCaption As String
    Dim msText As String
    Dim msComment As String
    Dim msTextBoxText As String
    Dim mbSepLine As Boolean = False
    Dim mbTextBox As Boolean = False
    ''' <summary>
    ''' Starts at DEFAULT_TBLINES; the setter takes any value without a range check.
    ''' </summary>
    Dim miTextBoxLines As Integer = DEFAULT_TBLINES
    Dim miIcon As Balloon.MessageBalloonIcon = Balloon.MessageBalloonIcon.None
    ''' <summary>
    ''' No initializer, so this field and miTBoxEnterAction start at their enum's zero value until
    ''' set.
    ''' </summary>
    Dim miDefaultButton As Balloon.MessageBalloonDefaultButton
    ''' <summary>
    ''' Defaults to 0, and nothing here keeps IDs unique.
    ''' </summary>
    Dim miID As Integer = 0
    Dim miTBoxEnterAction As Balloon.TextBoxEnterActionConst
    ''' <summary>
    ''' Because this is a Const, the miTextBoxLines initializer above can use it even though it is
    ''' declared later.
    ''' </summary>
    Const DEFAULT_TBLINES As Integer = 2


    Public Property TextBoxEnterAction() As Balloon.TextBoxEnterActionConst
        Get
            Return miTBoxEnterAction
        End Get
        Set(ByVal Value As Balloon.TextBoxEnterActionConst)
            miTBoxEnterAction = Value
        End Set
    End Property

    Public Property ID() As Integer
        Get
            Return miID
        End Get
        Set(ByVal Value As Integer)
            miID = Value
        End Set
    End Property

    Public Property DefaultButton() As Balloon.MessageBalloonDefaultButton
        Get
            Return miDefaultButton
        End Get
        Set(ByVal Value As Balloon.MessageBalloonDefaultButton)
            miDefaultButton = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter never returns Nothing: assigning Nothing through the setter only means a fresh
    ''' empty OptButtons is created on the next read.
    ''' </summary>
    Public Property OptionButtons() As OptButtons
        Get
            If mcclsOptButtons Is Nothing Then
                mcclsOptButtons = New OptButtons
            End If
            Return mcclsOptButtons
        End Get
        Set(ByVal Value As OptButtons)
            mcclsOptButtons = Value
        End Set
    End Property

    'Actual collection object
    Private mcclsOptButtons As OptButtons

    ''' <summary>
    ''' Uses the same lazy pattern as OptionButtons, and the Buttons collection it creates enforces
    ''' its own limit of four entries.
    ''' </summary>
    Public Property Buttons() As Buttons
        Get
            If mcclsButtons Is Nothing Then
                mcclsButtons = New Buttons
            End If
            Return mcclsButtons
        End Get
        Set(ByVal Value As Buttons)
            mcclsButtons = Value
        End Set
    End Property

    'Actual collection object
    Private mcclsButtons As Buttons

#Region "  Properties "

    Public Property Caption() As String

        Get
            Return msCaption
        End Get

        Set(ByVal Value As String)
            msCaption = Value
        End Set

    End Property

    Public Property Text() As String

        Get
            Return msText
        End Get

        Set(ByVal Value As String)
            msText = Value
        End Set

    End Property

    Public Property Comment() As String

        Get
            Return msComment
        End Get

        Set(ByVal Value As String)
            msComment = Value
        End Set

    End Property

    Public Property TextBoxText() As String

        Get
            Return msTextBoxText
        End Get

        Set(ByVal Value As String)
            msTextBoxText = Value
        End Set

    End Property

    ''' <summary>
    ''' Plain storage for a pressed-button value that nothing here checks against the Buttons count.
    ''' </summary>
    Public Property ButtonPressed() As Integer

        Get
            Return miBtnPressed
        End Get

        Set(ByVal Value As Integer)
            miBtnPressed = Value
        End Set

    End Property

    ''' <summary>
    ''' Likewise not checked against the OptionButtons count.
    ''' </summary>
    Public Property OptionPressed() As Integer

        Get
            Return miOptPressed
        End Get

        Set(ByVal Value As Integer)
            miOptPressed = Value
        End Set

    End Property

    ''' <summary>
    ''' Only a flag: TextBoxText, TextBoxLines and TextBoxEnterAction keep their values whatever
    ''' this is set to.
    ''' </summary>
    Public Property TextBox() As Boolean

        Get
            Return mbTextBox
        End Get

        Set(ByVal Value As Boolean)
            mbTextBox = Value
        End Set

    End Property

    Public Property SepLine() As Boolean

        Get
            Return mbSepLine
        End Get

        Set(ByVal Value As Boolean)
            mbSepLine = Value
        End Set

    End Property

    Public Property TextBoxLines() As Integer

        Get
            Return miTextBoxLines
        End Get

        Set(ByVal Value As Integer)
            miTextBoxLines = Value
        End Set

    End Property
    ''' <summary>
    ''' Starts at MessageBalloonIcon.None, unlike DefaultButton, which has no explicit initializer.
    ''' </summary>
    Public Property Icon() As Balloon.MessageBalloonIcon

        Get
            Return miIcon
        End Get

        Set(ByVal Value As Balloon.MessageBalloonIcon)
            miIcon = Value
        End Set

    End Property

#End Region


End Class
