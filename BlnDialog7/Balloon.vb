#Region "Imports"

Imports System.IO
Imports System.Resources

#End Region

''' <summary>The Balloon Dialog component.</summary>
''' <remarks></remarks>
<System.ComponentModel.LicenseProvider(GetType(CustomLicenseProvider)), _
System.Runtime.InteropServices.ComSourceInterfaces(GetType(IBalloonCOMEvents)), _
System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
Public Class Balloon
    Inherits System.ComponentModel.Component
    Implements IBalloonCOMIncoming

#Region "Events"

    ' API Events

    Public Event OnNotiBlnButtonClick As OnNotiBlnButtonClickHandler
    Public Event OnNotiBlnOptButtonClick As OnNotiBlnOptButtonClickHandler
    Public Event OnSuggestClick As OnSuggestClickHandlerHandler
    Public Event OnFrmBlnOptButtonClick As OnFrmBlnOptButtonClickHandler
    Public Event OnFrmBlnTextBoxKeyPress As OnFrmBlnTextBoxKeyPressHandler
    Public Event OnFrmBlnButtonClick As OnFrmBlnButtonClickHandler
    Public Event OnTipClose As OnTipCloseHandler

    Public Delegate Sub OnFrmBlnButtonClickHandler(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    Public Delegate Sub OnFrmBlnOptButtonClickHandler(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    Public Delegate Sub OnFrmBlnTextBoxKeyPressHandler(ByVal ID As Integer, ByVal KeyChar As String)
    Public Delegate Sub OnNotiBlnButtonClickHandler(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    Public Delegate Sub OnNotiBlnOptButtonClickHandler(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    Public Delegate Sub OnSuggestClickHandlerHandler(ByVal IDSuggest As Integer)
    Public Delegate Sub OnTipCloseHandler(ByVal IDTip As Integer, ByVal CheckBoxChecked As Boolean)

#End Region

#Region "Constructor"

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Component Designer.
        Try
            gResMan = New ResourceManager("BlnDialog7.Resources", Me.GetType.Assembly)
            ' This function throws the exception if the license is not valid.
            mlicense = System.ComponentModel.LicenseManager.Validate(GetType(Balloon), Me)
        Catch ex As System.ComponentModel.LicenseException
            Dim frm As New frmTrialInfo(False)
            frm.ShowDialog()
        Catch ex As Exception
            Throw ex
        End Try
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'check if windows supports layered windows
        CheckLayeredWindows()

        ResetProperties()
    End Sub

#End Region

#Region "Destructor"

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then

            If Not (mlicense Is Nothing) Then
                mlicense.Dispose()
                mlicense = Nothing
            End If

            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            If Not (mfontFont Is Nothing) Then
                mfontFont.Dispose()
            End If

            If Not (mFormBalloon Is Nothing) Then
                mFormBalloon = Nothing
            End If

            If Not (mNotiBalloon Is Nothing) Then
                mNotiBalloon = Nothing
            End If

        End If

        MyBase.Dispose(disposing)

    End Sub

#End Region

#Region " Component Designer generated code "

    'Required by the Component Designer.
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

#Region "Properties"

#Region "General Properties"

    <System.ComponentModel.Browsable(False)> _
    Public Property CharacterObject() As Object _
        Implements IBalloonCOMIncoming.CharacterObject
        Get
            Return moCharacterObj
        End Get
        Set(ByVal Value As Object)
            moCharacterObj = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property FormBalloon() As FormBalloon _
        Implements IBalloonCOMIncoming.FormBalloon
        Get
            If mFormBalloon Is Nothing Then
                mFormBalloon = New BlnDialog7.FormBalloon
            End If
            Return mFormBalloon
        End Get
        Set(ByVal Value As FormBalloon)
            mFormBalloon = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property NotificationBalloon() As NotificationBalloon _
        Implements IBalloonCOMIncoming.NotificationBalloon
        Get
            If mNotiBalloon Is Nothing Then
                mNotiBalloon = New BlnDialog7.NotificationBalloon
            End If
            Return mNotiBalloon
        End Get
        Set(ByVal Value As NotificationBalloon)
            mNotiBalloon = Value
        End Set
    End Property

    ' Begin Inheritance
    ''' <summary><para>The <c>StopAniOnClose</c> determines if the character stop the animation or not when the user close the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.StopAniOnClose = True</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(True)> _
        <System.ComponentModel.Category("Behavior")> _
        <System.ComponentModel.Description("The StopAniOnClose determines if the character stop the animation or not when the user close the balloon.")> _
        Public Property StopAniOnClose() As Boolean _
        Implements IBalloonCOMIncoming.StopAniOnClose
        Get
            Return mbStopAniOnClose
        End Get
        Set(ByVal Value As Boolean)
            mbStopAniOnClose = Value
        End Set
    End Property

    ''' <summary><para>The baseline pitch of the character speech output.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.CharPitch = 0</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The baseline pitch of the character speech output.")> _
    Public Property CharPitch() As Integer _
        Implements IBalloonCOMIncoming.CharPitch
        Get
            Return miCharPitch
        End Get
        Set(ByVal Value As Integer)
            miCharPitch = Value
        End Set
    End Property

    ''' <summary><para>The baseline average talking speed of the character speech output.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.CharSpeed = 0</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The baseline average talking speed of the character speech output.")> _
    Public Property CharSpeed() As Integer _
        Implements IBalloonCOMIncoming.CharSpeed
        Get
            Return miCharSpeed
        End Get
        Set(ByVal Value As Integer)
            miCharSpeed = Value
        End Set
    End Property

    ''' <summary><para>The sound to play for balloons without icon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.IconNoneSound = Balloon1.IconSoundsConst.None</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(GetType(IconSoundsConst), "None")> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The sound to play for balloons without icon.")> _
    Public Property IconNoneSound() As IconSoundsConst _
        Implements IBalloonCOMIncoming.IconNoneSound
        Get
            Return miIconNoneSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            miIconNoneSound = Value
        End Set
    End Property

    ''' <summary><para>The sound to play for balloons with the Stop icon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.IconStopSound = Balloon1.IconSoundsConst.None</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(GetType(IconSoundsConst), "None")> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The sound to play for balloons with the Stop icon.")> _
    Public Property IconStopSound() As IconSoundsConst _
        Implements IBalloonCOMIncoming.IconStopSound
        Get
            Return miIconStopSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            miIconStopSound = Value
        End Set
    End Property

    ''' <summary><para>The sound to play for balloons with the Question icon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.IconQuestionSound = Balloon1.IconSoundsConst.None</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(GetType(IconSoundsConst), "None")> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The sound to play for balloons with the Question icon.")> _
    Public Property IconQuestionSound() As IconSoundsConst _
        Implements IBalloonCOMIncoming.IconQuestionSound
        Get
            Return miIconQuestionSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            miIconQuestionSound = Value
        End Set
    End Property

    ''' <summary><para>The sound to play for balloons with the Exclamation icon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.IconExclamationSound = Balloon1.IconSoundsConst.None</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(GetType(IconSoundsConst), "None")> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The sound to play for balloons with the Exclamation icon.")> _
    Public Property IconExclamationSound() As IconSoundsConst _
        Implements IBalloonCOMIncoming.IconExclamationSound
        Get
            Return miIconExclamationSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            miIconExclamationSound = Value
        End Set
    End Property

    ''' <summary><para>The sound to play for balloons with the Information icon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.IconInformationSound = Balloon1.IconSoundsConst.None</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(GetType(IconSoundsConst), "None")> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The sound to play for balloons with the Information icon.")> _
    Public Property IconInformationSound() As IconSoundsConst _
        Implements IBalloonCOMIncoming.IconInformationSound
        Get
            Return miIconInformationSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            miIconInformationSound = Value
        End Set
    End Property

    ''' <summary><para>The sound to play for balloons with custom icon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.IconCustomSound = Balloon1.IconCustomSoundsConst.None</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(GetType(IconCustomSoundsConst), "None")> _
       <System.ComponentModel.Category("Behavior")> _
       <System.ComponentModel.Description("The sound to play for balloons with custom icon.")> _
       Public Property IconCustomSound() As IconCustomSoundsConst _
           Implements IBalloonCOMIncoming.IconCustomSound
        Get
            Return miIconCustomSound
        End Get
        Set(ByVal Value As IconCustomSoundsConst)
            miIconCustomSound = Value
        End Set
    End Property

    ''' <summary><para>The sound to play for NotiBalloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.NotificationSound = Balloon1.NotificationSoundsConst.SystemSound</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(GetType(NotificationSoundsConst), "SystemSound")> _
      <System.ComponentModel.Category("Behavior")> _
      <System.ComponentModel.Description("The sound to play for NotiBalloon.")> _
      Public Property NotificationSound() As NotificationSoundsConst _
          Implements IBalloonCOMIncoming.NotificationSound
        Get
            Return miNotificationSound
        End Get
        Set(ByVal Value As NotificationSoundsConst)
            miNotificationSound = Value
        End Set
    End Property

    ''' <summary><para>The path and filename of the sound to play when you set Custom in sounds properties.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.CustomSoundFile = "C:\Windows\Media\ding.wav"</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("The path and filename of the sound to play when you set Custom in sounds properties.")> _
    <System.ComponentModel.DefaultValue(CType(Nothing, String))> _
            Public Property CustomSoundFile() As String _
                Implements IBalloonCOMIncoming.CustomSoundFile
        Get
            Return msCustomSoundFile
        End Get
        Set(ByVal Value As String)
            msCustomSoundFile = Value
        End Set
    End Property

    ''' <summary><para>The text to speak when the balloon is shown.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.TextToSpeak = ""</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.DefaultValue("\Txt\")> _
    <System.ComponentModel.Description("The text to speak when the balloon is shown.")> _
    Public Property TextToSpeak() As String _
        Implements IBalloonCOMIncoming.TextToSpeak
        Get
            Return msTextToSpeak
        End Get
        Set(ByVal Value As String)
            msTextToSpeak = Value
        End Set
    End Property

    ''' <summary><para>The style to draw the background image.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.BackGroundStyle = Balloon1.BackGroundStyleConst.Tile</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(GetType(BackGroundStyleConst), "Tile")> _
    <System.ComponentModel.Description("The style to draw the background image.")> _
    Public Property BackGroundStyle() As BackGroundStyleConst _
        Implements IBalloonCOMIncoming.BackGroundStyle
        Get
            Return miBackGroundStyle
        End Get
        Set(ByVal Value As BackGroundStyleConst)
            miBackGroundStyle = Value
        End Set
    End Property

    ''' <summary><para>The path to load the skin.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.SkinFile = "C:\windows\MySkin.blbskin"</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("The path to load the skin.")> _
    <System.ComponentModel.Editor(GetType(SkinFileVEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.DefaultValue(CType(Nothing, String))> _
            Public Property SkinFile() As String _
                Implements IBalloonCOMIncoming.SkinFile
        Get
            Return msSkinFile
        End Get
        Set(ByVal Value As String)
            SetSkin(Value)
            msSkinFile = Value
        End Set
    End Property

    ''' <summary><para>Show information about BalloonDialog.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.About = Nothing</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("Show information about BalloonDialog.")> _
    <System.ComponentModel.DefaultValue(CType(Nothing, String))> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Editor(GetType(AboutVEditor), GetType(System.Drawing.Design.UITypeEditor))> _
            Public Property About() As Object
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            ' do nothing
            Return
        End Set
    End Property

    ''' <summary><para>The effect when appearing the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.ShowEffect = Balloon1.ShowEffectsConst.FadeIn</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The effect when appearing the balloon.")> _
         <System.ComponentModel.Category("Behavior")> _
         <System.ComponentModel.DefaultValue(GetType(ShowEffectsConst), "None")> _
         Public Property ShowEffect() As ShowEffectsConst _
             Implements IBalloonCOMIncoming.ShowEffect
        Get
            Return miShowEffect
        End Get
        Set(ByVal Value As ShowEffectsConst)
            miShowEffect = Value
        End Set
    End Property

    ''' <summary><para>The orientation of the NotificationBalloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.NotiOrientation = Balloon1.NotiOrientationConst.UpLeft</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The orientation of the NotificationBalloon.")> _
        <System.ComponentModel.Category("Behavior")> _
        <System.ComponentModel.DefaultValue(GetType(NotiOrientationConst), "UpLeft")> _
        Public Property NotiOrientation() As NotiOrientationConst _
            Implements IBalloonCOMIncoming.NotiOrientation
        Get
            Return miNotiOrientation
        End Get
        Set(ByVal Value As NotiOrientationConst)
            miNotiOrientation = Value
        End Set
    End Property

    ''' <summary><para>The style of the arrow.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.ArrowStyle = Balloon1.ArrowStyleConst.MSOffice</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
        <System.ComponentModel.DefaultValue(GetType(ArrowStyleConst), "MSOffice")> _
      <System.ComponentModel.Editor(GetType(ArrowStyleVEditor), GetType(System.Drawing.Design.UITypeEditor))> _
      <System.ComponentModel.Description("The style of the arrow.")> _
      Public Property ArrowStyle() As ArrowStyleConst _
          Implements IBalloonCOMIncoming.ArrowStyle
        Get
            Return miArrowStyle
        End Get
        Set(ByVal Value As ArrowStyleConst)
            miArrowStyle = Value
        End Set
    End Property

    ''' <summary><para>The style of the focus frame drawn when an OptionButton has the focus.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.FocusOBtnFrameStyle = Balloon1.FocusOBtnFrameStyleConst.MSOffice</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(GetType(FocusOBtnFrameStyleConst), "MSOffice")> _
    <System.ComponentModel.Description("The style of the focus frame drawn when an OptionButton has the focus.")> _
    Public Property FocusOBtnFrameStyle() As FocusOBtnFrameStyleConst _
        Implements IBalloonCOMIncoming.FocusOBtnFrameStyle
        Get
            Return miFocusOBtnFrameStyle
        End Get
        Set(ByVal Value As FocusOBtnFrameStyleConst)
            miFocusOBtnFrameStyle = Value
        End Set
    End Property

    ''' <summary><para>The Agent object type.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.AgentObjectType = Balloon1.AgentObjectTypeConst.IAgentCtlCharacterEx</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The Agent object type.")> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.DefaultValue(GetType(AgentObjectTypeConst), "IAgentCtlCharacterEx")> _
    Public Property AgentObjectType() As AgentObjectTypeConst _
        Implements IBalloonCOMIncoming.AgentObjectType
        Get
            Return miAgentObjectType
        End Get
        Set(ByVal Value As AgentObjectTypeConst)
            miAgentObjectType = Value
        End Set
    End Property

    ''' <summary><para>The horizontal distance between the character and the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.BalloonDistanceX = 0</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The horizontal distance between the character and the balloon.")> _
    Public Property BalloonDistanceX() As Integer _
        Implements IBalloonCOMIncoming.BalloonDistanceX
        Get
            Return miOffsetX
        End Get
        Set(ByVal Value As Integer)
            miOffsetX = Value
        End Set
    End Property

    ''' <summary><para>The vertical distance between the character and the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.BalloonDistanceY = 0</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The vertical distance between the character and the balloon.")> _
    Public Property BalloonDistanceY() As Integer _
        Implements IBalloonCOMIncoming.BalloonDistanceY
        Get
            Return miOffsetY
        End Get
        Set(ByVal Value As Integer)
            miOffsetY = Value
        End Set
    End Property

    ' End Inheritance

#End Region

#Region "Appearance Properties"

    '  AutoProperties (Read Write)
    ''' <summary><para>It determines if the balloon use the default system icons or a custom image with system icons.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.IconType = Balloon1.IconTypeConst.DefaultSystem</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
        <System.ComponentModel.DefaultValue(GetType(IconTypeConst), "DefaultSystem")> _
        <System.ComponentModel.Description("It determines if the balloon use the default system icons or a custom image with system icons.")> _
        Public Property IconType() As IconTypeConst _
            Implements IBalloonCOMIncoming.IconType
        Get
            Return miIconType
        End Get
        Set(ByVal Value As IconTypeConst)
            miIconType = Value
        End Set
    End Property

    ''' <summary><para>The size of the icon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.IconSize = Balloon1.IconSizeConst.Normal</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(GetType(IconSizeConst), "Normal_32x32px")> _
    <System.ComponentModel.Description("The size of the icon.")> _
    Public Property IconSize() As IconSizeConst _
        Implements IBalloonCOMIncoming.IconSize
        Get
            Return miIconSize
        End Get
        Set(ByVal Value As IconSizeConst)
            miIconSize = Value
        End Set
    End Property

    ''' <summary><para>The internal width of the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.BalloonWidth = 200</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Layout")> _
    <System.ComponentModel.DefaultValue(200)> _
    <System.ComponentModel.Description("The internal width of the balloon.")> _
    Public Property BalloonWidth() As Integer _
        Implements IBalloonCOMIncoming.BalloonWidth
        Get
            Return miBalloonWidth
        End Get
        Set(ByVal Value As Integer)
            miBalloonWidth = Value
        End Set
    End Property

    ' NOT SHARED
    Friend Property BalloonHeight() As Integer
        Get
            Return miBalloonHeight
        End Get
        Set(ByVal Value As Integer)
            miBalloonHeight = Value
        End Set
    End Property

    ''' <summary><para>The background color of the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.BackColor = System.System.Drawing.Color.FromArgb(255,255,225)</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "255, 255, 225")> _
    <System.ComponentModel.Description("The background color of the balloon.")> _
    Public Shadows Property BackColor() As System.Drawing.Color _
        Implements IBalloonCOMIncoming.BackColor
        Get
            Return mcolorBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolorBackColor = Value
        End Set
    End Property

    ''' <summary><para>The font used to display text in the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.Font = System.Drawing.Font("Microsoft Sans Serif", 8.25!)</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Font), "Microsoft Sans Serif, 8,25pt")> _
    <System.ComponentModel.Description("The font used to display text in the balloon.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Shadows Property Font() As System.Drawing.Font _
        Implements IBalloonCOMIncoming.Font
        Get
            Return mfontFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            mfontFont = Value
        End Set
    End Property

    ''' <summary><para>The foreground color used to display text in the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.ForeColor = System.Drawing.Color.Black</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black")> _
      <System.ComponentModel.Description("The foreground color used to display text in the balloon.")> _
      <System.ComponentModel.Category("Appearance")> _
      Public Shadows Property ForeColor() As System.Drawing.Color _
          Implements IBalloonCOMIncoming.ForeColor
        Get
            Return mcolorForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolorForeColor = Value
        End Set
    End Property

    ''' <summary><para>The border color of the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.BorderColor = System.Drawing.Color.Black</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
        <System.ComponentModel.Description("The border color of the balloon.")> _
        <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black")> _
        Public Property BorderColor() As System.Drawing.Color _
            Implements IBalloonCOMIncoming.BorderColor
        Get
            Return mcolorBorderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolorBorderColor = Value
        End Set
    End Property

    ''' <summary><para>The color of the line between the buttons and the message.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.LineColor = System.Drawing.Color.Silver</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
        <System.ComponentModel.Description("The color of the line between the buttons and the message.")> _
        <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Silver")> _
        Public Property LineColor() As System.Drawing.Color _
            Implements IBalloonCOMIncoming.LineColor
        Get
            Return mcolorLineColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolorLineColor = Value
        End Set
    End Property

    ''' <summary><para>The background color of the InputBalloon and FormBalloon Text Box.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.TextBoxColor = System.Drawing.Color.White</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("The background color of the InputBalloon and FormBalloon Text Box.")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "White")> _
    Public Property TextBoxColor() As System.Drawing.Color _
        Implements IBalloonCOMIncoming.TextBoxColor
        Get
            Return mcolorTextBoxColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolorTextBoxColor = Value
        End Set
    End Property

    ''' <summary><para>The color of the frame when a Button or OptionButton has the focus.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.FocusFrameColor = System.Drawing.Color.Gray</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The color of the frame when a Button or OptionButton has the focus.")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Gray")> _
    Public Property FocusFrameColor() As System.Drawing.Color _
        Implements IBalloonCOMIncoming.FocusFrameColor
        Get
            Return mcolorFocusFrameColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolorFocusFrameColor = Value
        End Set
    End Property

#End Region

#Region "Behavior Properties"

    'AutoProperties (Read Write)
    ''' <summary><para>The UserMove determines if the user can move the balloon manually by dragging on the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.UserMove = False</code></example>
    ''' </remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("The UserMove determines if the user can move the balloon manually by dragging on the balloon.")> _
    Public Property UserMove() As Boolean _
        Implements IBalloonCOMIncoming.UserMove
        Get
            Return mbUserMove
        End Get
        Set(ByVal Value As Boolean)
            mbUserMove = Value
        End Set
    End Property

#End Region

#Region "Custom properties"

    ' Internal Properties

    ' store the position of the arrow. Used for flashing effect 7.1
    Friend Property ArrowPos() As ArrowPosition
        Get
            Return miArrowPos
        End Get
        Set(ByVal Value As ArrowPosition)
            miArrowPos = Value
        End Set
    End Property

    ''' <summary><para>The <c>DrawFocus</c> determines if it draws a dotted frame over the button when it has the focus.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.DrawFocus = True</code></example>
    ''' </remarks>
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Description("The DrawFocus determines if it draws a dotted frame over the button when it has the focus.")> _
    Public Property DrawFocus() As Boolean _
        Implements IBalloonCOMIncoming.DrawFocus
        Get
            Return mbDrawFocus
        End Get
        Set(ByVal Value As Boolean)
            mbDrawFocus = Value
        End Set
    End Property

    ''' <summary><para>The string that contain the text of the common system buttons.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.ButtonsCaptions = "&Ok;&Cancel;&Abort;&Retry;&Ignore;&Yes;&No"</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The string that contain the text of the common system buttons.")> _
        <System.ComponentModel.DefaultValue("&Ok;&Cancel;&Abort;&Retry;&Ignore;&Yes;&No")> _
        <System.ComponentModel.Category("Appearance")> _
        Public Property ButtonsCaptions() As String _
            Implements IBalloonCOMIncoming.ButtonsCaptions
        Get
            Return msBtnCaptions
        End Get
        Set(ByVal Value As String)
            msBtnCaptions = Value
        End Set
    End Property

    ''' <summary><para>The cursor that appears when the mouse passes over an OptionButton.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.LinkCursor = New Cursor("")</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The cursor that appears when the mouse passes over an OptionButton.")> _
        <System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.Cursor), "Hand")> _
        <System.ComponentModel.Category("Appearance")> _
        Public Property LinkCursor() As System.Windows.Forms.Cursor _
            Implements IBalloonCOMIncoming.LinkCursor
        Get
            Return mcursorLinkCur
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            mcursorLinkCur = Value
        End Set
    End Property

    ''' <summary><para>Determines how opaque or transparent the balloon is; 0 is transparent, 1 is opaque.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.Opacity = 1</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("Determines how opaque or transparent the balloon is; 0 is transparent, 1 is opaque.")> _
        <System.ComponentModel.DefaultValue(1)> _
        <System.ComponentModel.Category("Appearance")> _
        Public Property Opacity() As Single _
            Implements IBalloonCOMIncoming.Opacity
        Get
            Return CSng(Format(mdOpacity, "0.0"))
        End Get
        Set(ByVal Value As Single)
            If Value < 0 Or Value > 1 Then
                Value = 1
            End If
            mdOpacity = CDbl(Value)
        End Set
    End Property

    'AutoProperties (Read Write)
    ''' <summary><para>The image used in the buttons.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.ButtonImage = New Bitmap("")</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The image used in the buttons.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property ButtonImage() As System.Drawing.Bitmap _
        Implements IBalloonCOMIncoming.ButtonImage
        Get
            Return mbitmapButtonImage
        End Get
        Set(ByVal Value As System.Drawing.Bitmap)
            mbitmapButtonImage = Value
        End Set
    End Property

    'AutoProperties (Read Write)
    ''' <summary><para>The image used in the options buttons.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.OptButtonImage = New Bitmap("")</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The image used in the options buttons.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property OptButtonImage() As System.Drawing.Bitmap _
        Implements IBalloonCOMIncoming.OptButtonImage
        Get
            Return mbitmapOptButtonImage
        End Get
        Set(ByVal Value As System.Drawing.Bitmap)
            mbitmapOptButtonImage = Value
        End Set
    End Property

    ''' <summary><para>The image used for the close button in the Notification balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.CloseButtonImage = New Bitmap("")</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The image used for the close button in the Notification balloon.")> _
          <System.ComponentModel.Category("Appearance")> _
          Public Property CloseButtonImage() As System.Drawing.Bitmap _
             Implements IBalloonCOMIncoming.CloseButtonImage
        Get
            Return mbitmapCloseButtonImage
        End Get
        Set(ByVal Value As System.Drawing.Bitmap)
            mbitmapCloseButtonImage = Value
        End Set
    End Property

    'AutoProperties (Read Write)
    ''' <summary><para>The background image used for the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.BackgroundImage = New Bitmap("")</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The background image used for the balloon.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property BackgroundImage() As System.Drawing.Image _
        Implements IBalloonCOMIncoming.BackgroundImage
        Get
            Return mbitmapBGroundImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            mbitmapBGroundImage = Value
        End Set
    End Property

    ''' <summary><para>The custom image used in the icon position.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.CustomIcon = New Bitmap("")</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The custom image used in the icon position.")> _
          <System.ComponentModel.Category("Appearance")> _
          Public Property CustomIcon() As System.Drawing.Bitmap _
             Implements IBalloonCOMIncoming.CustomIcon
        Get
            Return mbitmapCustomIcon
        End Get
        Set(ByVal Value As System.Drawing.Bitmap)
            mbitmapCustomIcon = Value
        End Set
    End Property

    ''' <summary><para>The custom image used to replace the default system icons.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.CustomSysIcons = New Bitmap("")</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The custom image used to replace the default system icons.")> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property CustomSysIcons() As System.Drawing.Bitmap _
        Implements IBalloonCOMIncoming.CustomSysIcons
        Get
            Return mbitmapCustomSysIcon
        End Get
        Set(ByVal Value As System.Drawing.Bitmap)
            mbitmapCustomSysIcon = Value
        End Set
    End Property

    ''' <summary><para>The image used for the suggest.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.SuggestImage = New Bitmap("")</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The image used for the suggest.")> _
        <System.ComponentModel.Category("Appearance")> _
        Public Property SuggestImage() As System.Drawing.Bitmap _
            Implements IBalloonCOMIncoming.SuggestImage
        Get
            Return mbitmapSuggestImage
        End Get
        Set(ByVal Value As System.Drawing.Bitmap)
            mbitmapSuggestImage = Value
        End Set
    End Property

    ''' <summary><para>The bitmap palette used to get the transparent color for the images painted in the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.TransparencyKeyPalette = New Bitmap("")</code></example>
    ''' </remarks>
    <System.ComponentModel.Description("The bitmap palette used to get the transparent color for the images painted in the balloon.")> _
        <System.ComponentModel.Category("Behavior")> _
        Public Property TransparencyKeyPalette() As System.Drawing.Bitmap _
            Implements IBalloonCOMIncoming.TransparencyKeyPalette
        Get
            Return mbitmapTranspKeyPal
        End Get
        Set(ByVal Value As System.Drawing.Bitmap)
            mbitmapTranspKeyPal = Value
            If mbitmapTranspKeyPal Is Nothing Then
                mimageAttr.ClearColorKey()
            Else
                Dim cT As System.Drawing.Color = mbitmapTranspKeyPal.GetPixel(0, 0)
                mimageAttr.SetColorKey(cT, cT, System.Drawing.Imaging.ColorAdjustType.Default)
            End If
        End Set
    End Property

#End Region

#End Region

#Region "Public Methods"

#Region "Balloon Dialog"

    ''' <summary><para>Launch a modal Custom Balloon Dialog.</para></summary>
    ''' <param name="Form">The Form to balloon.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Launchs a modal Custom Dialog balloon
    '''Balloon1.BalloonIt(Me)</code></example>
    ''' </remarks>
    Public Overloads Sub BalloonIt(ByVal Form As System.Windows.Forms.Form)
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.CustomAgentBalloonDialogVisible
            mfrmBalloon = Form
            With mfrmBalloon
                .pBalloon = Me
                .InicializarBase(Form.Size, True, Nothing, Point.Empty)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Launch a Custom Balloon Dialog.</para></summary>
    ''' <param name="Form">The owner Form of the balloon.</param>
    ''' <param name="Dialog">The modality of the balloon: True for modal balloon, False for modeless.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Launchs a modal Custom Dialog balloon
    '''Balloon1.BalloonIt(Me,True)</code></example>
    ''' </remarks>
    Public Overloads Sub BalloonIt(ByVal Form As System.Windows.Forms.Form, ByVal Dialog As Boolean)
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = IIf(Dialog, _
                                            VisibleBalloonConst.CustomAgentBalloonDialogVisible, _
                                            VisibleBalloonConst.CustomAgentBalloonVisible)
            mfrmBalloon = Form
            With mfrmBalloon
                .pBalloon = Me
                .InicializarBase(Form.Size, Dialog, Nothing, Point.Empty)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Launch a Custom Modeless Balloon Dialog with TextToSpeak.</para></summary>
    ''' <param name="Form">The owner Form of the balloon.</param>
    ''' <param name="Dialog">The modality of the balloon: True for modal balloon, False for modeless.</param>
    ''' <param name="TextToSpeak">The text to speak when the balloon is shown.</param>
    ''' <remarks></remarks>
    Public Overloads Sub BalloonIt(ByVal Form As System.Windows.Forms.Form, ByVal Dialog As Boolean, ByVal TextToSpeak As String)
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = IIf(Dialog, _
                                            VisibleBalloonConst.CustomAgentBalloonDialogVisible, _
                                            VisibleBalloonConst.CustomAgentBalloonVisible)
            mfrmBalloon = Form
            With mfrmBalloon
                .pBalloon = Me
                .InicializarBase(Form.Size, Dialog, TextToSpeak, Point.Empty)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Launch a Custom Balloon Dialog without character.</para></summary>
    ''' <param name="Form">The owner Form of the balloon.</param>
    ''' <param name="Dialog">The modality of the balloon: True for modal balloon, False for modeless.</param>
    ''' <param name="ArrowPoint">The coordinates of the arrow point.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Launchs a modal Custom Balloon Dialog balloon
    '''Balloon1.BalloonIt(Me,True, New Point(Control1.Location)</code></example>
    ''' </remarks>
    Public Overloads Sub BalloonIt(ByVal Form As System.Windows.Forms.Form, ByVal Dialog As Boolean, ByVal ArrowPoint As System.Drawing.Point)
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = IIf(Dialog, VisibleBalloonConst.CustomBalloonDialogVisible, VisibleBalloonConst.CustomBalloonVisible)
            mfrmBalloon = Form
            With mfrmBalloon
                .pBalloon = Me
                .InicializarBase(Form.Size, Dialog, Nothing, ArrowPoint)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

#End Region

#Region "Form Balloon"

    ''' <summary><para>Launch a modal FormBalloon Dialog.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.ShowFormBalloonDialog
    ''</code></example>
    ''' </remarks>
    Public Sub ShowFormBalloonDialog() Implements IBalloonCOMIncoming.ShowFormBalloonDialog
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon = VisibleBalloonConst.FormBalloonVisible Or _
                miVisibleBalloon = VisibleBalloonConst.FormBalloonDialogVisible Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.FormBalloonDialogVisible
            mfrmBalloon = New frmFormBalloon
            If mFormBalloon Is Nothing Then
                mFormBalloon = New BlnDialog7.FormBalloon
            End If
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(True)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Launch a modeless FormBalloon Dialog.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Launchs a modeless FormBalloon Dialog
    '''Balloon1.ShowFormBalloon
    ''</code></example>
    ''' </remarks>
    Public Sub ShowFormBalloon() Implements IBalloonCOMIncoming.ShowFormBalloon
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon = VisibleBalloonConst.FormBalloonVisible Or _
                miVisibleBalloon = VisibleBalloonConst.FormBalloonDialogVisible Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.FormBalloonVisible
            mfrmBalloon = New frmFormBalloon
            If mFormBalloon Is Nothing Then
                mFormBalloon = New BlnDialog7.FormBalloon
            End If
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(False)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Resets FormBalloon object when display a FormBalloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets the FormBalloon content
    '''Balloon1.ResetFormBalloon
    ''</code></example>
    ''' </remarks>
    Public Sub ResetFormBalloon() Implements IBalloonCOMIncoming.ResetFormBalloon
        mFormBalloon = Nothing
    End Sub
#End Region

#Region "General Form"

    ''' <summary><para>Hides the balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Hides the last balloon launched
    ' balloon1.HideBalloon
    ''</code></example>
    ''' </remarks>
    Public Sub HideBalloon() Implements IBalloonCOMIncoming.HideBalloon
        If mfrmBalloon Is Nothing Then Exit Sub
        mfrmBalloon.Close()
        miVisibleBalloon = VisibleBalloonConst.NoneVisible
    End Sub

#End Region

#Region "Notification Balloon"

    ''' <summary><para>Launch a modal NotiBalloon Dialog.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.ShowNotificationBalloon
    ''</code></example>
    ''' </remarks>
    Public Sub ShowNotificationBalloonDialog() Implements IBalloonCOMIncoming.ShowNotificationBalloonDialog
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon = VisibleBalloonConst.NotiBalloonVisible Or _
                miVisibleBalloon = VisibleBalloonConst.NotiBalloonDialogVisible Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.NotiBalloonDialogVisible
            mfrmBalloon = New frmNotiBalloon
            If mNotiBalloon Is Nothing Then
                mNotiBalloon = New BlnDialog7.NotificationBalloon
            End If
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(True)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Show a modeless NotiBalloon Dialog.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.ShowNotificationBalloon
    ''</code></example>
    ''' </remarks>
    Public Sub ShowNotificationBalloon() Implements IBalloonCOMIncoming.ShowNotificationBalloon
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon = VisibleBalloonConst.NotiBalloonVisible Or _
                miVisibleBalloon = VisibleBalloonConst.NotiBalloonDialogVisible Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.NotiBalloonVisible
            mfrmBalloon = New frmNotiBalloon
            If mNotiBalloon Is Nothing Then
                mNotiBalloon = New BlnDialog7.NotificationBalloon
            End If
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(False)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Display a very simple modeless NotificationBalloon Dialog.</para></summary>
    ''' <param name="text"></param>
    ''' <param name="caption"></param>
    ''' <param name="icon"></param>
    ''' <param name="arrowpoint"></param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' ShowQuickNotification(me.textbox1.text,"Error",balloon.MessageBalloonIcon.IcoError,me.mousehoverpoint)
    '''Balloon1.ShowNotificationBalloon
    ''</code></example>
    ''' </remarks>
    Public Sub ShowQuickNotification(ByVal text As String, ByVal caption As String, ByVal icon As MessageBalloonIcon, ByVal arrowpoint As System.Drawing.Point)
        Dim currentIconSize As IconSizeConst
        mNotiBalloon = New BlnDialog7.NotificationBalloon
        currentIconSize = Me.IconSize
        mNotiBalloon.ID = -1
        mNotiBalloon.Text = text
        mNotiBalloon.Caption = caption
        mNotiBalloon.CloseButton = True
        mNotiBalloon.Icon = icon
        ' We'll set the icon size in 16x16.
        ' This balloon is not intrusive and we only 
        ' want to show a little help icon
        Me.IconSize = IconSizeConst.Small_16x16px
        mNotiBalloon.ArrowPoint = arrowpoint
        ShowNotificationBalloon()
        Me.IconSize = currentIconSize
    End Sub

    ''' <summary><para>Display a very simple modeless NotificationBalloon Dialog.</para></summary>
    ''' <param name="text"></param>
    ''' <param name="caption"></param>
    ''' <param name="icon"></param>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' ShowQuickNotification(me.textbox1.text,"Error",balloon.MessageBalloonIcon.IcoError,400,1500)
    '''Balloon1.ShowNotificationBalloon
    ''</code></example>
    ''' </remarks>
    Public Sub ShowQuickNotification(ByVal text As String, Optional ByVal caption As String = Nothing, Optional ByVal icon As MessageBalloonIcon = 0, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0) _
        Implements IBalloonCOMIncoming.ShowQuickNotification
        Dim currentIconSize As IconSizeConst
        mNotiBalloon = New BlnDialog7.NotificationBalloon
        currentIconSize = Me.IconSize
        mNotiBalloon.ID = -1
        mNotiBalloon.Text = text
        mNotiBalloon.Caption = caption
        mNotiBalloon.CloseButton = True
        mNotiBalloon.Icon = icon
        ' We'll set the icon size in 16x16.
        ' This balloon is not intrusive and we only 
        ' want to show a little help icon
        Me.IconSize = IconSizeConst.Small_16x16px
        mNotiBalloon.ArrowPoint = New Point(x, y)
        ShowNotificationBalloon()
        Me.IconSize = currentIconSize
    End Sub

    ''' <summary><para>Resets the Notification balloon.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets the NotificationBalloon
    '''Balloon1.ResetNotificationBalloon
    ''</code></example>
    ''' </remarks>
    Public Sub ResetNotificationBalloon() Implements IBalloonCOMIncoming.ResetNotificationBalloon
        mNotiBalloon = Nothing
    End Sub

#End Region

#Region "Message Dialog"

    ''' <summary><para>Displays a message string.</para></summary>
    ''' <param name="text">The text to be displayed in the message Balloon.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">''Message in ComputerSpeaking style
    '''Balloon1.Message("Hello World!")</code></example>
    ''' </remarks>
    Public Function Message(ByVal text As String) As MessageBalloonResult
        Try
            If miVisibleBalloon > 0 Then Exit Function
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.MessageBalloonVisible
            mfrmBalloon = New frmBalloon
            With mfrmBalloon
                .pBalloon = Me
                .piIcon = MessageBalloonIcon.None
                .InicializarForm(text, Nothing, MessageBalloonButtons.OK, MessageBalloonDefaultButton.Button1, False, Nothing)
            End With
            Return miResult
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Function

    ''' <summary><para>Displays a message string and a caption.</para></summary>
    ''' <param name="text">The text to be displayed in the message Balloon.</param>
    ''' <param name="caption">The caption to be displayed in the Balloon.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">''Message in ComputerSpeaking style
    '''Balloon1.Message("Hello World!","Message")</code></example>
    ''' </remarks>
    Public Function Message(ByVal text As String, ByVal caption As String) As MessageBalloonResult
        Try
            If miVisibleBalloon > 0 Then Exit Function
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.MessageBalloonVisible
            mfrmBalloon = New frmBalloon
            With mfrmBalloon
                .pBalloon = Me
                .piIcon = MessageBalloonIcon.None
                .InicializarForm(text, caption, MessageBalloonButtons.OK, MessageBalloonDefaultButton.Button1, False, Nothing)
            End With
            Return miResult
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Function

    ''' <summary><para>Displays a message string, a caption and a series of buttons</para></summary>
    ''' <param name="text">The text to be displayed in the message Balloon.</param>
    ''' <param name="caption">The caption to be displayed in the Balloon.</param>
    ''' <param name="buttons">One of the Buttons to be displayed in the message Balloon.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">''Message in ComputerSpeaking style
    '''Balloon1.Message("Hello World!","Message",Balloon.MessageBalloonButtons.OKCancel)</code></example>
    ''' </remarks>
    Public Function Message(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBalloonButtons) As MessageBalloonResult
        Try
            If miVisibleBalloon > 0 Then Exit Function
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.MessageBalloonVisible
            mfrmBalloon = New frmBalloon
            With mfrmBalloon
                .pBalloon = Me
                .piIcon = MessageBalloonIcon.None
                .InicializarForm(text, caption, buttons, MessageBalloonDefaultButton.Button1, False, Nothing)
            End With
            Return miResult
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Function

    ''' <summary><para>Displays a message string, a caption, a series of buttons and an icon.</para></summary>
    ''' <param name="text">The text to be displayed in the message Balloon.</param>
    ''' <param name="caption">The caption to be displayed in the Balloon.</param>
    ''' <param name="buttons">One of the Buttons to be displayed in the message Balloon.</param>
    ''' <param name="icon">The icon to be displayed in the message Balloon.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">''Message in ComputerSpeaking style
    '''Balloon1.Message("Hello World!","Message",Balloon.MessageBalloonButtons.Ok,Balloon.MessageBalloonIcon.IcoInformation)</code></example>
    ''' </remarks>
    Public Function Message(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBalloonButtons, ByVal icon As MessageBalloonIcon) As MessageBalloonResult
        Try
            If miVisibleBalloon > 0 Then Exit Function
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.MessageBalloonVisible
            mfrmBalloon = New frmBalloon
            With mfrmBalloon
                .pBalloon = Me
                .piIcon = icon
                .InicializarForm(text, caption, buttons, MessageBalloonDefaultButton.Button1, False, Nothing)
            End With
            Return miResult
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Function

    ''' <summary><para>Displays a message string, a caption, a series of buttons, an icon and a default button.</para></summary>
    ''' <param name="text">The text to be displayed in the message Balloon.</param>
    ''' <param name="caption">The caption to be displayed in the Balloon.</param>
    ''' <param name="buttons">One of the Buttons to be displayed in the message Balloon.</param>
    ''' <param name="icon">The icon to be displayed in the message Balloon.</param>
    ''' <param name="defaultButton">The button selected by default.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Message in ComputerSpeaking style and 'No' clicked
    ' intNoClicked = Balloon1.Message("Hello World!","Message",Balloon.MessageBalloonButtons.YesNo,Balloon.MessageBalloonIcon.IcoHand, Balloon.MessageBalloonDefaultButton.Button2)
    ' If intNoClicked = 7 Then MessageBox.Show("No clicked")
    ' </code></example>
    ' </remarks>
    Public Function Message(ByVal text As String, ByVal caption As String, Optional ByVal buttons As MessageBalloonButtons = Nothing, Optional ByVal icon As MessageBalloonIcon = Nothing, Optional ByVal defaultButton As MessageBalloonDefaultButton = Nothing) As MessageBalloonResult _
        Implements IBalloonCOMIncoming.Message
        Try
            If miVisibleBalloon > 0 Then Exit Function
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.MessageBalloonVisible
            mfrmBalloon = New frmBalloon
            With mfrmBalloon
                .pBalloon = Me
                .piIcon = icon
                .InicializarForm(text, caption, buttons, defaultButton, False, Nothing)
            End With
            Return miResult
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Function

#End Region

#Region "InputBox Dialog"

    ''' <summary><para>Displays a message string in the balloon, waits for the user to enter text, and returns the contents of the text box.</para></summary>
    ''' <param name="Text">The text to be displayed in the message Balloon.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' The function store the User input in str variable
    'str = Balloon1.Input("Write something:") </code>
    ''' </example>
    '''</remarks>
    Public Function Input(ByVal text As String) As String
        Try
            If miVisibleBalloon > 0 Then Exit Function
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.InputVisible
            mfrmBalloon = New frmBalloon
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(text, Nothing, MessageBalloonButtons.OKCancel, 0, True, Nothing)
            End With
            Return CStr(IIf(miResult = MessageBalloonResult.OK, msTextResult, Nothing))
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Function

    ''' <summary><para>Displays a message string in the balloon, displays a caption, waits for the user to enter text, and returns the contents of the text box.</para></summary>
    ''' <param name="Text">The text to be displayed in the message Balloon.</param>
    ''' <param name="caption">The caption to be displayed in the Balloon.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' The function store the User input in str variable
    'str = Balloon1.Input("Write something:","Balloon Title") </code>
    ''' </example>
    '''</remarks>
    Public Function Input(ByVal text As String, ByVal caption As String) As String
        Try
            If miVisibleBalloon > 0 Then Exit Function
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.InputVisible
            mfrmBalloon = New frmBalloon
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(text, caption, MessageBalloonButtons.OKCancel, 0, True, Nothing)
            End With
            Return CStr(IIf(miResult = MessageBalloonResult.OK, msTextResult, Nothing))
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Function

    ''' <summary><para>Displays a message string in the balloon, displays a caption, waits for the user to enter text, and returns the contents of the text box.
    ''', allows to set the default response text.</para></summary>
    ''' <param name="Text">The text to be displayed in the message Balloon.</param>
    ''' <param name="caption">The caption to be displayed in the Balloon.</param>
    ''' <param name="defaultresponse">The default text to be displayed in the text box.</param>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' The function store the User input in str variable
    'str = Balloon1.Input("Write something:","Balloon Title","Table") 'straigt 4 filled txt box.</code>
    ''' </example>
    '''</remarks>
    Public Function Input(ByVal text As String, ByVal caption As String, Optional ByVal defaultresponse As String = "") As String _
        Implements IBalloonCOMIncoming.Input
        Try
            If miVisibleBalloon > 0 Then Exit Function
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.InputVisible
            mfrmBalloon = New frmBalloon
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(text, caption, MessageBalloonButtons.OKCancel, 0, True, defaultresponse)
            End With
            Return CStr(IIf(miResult = MessageBalloonResult.OK, msTextResult, Nothing))
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Function

#End Region

#Region "Suggestion"

    ''' <summary><para>Displays the last suggest with the default Time Out or the system message.</para></summary>
    ''' <remarks>
    ''' <example>
    ''' ' Displays the last suggest with default Time Out
    '''Balloon1.Suggest()
    ''</example>
    ''' </remarks>
    Public Overloads Sub Suggest()
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If Not miVisibleBalloon = VisibleBalloonConst.NoneVisible And Not _
                miVisibleBalloon = VisibleBalloonConst.SuggestVisible Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.SuggestVisible
            mfrmBalloon = New frmSuggest
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(0, 0)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Displays a Suggest by IDSuggest with the default Time Out.</para></summary>
    ''' <param name="IDSuggest">The ID of the Suggest to be displayed.</param>
    ''' <remarks>
    ''' <example>
    ''' ' Displays a specif suggest with default Time Out
    '''Balloon1.Suggest(mintFirstSuggestID)
    ''</example>
    ''' </remarks>
    Public Overloads Sub Suggest(ByVal IDSuggest As Integer)
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If Not miVisibleBalloon = VisibleBalloonConst.NoneVisible And Not _
                miVisibleBalloon = VisibleBalloonConst.SuggestVisible Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.SuggestVisible
            mfrmBalloon = New frmSuggest
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(IDSuggest, 0)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Displays a Suggest by IDSuggest with a custom Time Out.</para></summary>
    ''' <param name="IDSuggest">The ID of the Suggest to be displayed.</param>
    ''' <param name="TimeOut">The Time Out.</param>
    ''' <remarks>
    ''' <example>
    ''' ' Displays a specif suggest with 3 seconds visible
    '''Balloon1.Suggest(mintFirstSuggestID, 3000)
    ''</example>
    ''' </remarks>
    Public Overloads Sub Suggest(ByVal IDSuggest As Integer, ByVal TimeOut As Integer) _
        Implements IBalloonCOMIncoming.Suggest
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If Not miVisibleBalloon = VisibleBalloonConst.NoneVisible And Not _
                miVisibleBalloon = VisibleBalloonConst.SuggestVisible Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.SuggestVisible
            mfrmBalloon = New frmSuggest
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(IDSuggest, TimeOut)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

#End Region

#Region "Tip Balloon"

    ''' <summary><para>Displays a Tip with custom Time Out.</para></summary>
    ''' <param name="Tip">The text of the Tip.</param>
    ''' <param name="IDTip">The ID of the Tip.</param>
    ''' <param name="TimeOut">The Time Out.</param>
    ''' <remarks>
    ''' <example>
    ''' ' Displays a standard tip with default tip width and ID test 1 with 3 seconds visible
    '''Balloon1.TipBalloon(Me.txtFile.Text, 1, 3000)
    ''</example>
    ''' </remarks>
    Public Sub TipBalloon(ByVal Tip As String, ByVal IDTip As Integer, ByVal TimeOut As Integer)
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.TipBalloonVisible
            mfrmBalloon = New frmTipBalloon
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(Tip, IDTip, False, Nothing, TimeOut, 150)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Displays a Tip with custom Time Out and Width.</para></summary>
    ''' <param name="Tip">The text of the Tip.</param>
    ''' <param name="IDTip">The ID of the Tip.</param>
    ''' <param name="TimeOut">The Time Out.</param>
    ''' <param name="TipWidth">The Width of the Tip.</param>
    ''' <remarks>
    ''' <example>
    ''' ' Displays a standar tip with 400 width and ID test 1 with 3 seconds visible
    '''Balloon1.TipBalloon(Me.txtFile.Text, 1, 3000, 400)
    ''</example>
    ''' </remarks>
    Public Sub TipBalloon(ByVal Tip As String, ByVal IDTip As Integer, ByVal TimeOut As Integer, ByVal TipWidth As Integer)
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.TipBalloonVisible
            mfrmBalloon = New frmTipBalloon
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(Tip, IDTip, False, Nothing, TimeOut, TipWidth)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

    ''' <summary><para>Displays a Tip with custom Time Out and Width and CheckBox.</para></summary>
    ''' <param name="Tip">The text of the Tip.</param>
    ''' <param name="IDTip">The ID of the Tip.</param>
    ''' <param name="ChkBoxText">The text of the CheckBox</param>
    ''' <param name="TimeOut">The Time Out.</param>
    ''' <param name="TipWidth">The Width of the Tip.</param>
    ''' <remarks>
    ''' <example>
    ''' ' Displays a standar tip with 400 width and ID test 1 with 3 seconds visible
    '''Balloon1.TipBalloon(Me.txtFile.Text, 1, Chckbox True, 3000, 400)
    ''</example>
    ''' </remarks>
    Public Sub TipBalloon(ByVal Tip As String, Optional ByVal IDTip As Integer = 0, Optional ByVal Button As Boolean = False, Optional ByVal ChkBoxText As String = Nothing, Optional ByVal TimeOut As Integer = -1, Optional ByVal TipWidth As Integer = 0) _
        Implements IBalloonCOMIncoming.TipBalloon
        Try
            If miVisibleBalloon > 0 Then Exit Sub
            If miVisibleBalloon < 0 Then mfrmBalloon.Close()

            miVisibleBalloon = VisibleBalloonConst.TipBalloonVisible
            mfrmBalloon = New frmTipBalloon
            With mfrmBalloon
                .pBalloon = Me
                .InicializarForm(Tip, IDTip, Button, ChkBoxText, TimeOut, TipWidth)
            End With
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

#End Region

#End Region

#Region "Private Methods"

#Region "Reset Properties"

    ''' <summary><para>Resets Balloon to its default properties.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Resets balloon properties to their defaults
    '''Balloon1.ResetProperties()</code></example>
    ''' </remarks>
    Public Sub ResetProperties() Implements IBalloonCOMIncoming.ResetProperties
        Try
            ' General
            miBalloonWidth = 200
            ' Behaviour
            mbUserMove = False
            ' Appearance
            mcolorBackColor = Color.FromArgb(255, 255, 225)
            mcolorBorderColor = Color.Black
            mcolorLineColor = Color.Silver
            mcolorTextBoxColor = Color.White
            mcolorFocusFrameColor = Color.Gray
            miFocusOBtnFrameStyle = FocusOBtnFrameStyleConst.MSOffice
            '' We use the arrow direction to stade the animation
            miArrowPos = ArrowPosition.Automatic
            mbitmapButtonImage = CType(gResMan.GetObject(RESB_BUTTON), System.Drawing.Bitmap)
            mbitmapOptButtonImage = CType(gResMan.GetObject(RESB_OPTBUTTON), System.Drawing.Bitmap)
            mbitmapCloseButtonImage = CType(gResMan.GetObject(RESB_CLOSEBUTTON), System.Drawing.Bitmap)
            mbitmapSuggestImage = CType(gResMan.GetObject(RESB_SUGGEST), Bitmap)
            mbitmapBGroundImage = Nothing
            mbitmapCustomIcon = Nothing
            mbitmapCustomSysIcon = Nothing
            mbDrawFocus = True
            msBtnCaptions = gResMan.GetString(RESS_BTMCAPTIONS)
            mfontFont = New System.Drawing.Font("Verdana", 8.25F)
            mcolorForeColor = System.Drawing.Color.Black
            miOffsetX = 0
            miOffsetY = 0
            mcursorLinkCur = Cursors.Hand
            mdOpacity = 1
            miAgentObjectType = AgentObjectTypeConst.IAgentCtlCharacterEx

            miCharWidth = 128
            miArrowStyle = ArrowStyleConst.MSOffice
            miIconSize = IconSizeConst.Normal_32x32px

            miIconType = IconTypeConst.DefaultSystem
            miNotiOrientation = NotiOrientationConst.UpLeft
            miShowEffect = ShowEffectsConst.None

            msSkinFile = Nothing
            miBackGroundStyle = BackGroundStyleConst.Tile

            miIconNoneSound = IconSoundsConst.None
            miIconStopSound = IconSoundsConst.None
            miIconQuestionSound = IconSoundsConst.None
            miIconExclamationSound = IconSoundsConst.None
            miIconInformationSound = IconSoundsConst.None
            miIconCustomSound = IconCustomSoundsConst.None
            miNotificationSound = NotificationSoundsConst.SystemSound
            msCustomSoundFile = Nothing
            msTextToSpeak = "\Txt\"
            miCharPitch = 0
            miCharSpeed = 0
            mbStopAniOnClose = True
            TransparencyKeyPalette = CType(gResMan.GetObject(RESB_TRANSPPALETTE), System.Drawing.Bitmap)
        Catch exbln As Exception
            Throw New BalloonDialogException(exbln.Message, exbln.InnerException)
        End Try
    End Sub

#End Region

#Region "Character Balloon"

    ''' <summary><para>Moves the balloon close to the character.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Moves the last balloon created close to the character
    '''Balloon1.MoveBalloonToCharacter</code></example>
    ''' </remarks>
    Public Sub MoveBalloonToCharacter() Implements IBalloonCOMIncoming.MoveBalloonToCharacter
        Select Case miVisibleBalloon
            Case VisibleBalloonConst.NoneVisible
                Exit Sub
            Case VisibleBalloonConst.CustomBalloonVisible, _
                    VisibleBalloonConst.NotiBalloonVisible, _
                    VisibleBalloonConst.NotiBalloonDialogVisible, _
                    VisibleBalloonConst.CustomBalloonDialogVisible
                Exit Sub
            Case Else
                mfrmBalloon.MoveToAgent()
                mfrmBalloon.Activate()
        End Select
    End Sub

    ''' <summary><para>Hides the balloon visually, but not modally, so you can move it.</para></summary>
    ''' <remarks>
    ''' <example><code language="Visual Basic">' Hides visually the balloon to move it
    '''Balloon1.HideBalloonToMove</code></example>
    ''' </remarks>
    Public Sub HideBalloonToMove() Implements IBalloonCOMIncoming.HideBalloonToMove
        Select Case miVisibleBalloon
            Case VisibleBalloonConst.NoneVisible
                Exit Sub
            Case VisibleBalloonConst.CustomBalloonVisible, _
                    VisibleBalloonConst.NotiBalloonVisible, _
                    VisibleBalloonConst.NotiBalloonDialogVisible, _
                    VisibleBalloonConst.CustomBalloonDialogVisible
                Exit Sub
            Case Else
                mfrmBalloon.Location = New Point(CType(-mfrmBalloon.Width, Integer), _
                        CType(-mfrmBalloon.Height, Integer))
        End Select
    End Sub

    Friend Sub HideVirtual()
        mfrmBalloon.Location = New Point(CType(-mfrmBalloon.Width, Integer), _
                             CType(-mfrmBalloon.Height, Integer))
        miVisibleBalloon = VisibleBalloonConst.NoneVisible
    End Sub

#End Region

#Region "Set Skin Values"

    ''' <summary><para>Sets the form's properties to those set by the specified skin file.</para></summary>
    ''' <param name="sSkinPath">String. Could it be the path where is the skin or the skin file itself.</param>
    ''' <remarks></remarks>
    Private Sub SetSkin(ByRef sSkinPath As String)

        Dim drCol As DictionaryEntry
        Dim rrReader As ResourceReader
        Dim sFontSizeValue() As String
        Dim sFntSize As Single

        Try
            Dim bSkin() As Byte = IO.File.ReadAllBytes(sSkinPath)
            CheckSkin(bSkin)
            rrReader = New ResourceReader(New IO.MemoryStream(bSkin))

            For Each drCol In rrReader
                Select Case drCol.Key
                    Case "DrawFocus"
                        mbDrawFocus = CType(drCol.Value, Boolean)
                    Case "FocusOBtnFrameStyle"
                        miFocusOBtnFrameStyle = CType(drCol.Value, FocusOBtnFrameStyleConst)
                    Case "BackGroundStyle"
                        miBackGroundStyle = CType(drCol.Value, BackGroundStyleConst)
                    Case "IconType"
                        miIconType = CType(drCol.Value, IconTypeConst)
                    Case "IconSize"
                        miIconSize = CType(drCol.Value, IconSizeConst)
                    Case "FontSize"
                        sFntSize = CSng(drCol.Value)
                    Case "Font"
                        sFontSizeValue = Split(CStr(drCol.Value), ";")
                        mfontFont = New System.Drawing.Font(sFontSizeValue(0), sFntSize, sFontSizeValue(2), _
                            GraphicsUnit.Point, 0)
                    Case "BackColor"
                        mcolorBackColor = Color.FromArgb(CInt(drCol.Value))
                    Case "BorderColor"
                        mcolorBorderColor = Color.FromArgb(CInt(drCol.Value))
                    Case "ForeColor"
                        mcolorForeColor = Color.FromArgb(CInt(drCol.Value))
                    Case "LineColor"
                        mcolorLineColor = Color.FromArgb(CInt(drCol.Value))
                    Case "TextBoxColor"
                        mcolorTextBoxColor = Color.FromArgb(CInt(drCol.Value))
                    Case "FocusFrameColor"
                        mcolorFocusFrameColor = Color.FromArgb(CInt(drCol.Value))
                    Case "BackGroundImage"
                        mbitmapBGroundImage = CType(drCol.Value, System.Drawing.Image)
                    Case "ButtonImage"
                        mbitmapButtonImage = CType(drCol.Value, System.Drawing.Bitmap)
                    Case "OptButtonImage"
                        mbitmapOptButtonImage = CType(drCol.Value, System.Drawing.Bitmap)
                    Case "CloseBtnImage"
                        mbitmapCloseButtonImage = CType(drCol.Value, System.Drawing.Bitmap)
                    Case "CustomSysIcons"
                        mbitmapCustomSysIcon = CType(drCol.Value, System.Drawing.Bitmap)
                    Case "SuggestImage"
                        mbitmapSuggestImage = CType(drCol.Value, System.Drawing.Bitmap)
                    Case "TranspPalette"
                        TransparencyKeyPalette = CType(drCol.Value, System.Drawing.Bitmap)
                End Select
            Next
        Catch exbln As Exception
            sSkinPath = Nothing
        Finally
            If Not rrReader Is Nothing Then
                rrReader.Close()
            End If
            rrReader = Nothing

        End Try
    End Sub

#End Region

#Region "Set Request Speak Complete Method"

    ''' <summary><para>Set the complete request to wait a posible tip show with TextToSpeak</para></summary>
    ''' <param name="Request">The request object.</param>
    ''' <remarks></remarks>
    Public Sub SetRequestComplete(ByVal Request As Object)
        If moRequestSpeak Is Request Then

            ' If than close the request tip
            If miVisibleBalloon = VisibleBalloonConst.TipBalloonVisible Then
                mfrmBalloon.Close()
                miVisibleBalloon = VisibleBalloonConst.NoneVisible
            End If
            ' Now we reset the request
            moRequestSpeak = Nothing

        End If
    End Sub

#End Region

#Region "Raise API events methods"

    ' The event can only be raised from within the type that declares the event.

#Region "FormBalloon"

    Friend Sub RaiseFrmBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)

        Dim Permit As New System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)
        Permit.Assert()
        RaiseEvent OnFrmBlnButtonClick(ID, Index, TextBoxText)
        Security.CodeAccessPermission.RevertAssert()
    End Sub

    Friend Sub RaiseFrmBlnOptButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)

        Dim Permit As New System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)
        Permit.Assert()
        RaiseEvent OnFrmBlnOptButtonClick(ID, Index, TextBoxText)
        Security.CodeAccessPermission.RevertAssert()
    End Sub

