' Describes the content of one balloon dialog: caption, main text, comment, an optional input text
' box, icon, default button, a separator flag, push buttons and option buttons. It also holds the
' indexes of the pressed button and the pressed option. Every member is a plain get/set property
' over a private field, except Buttons and OptionButtons, whose getters create an empty collection
' the first time they are read. Nothing here displays anything or validates values, so callers
' fill an instance and read ButtonPressed and OptionPressed back after it has been used.
Imports System

Public Class FormBalloon

    Private miBtnPressed As Integer
    Private miOptPressed As Integer

    Private msCaption As String
    Private msText As String
    Private msComment As String
    Private msTextBoxText As String
    Private mbSepLine As Boolean = False
    Private mbTextBox As Boolean = False
    ''' <summary>
    ''' Defaults to two lines through DEFAULT_TBLINES; the property setter accepts any integer,
    ''' including zero or a negative value.
    ''' </summary>
    Private miTextBoxLines As Integer = DEFAULT_TBLINES
    Private miIcon As Balloon.MessageBalloonIcon = Balloon.MessageBalloonIcon.None
    ''' <summary>
    ''' Has no initializer, so it starts at the enum's zero value.
    ''' </summary>
    Private miDefaultButton As Balloon.MessageBalloonDefaultButton

    ''' <summary>
    ''' Stays zero until a caller sets it; no code in this class assigns it.
    ''' </summary>
    Private miID As Integer = 0
    Private miTBoxEnterAction As Balloon.TextBoxEnterActionConst

    ''' <summary>
    ''' Both collections stay Nothing until their property getter is first read.
    ''' </summary>
    Private mcclsOptButtons As OptButtons
    Private mcclsButtons As Buttons

    Private Const DEFAULT_TBLINES As Integer = 2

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

    Public Property OptionButtons() As OptButtons
        Get

            ' Because of this lazy creation, assigning Nothing through the setter is undone by the
            ' next read, which returns a new empty collection.
            If mcclsOptButtons Is Nothing Then
                mcclsOptButtons = New OptButtons
            End If
            Return mcclsOptButtons

        End Get
        Set(ByVal Value As OptButtons)
            mcclsOptButtons = Value
        End Set
    End Property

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
    ''' Plain storage; no code in this class writes it, so it reads 0 until something else does.
    ''' </summary>
    Public Property ButtonPressed() As Integer
        Get
            Return miBtnPressed
        End Get
        Set(ByVal Value As Integer)
            miBtnPressed = Value
        End Set
    End Property

    Public Property OptionPressed() As Integer
        Get
            Return miOptPressed
        End Get
        Set(ByVal Value As Integer)
            miOptPressed = Value
        End Set
    End Property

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

    Public Property Icon() As Balloon.MessageBalloonIcon
        Get
            Return miIcon
        End Get
        Set(ByVal Value As Balloon.MessageBalloonIcon)
            miIcon = Value
        End Set
    End Property

End Class