#End Region

#Region "NotificationBalloon"

    ' ID will be always 1
    Friend Sub RaiseNotiBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)

        Dim Permit As New System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)
        Permit.Assert()
        RaiseEvent OnNotiBlnButtonClick(ID, Index, TextBoxText)
        Security.CodeAccessPermission.RevertAssert()
    End Sub

    Friend Sub RaiseNotiBlnOptButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)

        Dim Permit As New System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)
        Permit.Assert()
        RaiseEvent OnNotiBlnOptButtonClick(ID, Index, TextBoxText)
        Security.CodeAccessPermission.RevertAssert()
    End Sub

    Friend Sub RaiseSuggestClick(ByVal IDSuggest As Integer)

        Dim Permit As New System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)
        Permit.Assert()
        RaiseEvent OnSuggestClick(IDSuggest)
        Security.CodeAccessPermission.RevertAssert()
    End Sub

#End Region

#Region "Tip Balloon"

    Friend Sub RaiseOnTipClose(ByVal IDTip As Integer, ByVal CheckBoxChecked As Boolean)

        Dim Permit As New System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)
        Permit.Assert()
        RaiseEvent OnTipClose(IDTip, CheckBoxChecked)
        Security.CodeAccessPermission.RevertAssert()
    End Sub

#End Region

#Region "Form Balloon Dialog"

    Friend Sub RaiseFrmBlnTextBoxKeyPress(ByVal ID As Integer, ByVal KeyChar As String)

        Dim Permit As New System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)
        Permit.Assert()
        RaiseEvent OnFrmBlnTextBoxKeyPress(ID, KeyChar)
        Security.CodeAccessPermission.RevertAssert()
    End Sub

#End Region

#End Region

#End Region

#Region "Private member variables"

    Private mlicense As System.ComponentModel.License = Nothing

#End Region

#Region "Verify if Windows OS has been updated to support layered windows"

    Private Sub CheckLayeredWindows()
        'Prerequisite is to Imports System.Windows.Forms
        'We'll check if windows supports layered windows
        Dim objLayeredWinCheck As System.Version = System.Windows.Forms.OSFeature.Feature.GetVersionPresent(System.Windows.Forms.OSFeature.LayeredWindows)

        gbLayeredWin = (Not objLayeredWinCheck Is Nothing)
    End Sub

#End Region

#Region "General Members"

    Public Enum AgentObjectTypeConst As Integer
        IAgentCtlCharacterEx = 0
        IAgentCharacterEx = 1
        None = 2
    End Enum

    ''' <summary>
    ''' Arrow positions.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ArrowPosition
        Automatic = 0
        Left
        Right
        DownLeft
        DownRight
        UpLeft
        UpRight
    End Enum

    Public Enum ArrowStyleConst As Integer
        MSAgent = 0
        MSOffice = 1
        MSWindowsXP = 2
    End Enum

    Public Enum BackGroundStyleConst As Integer
        Tile = 0
        Stretch = 1
        UpLeftCorner = 2
        IconSectorCorner = 3
    End Enum

    Public Enum FocusOBtnFrameStyleConst As Integer
        Normal = 0
        MSOffice = 1
    End Enum

    Public Enum IconCustomSoundsConst As Integer
        None = 0
        Custom = 1
    End Enum

    Public Enum IconSizeConst As Integer
        Normal_32x32px = 0
        Small_16x16px = 1
    End Enum

    Public Enum IconSoundsConst As Integer
        None = 0
        Custom = 1
        SystemSound = 2
    End Enum

    Public Enum IconTypeConst As Integer
        DefaultSystem = 0
        CustomSystem = 1
    End Enum

    Public Enum NotiOrientationConst As Integer
        UpLeft = 0
        UpRight = 1
        DownLeft = 2
        DownRight = 3
        LeftUp = 4
        LeftDown = 5
        RightUp = 6
        RightDown = 7
    End Enum

    Public Enum NotificationSoundsConst As Integer
        None = 0
        Custom = 1
        SystemSound = 2
        IconSounds = 3
    End Enum

    Public Enum ShowEffectsConst As Integer
        None = 0
        FadeIn = 1
        FadeInOut = 2
        Flashing = 3
    End Enum

    Public Enum TextBoxEnterActionConst As Integer
        NewLine = 0
        ClickFirstButton = 1
    End Enum

    Public Enum TipBalloonButtons As Integer
        None = -1
        OK = 0
    End Enum

    Friend Enum VisibleBalloonConst
        ' True Modeless
        SuggestVisible = -1
        TipBalloonVisible = -2
        FormBalloonVisible = -3
        NotiBalloonVisible = -4
        CustomBalloonVisible = -5
        CustomAgentBalloonVisible = -6
        ' None Visible
        NoneVisible = 0
        ' Modal visbile forms
        MessageBalloonVisible = 1
        InputVisible = 2
        ' True Modal
        FormBalloonDialogVisible = 3
        NotiBalloonDialogVisible = 4
        CustomBalloonDialogVisible = 5
        CustomAgentBalloonDialogVisible = 6
    End Enum

    ''' <summary>
    ''' Function return Values.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MessageBalloonResult
        None = 0
        OK = 1
        Cancel = 2
        Abort = 3
        Retry = 4
        Ignore = 5
        Yes = 6
        No = 7
    End Enum

    ''' <summary>
    ''' Buttons Set Values
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MessageBalloonButtons
        OK           ' OK button only
        OKCancel     ' OK and Cancel buttons
        AbortRetryIgnore '  Abort, Retry, and Ignore buttons
        YesNoCancel '  Yes, No, and Cancel buttons
        YesNo '  Yes and No buttons
        RetryCancel
    End Enum

    ''' <summary>
    ''' Icons Set Values
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MessageBalloonIcon
        None = 0
        IcoError = 16
        IcoHand = 16   '  Error icon message
        IcoStop = 16   '  Error icon message
        IcoQuestion = 32   '  Question-mark icon message
        IcoWarning = 48  '  Warning icon message
        IcoExclamation = 48   '  Warning icon message
        IcoAsterisk = 64  '  Information icon message
        IcoInformation = 64   '  Information icon message
        IcoCustom = 80
    End Enum

    ''' <summary>
    ''' Default Button Set Values
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MessageBalloonDefaultButton
        Button1 = 0
        Button2 = 256 '  Second button is default button.
        Button3 = 512 '  Third button is default button.
        Button4 = 1024 '  Fourth button is default button.
    End Enum

#End Region

#Region "Structures"

    ''<summary>
    ''Private structure that stores state of buttons which are drawn
    ''on the form. They can be of the following:
    ''<c>BUTTON_FLAT</c>        from codes 0 - 2: these buttons are drawn flat
    ''<c>BUTTON_UP</c>      from 3 - 5 (focused+push option only) icon at codes 3
    ''<c>BUTTON_DOWN</c>        from 6 - 8(focused+push option only): icon at codes 6
    ''<c>BUTTON_DISABLED</c>    left disabled. Unused. MessageBalloon form is always enabled.
    ''</summary>
    Friend Enum ButtonState As Integer
        '  reserve 0 to mean "no button", some alternative might be to subclass
        Flat = 0
        Up = 1
        Down = 2
        Disabled = 3
    End Enum

    ''<summary>
    ''Private structure ControlType helps function MakeButtons with
    ''parsing <c>sButtons</c> argument passed to it and makes the logic
    ''simple enough to understand.
    ''</summary>
    Friend Enum ControlType
        Button = 0
        OptButton = 1
        TextBox = 2
        ComboBox = 3
        CheckBox = 4
    End Enum

#End Region

#Region "Properties"

    ' Storage For Properties...
    Friend moCharacterObj As Object
    Private miBalloonWidth As Integer
    Private mbUserMove As Boolean
    Private mcolorBackColor As System.Drawing.Color
    Private mcolorLineColor As System.Drawing.Color
    Private mcolorBorderColor As System.Drawing.Color
    Private mcolorTextBoxColor As System.Drawing.Color
    Private mcolorFocusFrameColor As System.Drawing.Color
    Private miArrowPos As ArrowPosition
    Private miArrowStyle As ArrowStyleConst
    Private miFocusOBtnFrameStyle As FocusOBtnFrameStyleConst
    Private mbitmapButtonImage As System.Drawing.Bitmap
    Private mbitmapOptButtonImage As System.Drawing.Bitmap
    Private mbitmapCloseButtonImage As System.Drawing.Bitmap
    Private mbitmapBGroundImage As System.Drawing.Image
    Private mbitmapCustomIcon As System.Drawing.Bitmap
    Private mbitmapCustomSysIcon As System.Drawing.Bitmap
    Private mbitmapSuggestImage As System.Drawing.Bitmap
    Private mbDrawFocus As Boolean
    Private msBtnCaptions As String
    Private mfontFont As System.Drawing.Font
    Private miIconSize As IconSizeConst
    Private miIconType As IconTypeConst
    Private miBalloonHeight As Integer
    Private mcolorForeColor As System.Drawing.Color
    Private miOffsetX As Integer
    Private miOffsetY As Integer
    Private mcursorLinkCur As System.Windows.Forms.Cursor
    Private mdOpacity As Double
    Private miAgentObjectType As AgentObjectTypeConst
    Private miNotiOrientation As NotiOrientationConst
    Private miShowEffect As ShowEffectsConst
    Private mFormBalloon As FormBalloon
    Private mNotiBalloon As NotificationBalloon
    Private msSkinFile As String
    Private miBackGroundStyle As BackGroundStyleConst
    Private miIconNoneSound As IconSoundsConst
    Private miIconStopSound As IconSoundsConst
    Private miIconQuestionSound As IconSoundsConst
    Private miIconExclamationSound As IconSoundsConst
    Private miIconInformationSound As IconSoundsConst
    Private miIconCustomSound As IconCustomSoundsConst
    Private miNotificationSound As NotificationSoundsConst
    Private msCustomSoundFile As String
    Private msTextToSpeak As String
    Private miCharPitch As Integer
    Private miCharSpeed As Integer
    Private mbStopAniOnClose As Boolean
    Private mbitmapTranspKeyPal As System.Drawing.Bitmap

    Friend miCharLeft As Integer
    Friend miCharTop As Integer
    Friend miCharWidth As Integer
    Friend miArrowX As Integer
    Friend miArrowY As Integer
    Friend miResult As MessageBalloonResult
    Friend msTextResult As String
    Friend mfrmBalloon As Object
    Friend miVisibleBalloon As VisibleBalloonConst
    Friend mimageAttr As New System.Drawing.Imaging.ImageAttributes
    Friend moRequestSpeak As Object

#End Region

End Class
