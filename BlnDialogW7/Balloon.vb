Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Drawing.Design
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

''' <summary>
''' Balloon holds all the settings shared by the balloon kinds and drives their forms. Each Show,
''' Message, Input, Suggest or TipBalloon call creates a form for its kind and hands it this object
''' through pBalloon. miVisibleBalloon records which kind is up, so later calls can refuse, replace
''' or move it. With ClassInterfaceType.None, COM clients reach it only through IBalloonCOMIncoming
''' and the events of IBalloonCOMEvents. The license provider named here is the one
''' LicenseManager.Validate consults in the constructor.
''' </summary>
<ComSourceInterfaces(GetType(IBalloonCOMEvents)), _
ClassInterface(ClassInterfaceType.None), _
LicenseProvider(GetType(CustomLicenseProvider))> _
Public Class Balloon
    Implements IBalloonCOMIncoming

    'Public Enums
    Public Enum ArrowPosition
        ''' <summary>
        ''' Automatic is member 0, so it is also the value of a field that was never assigned;
        ''' ResetProperties assigns it explicitly anyway.
        ''' </summary>
        Automatic
        Left
        Right
        DownLeft
        DownRight
        UpLeft
        UpRight
    End Enum

    Public Enum AgentObjectTypeConst
        IAgentCtlCharacterEx
        IAgentCharacterEx
        None
    End Enum

    ''' <summary>
    ''' ArrowStyleVEditor seeds its control with the integer value of this enum and maps indices 0,
    ''' 1 and 2 back to MSAgent, MSOffice and MSWindowsXP, so the declaration order here must stay
    ''' as it is.
    ''' </summary>
    Public Enum ArrowStyleConst
        MSAgent
        MSOffice
        MSWindowsXP
    End Enum

    Public Enum BackGroundStyleConst
        Tile
        Stretch
        UpLeftCorner
        IconSectorCorner
    End Enum

    Public Enum FocusOBtnFrameStyleConst
        Normal
        MSOffice
    End Enum

    Public Enum IconCustomSoundsConst
        None
        Custom
    End Enum

    Public Enum IconSizeConst
        Normal_32x32px
        Small_16x16px
    End Enum

    Public Enum IconSoundsConst
        None
        Custom
        SystemSound
    End Enum

    Public Enum IconTypeConst
        DefaultSystem
        CustomSystem
    End Enum

    Public Enum MessageBalloonButtons
        OK
        OKCancel
        AbortRetryIgnore
        YesNoCancel
        YesNo
        RetryCancel
    End Enum

    ''' <summary>
    ''' The values are 0, 256, 512 and 1024, each a single bit above the 0x10 to 0x50 range used by
    ''' MessageBalloonIcon, so the two enums never share a value.
    ''' </summary>
    Public Enum MessageBalloonDefaultButton
        Button1 = &H0
        Button2 = &H100
        Button3 = &H200
        Button4 = &H400
    End Enum

    ''' <summary>
    ''' Several names share one value: IcoError, IcoHand and IcoStop are all &amp;H10, IcoWarning
    ''' and IcoExclamation are &amp;H30, and IcoAsterisk and IcoInformation are &amp;H40. Once
    ''' stored, the value cannot tell which alias was used.
    ''' </summary>
    Public Enum MessageBalloonIcon
        None = 0
        IcoError = &H10
        IcoHand = &H10
        IcoStop = &H10
        IcoQuestion = &H20
        IcoWarning = &H30
        IcoExclamation = &H30
        IcoAsterisk = &H40
        IcoInformation = &H40
        IcoCustom = &H50
    End Enum

    ''' <summary>
    ''' OK through No are numbered 1 to 7 in the same order as the seven captions in the
    ''' ButtonsCaptions default. None (0) is what Message returns when it exits early because a
    ''' dialog is already up.
    ''' </summary>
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

    Public Enum NotiOrientationConst
        UpLeft
        UpRight
        DownLeft
        DownRight
        LeftUp
        LeftDown
        RightUp
        RightDown
    End Enum

    Public Enum NotificationSoundsConst
        None
        Custom
        SystemSound
        IconSounds
    End Enum

    Public Enum ShowEffectsConst
        None
        FadeIn
        FadeInOut
        Flashing
    End Enum

    Public Enum TextBoxEnterActionConst
        NewLine
        ClickFirstButton
    End Enum

    ''' <summary>
    ''' None is given -1 so that OK keeps the value 0.
    ''' </summary>
    Public Enum TipBalloonButtons
        None = -1
        OK
    End Enum

    Friend Enum ButtonState
        Flat
        Up
        Down
        Disabled
    End Enum

    Friend Enum ControlType
        Button
        OptButton
        TextBox
        ComboBox
        CheckBox
    End Enum

    ''' <summary>
    ''' The sign tells how a balloon is held. Zero means nothing is shown. Positive values make
    ''' every Show, Message, Input, Suggest and TipBalloon call exit at once. Negative values mark
    ''' windowed balloons that those calls close and replace. Magnitudes 3 to 6 pair the windowed
    ''' and dialog forms of one kind, e.g. FormBalloonVisible -3 with FormBalloonDialogVisible 3.
    ''' </summary>
    Friend Enum VisibleBalloonConst
        SuggestVisible = -1
        TipBalloonVisible = -2
        FormBalloonVisible = -3
        NotiBalloonVisible = -4
        CustomBalloonVisible = -5
        CustomAgentBalloonVisible = -6
        NoneVisible = 0
        MessageBalloonVisible = 1
        InputVisible = 2
        FormBalloonDialogVisible = 3
        NotiBalloonDialogVisible = 4
        CustomBalloonDialogVisible = 5
        CustomAgentBalloonDialogVisible = 6
    End Enum

    'Delegates for the events
    Public Delegate Sub OnFrmBlnButtonClickHandler(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    Public Delegate Sub OnFrmBlnOptButtonClickHandler(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    Public Delegate Sub OnFrmBlnTextBoxKeyPressHandler(ByVal ID As Integer, ByVal KeyChar As String)
    Public Delegate Sub OnNotiBlnButtonClickHandler(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    Public Delegate Sub OnNotiBlnOptButtonClickHandler(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    Public Delegate Sub OnSuggestClickHandlerHandler(ByVal IDSuggest As Integer)
    Public Delegate Sub OnTipCloseHandler(ByVal IDTip As Integer, ByVal CheckBoxChecked As Boolean)

    'Behavior Properties - Private vars
    Friend moCharacterObj As Object
    Private intBalloonWidth As Integer
    Private bUserMove As Boolean
    Private objBackColor As Color
    Private objBorderColor As Color
    Private objLineColor As Color
    Private objTextBoxColor As Color
    Private objFocusFrameColor As Color
    Private intArrowPos As ArrowPosition
    Private intArrowStyle As ArrowStyleConst
    Private intFocusOBtnFrameStyle As FocusOBtnFrameStyleConst
    Private objButtonImage As Bitmap
    Private objOptButtonImage As Bitmap
    Private objCloseButtonImage As Bitmap
    Private objBackGroundImage As Image
    Private objCustomIcon As Bitmap
    Private objCustomSysIcon As Bitmap
    Private objSuggestImage As Bitmap
    Private bDrawFocus As Boolean
    Private strBtnCaptions As String
    Private objFont As Font
    Private intIconSize As IconSizeConst
    Private intIconType As IconTypeConst
    Private intBalloonHeight As Integer
    Private objForeColor As Color
    Private iOffsetX As Integer
    Private iOffsetY As Integer
    Private objLinkCur As Cursor
    ''' <summary>
    ''' Kept as a Double while the Opacity property is a Single, so the setter widens the value on
    ''' store and the getter narrows it again.
    ''' </summary>
    Private dOpacity As Double
    Private iAgentObjectType As AgentObjectTypeConst
    Private iNotiOrientation As NotiOrientationConst
    Private iShowEffect As ShowEffectsConst
    Private mFormBalloon As FormBalloon
    Private notiBalloon As NotificationBalloon
    Private strSkinFile As String
    Private iBackGroundStyle As BackGroundStyleConst
    Private iIconNoneSound As IconSoundsConst
    Private iIconStopSound As IconSoundsConst
    Private iIconQuestionSound As IconSoundsConst
    Private iIconExclamationSound As IconSoundsConst
    Private iIconInformationSound As IconSoundsConst
    Private iIconCustomSound As IconCustomSoundsConst
    Private iNotificationSound As NotificationSoundsConst
    Private strCustomSoundFile As String
    Private strTextToSpeak As String
    Private iCharPitch As Integer
    Private iCharSpeed As Integer
    Private bStopAniOnClose As Boolean
    Private objTranspKeyPal As Bitmap
    ''' <summary>
    ''' Stays Nothing when validation throws a LicenseException, because the assignment in the
    ''' constructor never completes.
    ''' </summary>
    Private licWinforms As License = Nothing

    'Friend vars
    Friend miCharLeft As Integer
    Friend miCharTop As Integer
    Friend miCharWidth As Integer
    Friend miArrowX As Integer
    Friend miArrowY As Integer
    ''' <summary>
    ''' miResult and msTextResult are read by Message and Input after the form's InicializarForm
    ''' returns; nothing in this class writes them, so the form must leave them set.
    ''' </summary>
    Friend miResult As MessageBalloonResult
    Friend msTextResult As String
    ''' <summary>
    ''' Typed as Object so that frmBalloon, frmFormBalloon, frmNotiBalloon, frmSuggest and
    ''' frmTipBalloon can all be held here. pBalloon, InicializarForm, MoveToAgent and Close are
    ''' bound late at run time, so each form class only needs members with those names. The
    ''' reference is kept after Close, which HideBalloon uses to tell whether any form was ever
    ''' created.
    ''' </summary>
    Friend mfrmBalloon As Object
    ''' <summary>
    ''' Starts at NoneVisible because that is the enum's zero value; the Show methods, HideBalloon,
    ''' HideVirtual and SetRequestComplete all read and write it.
    ''' </summary>
    Friend miVisibleBalloon As VisibleBalloonConst
    ''' <summary>
    ''' A single ImageAttributes created with the object; the TransparencyKeyPalette setter sets or
    ''' clears its colour key, and forms draw images through it.
    ''' </summary>
    Friend mimageAttr As New ImageAttributes
    ''' <summary>
    ''' Compared by reference, not by value, in SetRequestComplete, and cleared there once the
    ''' matching request completes.
    ''' </summary>
    Friend moRequestSpeak As Object

    'Events for Notification Balloon
    Public Event OnNotiBlnButtonClick As OnNotiBlnButtonClickHandler
    Public Event OnNotiBlnOptButtonClick As OnNotiBlnOptButtonClickHandler
    'Events for Suggest
    Public Event OnSuggestClick As OnSuggestClickHandlerHandler
    'Events for FormBalloon
    Public Event OnFrmBlnOptButtonClick As OnFrmBlnOptButtonClickHandler
    'Events for TipBalloon
    Public Event OnTipClose As OnTipCloseHandler
    'Events for FormBalloon
    Public Event OnFrmBlnButtonClick As OnFrmBlnButtonClickHandler
    Public Event OnFrmBlnTextBoxKeyPress As OnFrmBlnTextBoxKeyPressHandler

    ''' <summary>
    ''' Me.New runs first, so the license check, designer setup and default properties are all in
    ''' place before the component joins the container.
    ''' </summary>
    Public Sub New(ByVal Container As IContainer)
        Me.New()
        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' The order matters: the resource manager and license check come first, then designer setup
    ''' and the layered-window check, and last ResetProperties, which loads its defaults through the
    ''' resource manager.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Try
            ' The resource manager must exist before ResetProperties runs below, because every
            ' default image, the button captions and the transparency palette are read from it.
            gResMan = New System.Resources.ResourceManager(RESFILE_IMAGES, Me.GetType().Assembly)
            ' A failed validation throws LicenseException, which is caught below; any other
            ' exception is rethrown and stops construction.
            licWinforms = System.ComponentModel.LicenseManager.Validate(GetType(Balloon), Me)
        Catch exc As LicenseException
            ' On a LicenseException the trial dialog is shown modally, and construction then goes
            ' on normally with licWinforms left as Nothing.
            Dim frmT As New frmTrialInfo(False)
            frmT.ShowDialog()
        Catch exc As Exception
            Throw exc
        End Try

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()
        'Check if the Layered windows are supported.
        CheckLayeredWindows()

        'Initialize properies with the constructor.
        ResetProperties()
    End Sub

#Region "Behavior Properties"
    'Hidden Properties
    <BrowsableAttribute(False)> _
    Public Property CharacterObject() As Object Implements IBalloonCOMIncoming.CharacterObject
        Get
            Return moCharacterObj
        End Get
        Set(ByVal value As Object)
            moCharacterObj = value
        End Set
    End Property

    ''' <summary>
    ''' The getter creates the settings object the first time it is read, so it never returns
    ''' Nothing. Setting Nothing, as ResetFormBalloon does, makes the next read start from a fresh
    ''' FormBalloon.
    ''' </summary>
    <BrowsableAttribute(False)> _
    Public Property FormBalloon() As FormBalloon Implements IBalloonCOMIncoming.FormBalloon
        Get
            'Instance the object the first time.
            If mFormBalloon Is Nothing Then mFormBalloon = New FormBalloon

            Return mFormBalloon
        End Get
        Set(ByVal Value As FormBalloon)
            mFormBalloon = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy creation as FormBalloon; ShowQuickNotification and
    ''' ResetNotificationBalloon replace or drop the instance behind it.
    ''' </summary>
    <BrowsableAttribute(False)> _
    Public Property NotificationBalloon() As NotificationBalloon Implements IBalloonCOMIncoming.NotificationBalloon
        Get
            'Instance the object the first time.
            If notiBalloon Is Nothing Then notiBalloon = New NotificationBalloon

            Return notiBalloon
        End Get
        Set(ByVal Value As NotificationBalloon)
            notiBalloon = Value
        End Set
    End Property

    'BehaviorProperties
    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The StopAniOnClose determines if the character stop the animation or not when the user close the balloon."), _
    DefaultValueAttribute(True)> _
    Public Property StopAniOnClose() As Boolean Implements IBalloonCOMIncoming.StopAniOnClose
        Get
            Return bStopAniOnClose
        End Get
        Set(ByVal Value As Boolean)
            bStopAniOnClose = Value
        End Set
    End Property

    ''' <summary>
    ''' CharPitch and CharSpeed are stored without any range check; both default to 0 here and in
    ''' ResetProperties.
    ''' </summary>
    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The baseline pitch of the character speech output."), _
    DefaultValueAttribute(0)> _
    Public Property CharPitch() As Integer Implements IBalloonCOMIncoming.CharPitch
        Get
            Return iCharPitch
        End Get
        Set(ByVal Value As Integer)
            iCharPitch = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The baseline average talking speed of the character speech output."), _
    DefaultValueAttribute(0)> _
    Public Property CharSpeed() As Integer Implements IBalloonCOMIncoming.CharSpeed
        Get
            Return iCharSpeed
        End Get
        Set(ByVal Value As Integer)
            iCharSpeed = Value
        End Set
    End Property

    ''' <summary>
    ''' Each icon kind has its own sound property, stored as given with no validation; all five
    ''' default to None, while NotificationSound below defaults to SystemSound.
    ''' </summary>
    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The sound to play for balloons without icon."), _
    DefaultValueAttribute(GetType(IconSoundsConst), "None")> _
    Public Property IconNoneSound() As IconSoundsConst Implements IBalloonCOMIncoming.IconNoneSound
        Get
            Return iIconNoneSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            iIconNoneSound = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The sound to play for balloons with the Stop icon."), _
    DefaultValueAttribute(GetType(IconSoundsConst), "None")> _
    Public Property IconStopSound() As IconSoundsConst Implements IBalloonCOMIncoming.IconStopSound
        Get
            Return iIconStopSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            iIconStopSound = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The sound to play for balloons with the Question icon."), _
    DefaultValueAttribute(GetType(IconSoundsConst), "None")> _
    Public Property IconQuestionSound() As IconSoundsConst Implements IBalloonCOMIncoming.IconQuestionSound
        Get
            Return iIconQuestionSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            iIconQuestionSound = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The sound to play for balloons with the Exclamation icon."), _
    DefaultValueAttribute(GetType(IconSoundsConst), "None")> _
    Public Property IconExclamationSound() As IconSoundsConst Implements IBalloonCOMIncoming.IconExclamationSound
        Get
            Return iIconExclamationSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            iIconExclamationSound = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The sound to play for balloons with the Information icon."), _
    DefaultValueAttribute(GetType(IconSoundsConst), "None")> _
    Public Property IconInformationSound() As IconSoundsConst Implements IBalloonCOMIncoming.IconInformationSound
        Get
            Return iIconInformationSound
        End Get
        Set(ByVal Value As IconSoundsConst)
            iIconInformationSound = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The sound to play for balloons with custom icon."), _
    DefaultValueAttribute(GetType(IconCustomSoundsConst), "None")> _
    Public Property IconCustomSound() As IconCustomSoundsConst Implements IBalloonCOMIncoming.IconCustomSound
        Get
            Return iIconCustomSound
        End Get
        Set(ByVal Value As IconCustomSoundsConst)
            iIconCustomSound = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The sound to play for NotiBalloon."), _
    DefaultValueAttribute(GetType(NotificationSoundsConst), "SystemSound")> _
    Public Property NotificationSound() As NotificationSoundsConst Implements IBalloonCOMIncoming.NotificationSound
        Get
            Return iNotificationSound
        End Get
        Set(ByVal Value As NotificationSoundsConst)
            iNotificationSound = Value
        End Set
    End Property


    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The path and filename of the sound to play when you set Custom in sounds properties."), _
    DefaultValueAttribute(CType(Nothing, String))> _
    Public Property CustomSoundFile() As String Implements IBalloonCOMIncoming.CustomSoundFile
        Get
            Return strCustomSoundFile
        End Get
        Set(ByVal Value As String)
            strCustomSoundFile = Value
        End Set
    End Property

    ''' <summary>
    ''' The DefaultValue must match what ResetProperties assigns ("\Txt\"); otherwise the property
    ''' grid shows the reset value as changed and the designer serializes it.
    ''' </summary>
    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The text to speak when the balloon is shown."), _
    DefaultValueAttribute("\Txt\")> _
    Public Property TextToSpeak() As String Implements IBalloonCOMIncoming.TextToSpeak
        Get
            Return strTextToSpeak
        End Get
        Set(ByVal Value As String)
            strTextToSpeak = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The style to draw the background image."), _
    DefaultValueAttribute(GetType(BackGroundStyleConst), "Tile")> _
    Public Property BackGroundStyle() As BackGroundStyleConst Implements IBalloonCOMIncoming.BackGroundStyle
        Get
            Return iBackGroundStyle
        End Get
        Set(ByVal Value As BackGroundStyleConst)
            iBackGroundStyle = Value
        End Set
    End Property

    'Special Properties
    <CategoryAttribute("Misc"), _
    DescriptionAttribute("Show information about BalloonDialog."), _
    DefaultValueAttribute(CType(Nothing, String)), _
    Editor(GetType(AboutVEditor), GetType(UITypeEditor))> _
    Public Property About() As Object
        Get
            'This property only shows a previus dialog not valid at runtime.
        End Get
        Set(ByVal Value As Object)
            'This property only shows a previus dialog not valid at runtime.
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The effect when appearing the balloon."), _
    DefaultValueAttribute(GetType(ShowEffectsConst), "None")> _
    Public Property ShowEffect() As ShowEffectsConst Implements IBalloonCOMIncoming.ShowEffect
        Get
            Return iShowEffect
        End Get
        Set(ByVal Value As ShowEffectsConst)
            iShowEffect = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The orientation of the NotificationBalloon."), _
    DefaultValueAttribute(GetType(NotiOrientationConst), "UpLeft")> _
    Public Property NotiOrientation() As NotiOrientationConst Implements IBalloonCOMIncoming.NotiOrientation
        Get
            Return iNotiOrientation
        End Get
        Set(ByVal Value As NotiOrientationConst)
            iNotiOrientation = Value
        End Set
    End Property


    'Balloon Properties
    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The style of the arrow."), _
    DefaultValueAttribute(GetType(ArrowStyleConst), "MSOffice"), _
    Editor(GetType(ArrowStyleVEditor), GetType(UITypeEditor))> _
    Public Property ArrowStyle() As ArrowStyleConst Implements IBalloonCOMIncoming.ArrowStyle
        Get
            Return intArrowStyle
        End Get
        Set(ByVal Value As ArrowStyleConst)
            intArrowStyle = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The style of the focus frame drawn when an OptionButton has the focus."), _
    DefaultValueAttribute(GetType(FocusOBtnFrameStyleConst), "MSOffice")> _
    Public Property FocusOBtnFrameStyle() As FocusOBtnFrameStyleConst Implements IBalloonCOMIncoming.FocusOBtnFrameStyle
        Get
            Return intFocusOBtnFrameStyle
        End Get
        Set(ByVal Value As FocusOBtnFrameStyleConst)
            intFocusOBtnFrameStyle = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The Agent object type."), _
    DefaultValueAttribute(GetType(AgentObjectTypeConst), "IAgentCtlCharacterEx")> _
    Public Property AgentObjectType() As AgentObjectTypeConst Implements IBalloonCOMIncoming.AgentObjectType
        Get
            Return iAgentObjectType
        End Get
        Set(ByVal Value As AgentObjectTypeConst)
            iAgentObjectType = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The horizontal distance between the character and the balloon."), _
    DefaultValueAttribute(0)> _
    Public Property BalloonDistanceX() As Integer Implements IBalloonCOMIncoming.BalloonDistanceX
        Get
            Return iOffsetX
        End Get
        Set(ByVal Value As Integer)
            iOffsetX = Value
        End Set
    End Property

    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The vertical distance between the character and the balloon."), _
    DefaultValueAttribute(0)> _
    Public Property BalloonDistanceY() As Integer Implements IBalloonCOMIncoming.BalloonDistanceY
        Get
            Return iOffsetY
        End Get
        Set(ByVal Value As Integer)
            iOffsetY = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("It determines if the balloon use the default system icons or a custom image with system icons."), _
    DefaultValueAttribute(GetType(IconTypeConst), "DefaultSystem")> _
    Public Property IconType() As IconTypeConst Implements IBalloonCOMIncoming.IconType
        Get
            Return intIconType
        End Get
        Set(ByVal Value As IconTypeConst)
            intIconType = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The size of the icon."), _
    DefaultValueAttribute(GetType(IconSizeConst), "Normal_32x32px")> _
    Public Property IconSize() As IconSizeConst Implements IBalloonCOMIncoming.IconSize
        Get
            Return intIconSize
        End Get
        Set(ByVal Value As IconSizeConst)
            intIconSize = Value
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue attributes only tell the designer which values count as unchanged; the values a
    ''' new or reset balloon actually gets are assigned in ResetProperties, so both must change
    ''' together.
    ''' </summary>
    <CategoryAttribute("Layout"), _
    DefaultValueAttribute(200), _
    DescriptionAttribute("The internal width of the balloon.")> _
    Public Property BalloonWidth() As Integer Implements IBalloonCOMIncoming.BalloonWidth
        Get
            Return intBalloonWidth
        End Get
        Set(ByVal Value As Integer)
            intBalloonWidth = Value
        End Set
    End Property


    'We don't expose these properties because they are automatically calculated.
    Friend Property BalloonHeight() As Integer
        Get
            Return intBalloonHeight
        End Get
        Set(ByVal Value As Integer)
            intBalloonHeight = Value
        End Set
    End Property

    'Appearance Properties
    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The background color of the balloon."), _
    DefaultValueAttribute(GetType(Color), "&HFFFFE1")> _
    Public Overrides Property BackColor() As Color Implements IBalloonCOMIncoming.BackColor
        Get
            Return objBackColor
        End Get
        Set(ByVal Value As Color)
            objBackColor = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The font of the character that appear in the balloon."), _
    DefaultValueAttribute(GetType(Font), " MicrosoftSansSerif; 8,25pt; style=Regular; GdiCharSet=0")> _
    Public Overrides Property Font() As Font Implements IBalloonCOMIncoming.Font
        Get
            Return objFont
        End Get
        Set(ByVal Value As Font)
            objFont = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The font of the character that appear in the balloon."), _
    DefaultValueAttribute(GetType(Color), "Black")> _
    Public Overrides Property ForeColor() As Color Implements IBalloonCOMIncoming.ForeColor
        Get
            Return objForeColor
        End Get
        Set(ByVal Value As Color)
            objForeColor = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The border color of the balloon."), _
    DefaultValueAttribute(GetType(Color), "Black")> _
    Public Property BorderColor() As Color Implements IBalloonCOMIncoming.BorderColor
        Get
            Return objBorderColor
        End Get
        Set(ByVal Value As Color)
            objBorderColor = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The color of the line between the buttons and the message."), _
    DefaultValueAttribute(GetType(Color), "Silver")> _
    Public Property LineColor() As Color Implements IBalloonCOMIncoming.LineColor
        Get
            Return objLineColor
        End Get
        Set(ByVal Value As Color)
            objLineColor = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The background color of the InputBalloon and FormBalloon Text Box."), _
    DefaultValueAttribute(GetType(Color), "White")> _
    Public Property TextBoxColor() As Color Implements IBalloonCOMIncoming.TextBoxColor
        Get
            Return objTextBoxColor
        End Get
        Set(ByVal Value As Color)
            objTextBoxColor = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The color of the frame when a Button or OptionButton has the focus."), _
    DefaultValueAttribute(GetType(Color), "Gray")> _
    Public Property FocusFrameColor() As Color Implements IBalloonCOMIncoming.FocusFrameColor
        Get
            Return objFocusFrameColor
        End Get
        Set(ByVal Value As Color)
            objFocusFrameColor = Value
        End Set
    End Property


    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The UserMove determines if the user can move the balloon manually by dragging on the balloon."), _
    DefaultValueAttribute(False)> _
    Public Property UserMove() As Boolean Implements IBalloonCOMIncoming.UserMove
        Get
            Return bUserMove
        End Get
        Set(ByVal Value As Boolean)
            bUserMove = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend and not browsable; ResetProperties returns it to Automatic.
    ''' </summary>
    Friend Property ArrowPos() As ArrowPosition
        Get
            Return intArrowPos
        End Get
        Set(ByVal Value As ArrowPosition)
            intArrowPos = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The DrawFocus determines if it draws a dotted frame over the button when it has the focus."), _
    DefaultValueAttribute(True)> _
    Public Property DrawFocus() As Boolean Implements IBalloonCOMIncoming.DrawFocus
        Get
            Return bDrawFocus
        End Get
        Set(ByVal Value As Boolean)
            bDrawFocus = Value
        End Set
    End Property

    ''' <summary>
    ''' The default lists seven captions separated by semicolons, in the same order as
    ''' MessageBalloonResult OK to No. ResetProperties loads the actual default from a resource
    ''' string.
    ''' </summary>
    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The string that contain the text of the common system buttons."), _
    DefaultValueAttribute("&Ok;&Cancel;&Abort;&Retry;&Ignore;&Yes;&No")> _
    Public Property ButtonsCaptions() As String Implements IBalloonCOMIncoming.ButtonsCaptions
        Get
            Return strBtnCaptions
        End Get
        Set(ByVal Value As String)
            strBtnCaptions = Value
        End Set
    End Property


    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The cursor that appears when the mouse passes over an OptionButton."), _
    DefaultValueAttribute(GetType(Cursor), "Hand")> _
    Public Property LinkCursor() As Cursor Implements IBalloonCOMIncoming.LinkCursor
        Get
            Return objLinkCur
        End Get
        Set(ByVal Value As Cursor)
            objLinkCur = Value
        End Set
    End Property

    ''' <summary>
    ''' Outside the 0 to 1 range the setter does not clamp; it stores 1 (fully opaque) instead.
    ''' </summary>
    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("Determines how opaque or transparent the balloon is; 0 is transparent, 1 is opaque."), _
    DefaultValueAttribute(1)> _
    Public Property Opacity() As Single Implements IBalloonCOMIncoming.Opacity
        Get
            ' The stored value is formatted with one decimal and converted back to Single, so
            ' reads are rounded: 0.34 reads back as 0.3 and 0.36 as 0.4.
            Return Format(dOpacity, "0.0")
        End Get
        Set(ByVal Value As Single)
            ' 1.5 and -0.2 both end up as 1, not as 1 and 0.
            If Value < 0 Or Value > 1 Then Value = 1
            dOpacity = Value
        End Set
    End Property

    ''' <summary>
    ''' The image properties are Friend, so code outside the assembly changes them only through the
    ''' FromURL methods or SetSkinFromURL; ResetProperties restores the button, option button, close
    ''' button and suggest images from resources and sets the others to Nothing.
    ''' </summary>
    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The image used in the buttons.")> _
    Friend Property ButtonImage() As Bitmap
        Get
            Return objButtonImage
        End Get
        Set(ByVal Value As Bitmap)
            objButtonImage = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The image used in the options buttons.")> _
    Friend Property OptButtonImage() As Bitmap
        Get
            Return objOptButtonImage
        End Get
        Set(ByVal Value As Bitmap)
            objOptButtonImage = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The image used for the close button in the Notification balloon.")> _
    Friend Property CloseButtonImage() As Bitmap
        Get
            Return objCloseButtonImage
        End Get
        Set(ByVal Value As Bitmap)
            objCloseButtonImage = Value
        End Set
    End Property

    ''' <summary>
    ''' Like BackColor, it overrides the inherited property with its own field, so the base class
    ''' never sees this image; it is Nothing by default.
    ''' </summary>
    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The background image used for the balloon.")> _
    Public Overrides Property BackgroundImage() As Image
        Get
            Return objBackGroundImage
        End Get
        Set(ByVal Value As Image)
            objBackGroundImage = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The custom image used in the icon position.")> _
    Friend Property CustomIcon() As Bitmap
        Get
            Return objCustomIcon
        End Get
        Set(ByVal Value As Bitmap)
            objCustomIcon = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The custom image used to replace the default system icons.")> _
    Friend Property CustomSysIcons() As Bitmap
        Get
            Return objCustomSysIcon
        End Get
        Set(ByVal Value As Bitmap)
            objCustomSysIcon = Value
        End Set
    End Property

    <CategoryAttribute("Appearance"), _
    DescriptionAttribute("The image used for the suggest.")> _
    Friend Property SuggestImage() As Bitmap
        Get
            Return objSuggestImage
        End Get
        Set(ByVal Value As Bitmap)
            objSuggestImage = Value
        End Set
    End Property


    'Behavior Property
    <CategoryAttribute("Behavior"), _
    DescriptionAttribute("The bitmap palette used to get the transparent color for the images painted in the balloon.")> _
    Friend Property TransparencyKeyPalette() As Bitmap
        Get
            Return objTranspKeyPal
        End Get
        Set(ByVal Value As Bitmap)
            ' The palette is kept as given; only its first pixel is used, to build the colour key
            ' below.
            objTranspKeyPal = Value
            If objTranspKeyPal Is Nothing Then
                ' Setting Nothing removes any earlier key, so images then draw through mimageAttr
                ' without transparency.
                mimageAttr.ClearColorKey()
            Else
                ' Only the pixel at (0, 0) is read. Using that colour as both the low and the high
                ' bound of SetColorKey makes exactly that one colour transparent in every image
                ' drawn with mimageAttr.
                Dim TransparentColor As Color = objTranspKeyPal.GetPixel(0, 0)
                mimageAttr.SetColorKey(TransparentColor, TransparentColor, ColorAdjustType.Default)
            End If
        End Set
    End Property
#End Region

#Region "Public Methods"
    Public Sub ShowFormBalloonDialog() Implements IBalloonCOMIncoming.ShowFormBalloonDialog
        'Show the FormBalloon Modal
        Try
            ' Any positive state means a dialog kind is already up, so the call returns without
            ' showing anything.
            If miVisibleBalloon > VisibleBalloonConst.NoneVisible Then Exit Sub
            ' Only FormBalloonVisible (-3) can reach this test, since 3 was already caught above.
            ' A windowed FormBalloon that is already shown is left as it is instead of being
            ' replaced.
            If miVisibleBalloon = VisibleBalloonConst.FormBalloonVisible Or miVisibleBalloon = VisibleBalloonConst.FormBalloonDialogVisible Then Exit Sub

            'Hide the balloon.
            If miVisibleBalloon < VisibleBalloonConst.NoneVisible Then mfrmBalloon.Close()
            ' The state is recorded before the form is built, so anything reached during
            ' InicializarForm already sees the dialog as visible.
            miVisibleBalloon = VisibleBalloonConst.FormBalloonDialogVisible

            'Initialice the original balloon style
            mfrmBalloon = New frmFormBalloon
            ' Makes sure a FormBalloon exists even if the property was never read or was reset, as
            ' the lazy getter would.
            If mFormBalloon Is Nothing Then mFormBalloon = New FormBalloon
            mfrmBalloon.pBalloon = Me
            ' True asks InicializarForm for the modal form; ShowFormBalloon passes False for the
            ' windowed one.
            mfrmBalloon.InicializarForm(True)
        Catch exc As Exception
            ' Each public entry point wraps failures the same way: the new BalloonDialogException
            ' takes the caught exception's message and that exception's InnerException, not the
            ' caught exception itself.
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        End Try
    End Sub

    Public Sub ShowFormBalloon() Implements IBalloonCOMIncoming.ShowFormBalloon

        'Show the FormBalloon like a window.
        Try
            If miVisibleBalloon > VisibleBalloonConst.NoneVisible Then Exit Sub
            If miVisibleBalloon = VisibleBalloonConst.FormBalloonVisible Or miVisibleBalloon = VisibleBalloonConst.FormBalloonDialogVisible Then Exit Sub

            'Hide the balloon.
            If miVisibleBalloon < VisibleBalloonConst.NoneVisible Then mfrmBalloon.Close()
            ' With a TipBalloon up (-2), the tip form was closed just above and the windowed
            ' FormBalloon takes its place; with a Message up (1), the first test has already
            ' returned.
            miVisibleBalloon = VisibleBalloonConst.FormBalloonVisible

            'Initialice the original balloon style
            mfrmBalloon = New frmFormBalloon
            If mFormBalloon Is Nothing Then mFormBalloon = New FormBalloon
            mfrmBalloon.pBalloon = Me
            mfrmBalloon.InicializarForm(False)
        Catch exc As Exception
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Dropping the reference makes the next read of FormBalloon, or the next Show call, create a
    ''' fresh FormBalloon with its own defaults.
    ''' </summary>
    Public Sub ResetFormBalloon() Implements IBalloonCOMIncoming.ResetFormBalloon
        'Discard the preffrences and initialize again.
        mFormBalloon = Nothing
    End Sub

    Public Sub HideBalloon() Implements IBalloonCOMIncoming.HideBalloon
        'When the balloon hide is necesary to reset the frmDialog in VB6. 
        'In VB.Net is no necessary destroy de form, it only hide without exit of the form and reuse the form in other call to show.
        'So if the programer don't need keep the form alive it nedd reset the form in others languages.
        'In Visual Basic 6.0 it is not possible show and hide the forms in DotNet.

        'Return if no balloon was created.
        If mfrmBalloon Is Nothing Then Exit Sub
        ' Closes whatever form was created last; the reference is kept, so mfrmBalloon is Nothing
        ' only before the first balloon is ever shown.
        mfrmBalloon.Close()
        ' Resetting the state lets the next Show, Message or Input call go ahead.
        miVisibleBalloon = VisibleBalloonConst.NoneVisible
    End Sub

    Public Sub ShowNotificationBalloonDialog() Implements IBalloonCOMIncoming.ShowNotificationBalloonDialog
        'Show the NotiBalloon Modal
        Try
            'Return if a not closed balloon is visible.
            If miVisibleBalloon > VisibleBalloonConst.NoneVisible Then Exit Sub
            ' Only NotiBalloonVisible (-4) can reach this test; an already shown windowed
            ' notification stays, while any other windowed kind is closed below and replaced.
            If miVisibleBalloon = VisibleBalloonConst.NotiBalloonVisible Or miVisibleBalloon = VisibleBalloonConst.NotiBalloonDialogVisible Then Exit Sub

            'Hide the balloon.
            If miVisibleBalloon < VisibleBalloonConst.NoneVisible Then mfrmBalloon.Close()
            miVisibleBalloon = VisibleBalloonConst.NotiBalloonDialogVisible

            ' The notification form reads its settings through pBalloon, so notiBalloon is created
            ' before InicializarForm runs.
            mfrmBalloon = New frmNotiBalloon
            If notiBalloon Is Nothing Then notiBalloon = New NotificationBalloon
            mfrmBalloon.pBalloon = Me
            mfrmBalloon.InicializarForm(True)
        Catch exc As Exception
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        End Try
    End Sub

    Public Sub ShowNotificationBalloon() Implements IBalloonCOMIncoming.ShowNotificationBalloon
        'Show the NotiBalloon like a window.
        Try
            'Return if a not closed balloon is visible.
            If miVisibleBalloon > VisibleBalloonConst.NoneVisible Then Exit Sub
            If miVisibleBalloon = VisibleBalloonConst.NotiBalloonVisible Or miVisibleBalloon = VisibleBalloonConst.NotiBalloonDialogVisible Then Exit Sub

            'Hide the balloon.
            If miVisibleBalloon < VisibleBalloonConst.NoneVisible Then mfrmBalloon.Close()
            miVisibleBalloon = VisibleBalloonConst.NotiBalloonVisible

            mfrmBalloon = New frmNotiBalloon
            If notiBalloon Is Nothing Then notiBalloon = New NotificationBalloon
            mfrmBalloon.pBalloon = Me
            mfrmBalloon.InicializarForm(False)
        Catch exc As Exception
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' The settings object is replaced even when the show below then exits because a balloon is up,
    ''' so any earlier NotificationBalloon settings are lost either way.
    ''' </summary>
    Public Sub ShowQuickNotification(ByVal text As String, ByVal caption As String, _
    ByVal icon As MessageBalloonIcon, ByVal x As Integer, ByVal y As Integer) Implements IBalloonCOMIncoming.ShowQuickNotification

        'Create a new notiBalloon.
        notiBalloon = New NotificationBalloon()
        ' Saves the caller's icon size, because the quick notification forces 16x16 icons only for
        ' the duration of the ShowNotificationBalloon call below.
        Dim sz As IconSizeConst = intIconSize
        ' Every quick notification carries the ID -1.
        notiBalloon.ID = -1
        notiBalloon.Text = text
        notiBalloon.Caption = caption
        notiBalloon.CloseButton = True
        notiBalloon.Icon = icon
        intIconSize = IconSizeConst.Small_16x16px
        ' The arrow points at the screen position given by x and y.
        notiBalloon.ArrowPoint = New Point(x, y)

        'Show the notification.
        ShowNotificationBalloon()

        'Reset the IconSize to the original value.
        intIconSize = sz
    End Sub

    Public Sub ResetNotificationBalloon() Implements IBalloonCOMIncoming.ResetNotificationBalloon
        'Discard the preffrences and initialize again.
        notiBalloon = Nothing
    End Sub

    ''' <summary>
    ''' Returns MessageBalloonResult.None without showing anything when a dialog kind is already up;
    ''' a windowed balloon is closed and replaced.
    ''' </summary>
    Public Function Message(ByVal text As String, Optional ByVal caption As String = Nothing, Optional ByVal buttons As MessageBalloonButtons = MessageBalloonButtons.OK, Optional ByVal icon As MessageBalloonIcon = MessageBalloonIcon.None, Optional ByVal defaultButton As MessageBalloonDefaultButton = MessageBalloonDefaultButton.Button1) As MessageBalloonResult Implements IBalloonCOMIncoming.Message
        'Show the message Balloon.
        Try
            'Return if a not closed balloon is visible.
            If miVisibleBalloon > VisibleBalloonConst.NoneVisible Then Exit Function

            'Hide the balloon.
            If miVisibleBalloon < VisibleBalloonConst.NoneVisible Then mfrmBalloon.Close()
            ' MessageBalloonVisible is positive, so every other Show, Message or Input call exits
            ' while this balloon is up.
            miVisibleBalloon = VisibleBalloonConst.MessageBalloonVisible

            'Initialice the original balloon style
            mfrmBalloon = New frmBalloon

            mfrmBalloon.pBalloon = Me
            ' The icon is set on the form before InicializarForm, because it is not one of that
            ' call's arguments.
            mfrmBalloon.piIcon = icon
            ' False and Nothing are the text-box flag and the default response; Input passes True
            ' and its default text in these places.
            mfrmBalloon.InicializarForm(text, caption, buttons, defaultButton, False, Nothing)

            ' miResult is read once InicializarForm returns, so the result is whatever the form
            ' left there.
            Return miResult
        Catch exc As Exception
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        End Try
    End Function

    Public Function Input(ByVal text As String, Optional ByVal caption As String = Nothing, Optional ByVal defaultresponse As String = Nothing) As String Implements IBalloonCOMIncoming.Input
        ' Show the message Balloon.
        Try
            'Return if a not closed balloon is visible.
            If miVisibleBalloon > VisibleBalloonConst.NoneVisible Then Exit Function

            'Hide the balloon.
            If miVisibleBalloon < VisibleBalloonConst.NoneVisible Then mfrmBalloon.Close()
            miVisibleBalloon = VisibleBalloonConst.InputVisible

            'Initialice the original balloon style
            mfrmBalloon = New frmBalloon
            mfrmBalloon.pBalloon = Me
            ' 0 is MessageBalloonDefaultButton.Button1; the buttons are always OK and Cancel.
            mfrmBalloon.InicializarForm(text, caption, MessageBalloonButtons.OKCancel, 0, True, defaultresponse)
            ' IIf evaluates both branches and then picks one: the typed text is returned only for
            ' OK, while Cancel or any other result gives Nothing, just as an early exit does.
            Return IIf(miResult = MessageBalloonResult.OK, msTextResult, Nothing)
        Catch exc As Exception
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        End Try
    End Function

    Public Sub Suggest(Optional ByVal IDSuggest As Integer = 0, Optional ByVal TimeOut As Integer = 0) Implements IBalloonCOMIncoming.Suggest

        'Show a balloon with the suggest of the day.
        Try
            If miVisibleBalloon > VisibleBalloonConst.NoneVisible Then Exit Sub
            ' Together with the test above, this lets the call go on only when nothing is shown or
            ' another suggestion is up. A TipBalloon (-2) therefore blocks a suggestion, and the
            ' Close below runs only on an earlier suggest form.
            If miVisibleBalloon <> VisibleBalloonConst.NoneVisible And _
            miVisibleBalloon <> VisibleBalloonConst.SuggestVisible Then Exit Sub

            'Hide the balloon.
            If miVisibleBalloon < VisibleBalloonConst.NoneVisible Then mfrmBalloon.Close()
            miVisibleBalloon = VisibleBalloonConst.SuggestVisible

            'Initialice the original balloon.
            mfrmBalloon = New frmSuggest
            mfrmBalloon.pBalloon = Me
            mfrmBalloon.InicializarForm(IDSuggest, TimeOut)
        Catch exc As Exception
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        End Try
    End Sub

    Public Sub TipBalloon(ByVal Tip As String, Optional ByVal IDTip As Integer = 0, Optional ByVal Button As Boolean = False, Optional ByVal ChkBoxText As String = Nothing, Optional ByVal TimeOut As Integer = 0, Optional ByVal TipWidth As Integer = 0) Implements IBalloonCOMIncoming.TipBalloon
        'Show a balloon with a Tip for the user.
        Try
            ' Unlike the other show methods, there is no same-kind test, so a new tip closes and
            ' replaces any windowed balloon, including an earlier tip.
            If miVisibleBalloon > VisibleBalloonConst.NoneVisible Then Exit Sub

            'Hide a the balloon.
            If miVisibleBalloon < VisibleBalloonConst.NoneVisible Then mfrmBalloon.Close()
            miVisibleBalloon = VisibleBalloonConst.TipBalloonVisible

            'Initialice the original balloon style
            mfrmBalloon = New frmTipBalloon
            mfrmBalloon.pBalloon = Me
            mfrmBalloon.InicializarForm(Tip, IDTip, Button, ChkBoxText, TimeOut, TipWidth)
        Catch exc As Exception
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Restores every setting to its default; the constructor calls it last, and callers can call
    ''' it again at any time.
    ''' </summary>
    Public Sub ResetProperties() Implements IBalloonCOMIncoming.ResetProperties
        'Initialize properies

        Try
            'BehaviorProperties
            intBalloonWidth = 200
            bUserMove = False
            ' &HFF, &HFF, &HE1 matches the "&HFFFFE1" named in the BackColor DefaultValue.
            objBackColor = Color.FromArgb(&HFF, &HFF, &HE1)
            objBorderColor = System.Drawing.Color.Black
            objLineColor = System.Drawing.Color.Silver
            objTextBoxColor = System.Drawing.Color.White
            objFocusFrameColor = System.Drawing.Color.Gray
            intFocusOBtnFrameStyle = FocusOBtnFrameStyleConst.MSOffice
            intArrowPos = ArrowPosition.Automatic
            ' The default images come from the resource manager created in the constructor, so
            ' this method cannot run before gResMan is set.
            objButtonImage = DirectCast(gResMan.GetObject(RESB_BUTTON), System.Drawing.Bitmap)
            objOptButtonImage = DirectCast(gResMan.GetObject(RESB_OPTBUTTON), System.Drawing.Bitmap)
            objCloseButtonImage = CType(gResMan.GetObject(RESB_CLOSEBUTTON), System.Drawing.Bitmap)
            objSuggestImage = CType(gResMan.GetObject(RESB_SUGGEST), System.Drawing.Bitmap)
            objBackGroundImage = Nothing
            objCustomIcon = Nothing
            objCustomSysIcon = Nothing
            bDrawFocus = True
            strBtnCaptions = gResMan.GetString(RESS_BTMCAPTIONS)
            ' A new Verdana 8.25 pt Font is created on each reset.
            objFont = New Font("Verdana", 8.25!)
            objForeColor = System.Drawing.Color.Black
            iOffsetX = 0
            iOffsetY = 0
            objLinkCur = System.Windows.Forms.Cursors.Hand
            dOpacity = 1
            iAgentObjectType = AgentObjectTypeConst.IAgentCtlCharacterEx
            ' miCharWidth starts at 128 here; it is Friend and has no property of its own.
            miCharWidth = 128
            intArrowStyle = ArrowStyleConst.MSOffice
            intIconSize = IconSizeConst.Normal_32x32px
            intIconType = IconTypeConst.DefaultSystem
            iNotiOrientation = NotiOrientationConst.UpLeft
            iShowEffect = ShowEffectsConst.None

            'Frameborder extra properties
            strSkinFile = Nothing
            iBackGroundStyle = BackGroundStyleConst.Tile

            'NotificationSounds
            iIconNoneSound = IconSoundsConst.None
            iIconStopSound = IconSoundsConst.None
            iIconQuestionSound = IconSoundsConst.None
            iIconExclamationSound = IconSoundsConst.None
            iIconInformationSound = IconSoundsConst.None
            iIconCustomSound = IconCustomSoundsConst.None
            ' NotificationSound is the only sound setting that does not default to None.
            iNotificationSound = NotificationSoundsConst.SystemSound
            strCustomSoundFile = Nothing

            strTextToSpeak = "\Txt\"
            iCharPitch = 0
            iCharSpeed = 0
            bStopAniOnClose = True

            'Behavior property
            TransparencyKeyPalette = CType(gResMan.GetObject(RESB_TRANSPPALETTE), System.Drawing.Bitmap)
        Catch exc As Exception
            ' Assignments made before a failure are kept. The palette is assigned last, through
            ' its property, so that mimageAttr gets the colour key from it.
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        End Try
    End Sub

    Public Sub MoveBalloonToCharacter() Implements IBalloonCOMIncoming.MoveBalloonToCharacter
        'Move the balloon to the character position.

        Select Case miVisibleBalloon
            ' With nothing shown there is no form to move, and mfrmBalloon may still be Nothing.
            Case VisibleBalloonConst.NoneVisible
                'Do Nothing.
            Case VisibleBalloonConst.NotiBalloonVisible, _
            VisibleBalloonConst.NotiBalloonDialogVisible, _
            VisibleBalloonConst.CustomBalloonVisible, _
            VisibleBalloonConst.CustomBalloonDialogVisible
                'Do Nothing
            Case Else
                ' Every other state, including the CustomAgent kinds and the message, input, tip
                ' and suggest balloons, repositions its form next to the character and activates
                ' it.
                mfrmBalloon.MoveToAgent()
                mfrmBalloon.Activate()
        End Select
    End Sub

    Public Sub HideBalloonToMove() Implements IBalloonCOMIncoming.HideBalloonToMove
        'Hide the balloon to allow the moving of the character.
        Select Case miVisibleBalloon
            ' Notification and custom balloons are not tied to the character, so they are never
            ' moved or hidden by these two methods.
            Case VisibleBalloonConst.NoneVisible
                'Do Nothing.
            Case VisibleBalloonConst.NotiBalloonVisible, _
             VisibleBalloonConst.NotiBalloonDialogVisible, _
             VisibleBalloonConst.CustomBalloonVisible, _
             VisibleBalloonConst.CustomBalloonDialogVisible
                'Do Nothing
            Case Else
                ' Moving the form to minus its own size puts it wholly above and left of the
                ' screen origin: a 250x120 form goes to (-250, -120). It stays open, and
                ' MoveBalloonToCharacter brings it back.
                mfrmBalloon.Location = New Point(-mfrmBalloon.Width, -mfrmBalloon.Height)
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Moves the form off screen and marks nothing as visible without closing the form, so a later
    ''' Show call finds state 0, skips its Close and simply replaces mfrmBalloon. mfrmBalloon must
    ''' not be Nothing here.
    ''' </summary>
    Friend Sub HideVirtual()
        'Simulate a close of the balloon.
        mfrmBalloon.Location = New Point(-mfrmBalloon.Width, -mfrmBalloon.Height)
        miVisibleBalloon = VisibleBalloonConst.NoneVisible
    End Sub

#Region "Public Methods - Custom Forms"

    Public Sub SetRequestComplete(ByVal Request As Object) Implements IBalloonCOMIncoming.SetRequestComplete
        ' Only the exact request object stored in moRequestSpeak counts; any other completed
        ' request is ignored.
        If moRequestSpeak Is Request Then
            ' In a single-line If, both statements after Then depend on the test, so the state is
            ' cleared only when a TipBalloon was actually closed; other balloon kinds stay up.
            If miVisibleBalloon = VisibleBalloonConst.TipBalloonVisible Then mfrmBalloon.Close() : miVisibleBalloon = VisibleBalloonConst.NoneVisible
            moRequestSpeak = Nothing
        End If
    End Sub
#End Region


#Region "Public Event Raisers"
    Friend Sub RaiseFrmBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
        ' The UnmanagedCode assertion stops permission checks for unmanaged code at this frame
        ' while the event handlers run, so handlers reached through COM are not blocked by callers
        ' that lack that permission.
        Dim oDummyPS As New SecurityPermission(SecurityPermissionFlag.UnmanagedCode)
        oDummyPS.Assert()
        RaiseEvent OnFrmBlnButtonClick(ID, Index, TextBoxText)
        ' RevertAssert removes the assertion right after the handlers return, so it covers only
        ' the RaiseEvent.
        SecurityPermission.RevertAssert()
    End Sub

    Friend Sub RaiseFrmBlnOptButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
        ' Same assert, raise and revert pattern as RaiseFrmBlnButtonClick.
        Dim oDummyPS As New SecurityPermission(SecurityPermissionFlag.UnmanagedCode)
        oDummyPS.Assert()
        RaiseEvent OnFrmBlnOptButtonClick(ID, Index, TextBoxText)
        SecurityPermission.RevertAssert()
    End Sub

    Friend Sub RaiseNotiBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
        ' The notification events get the same assertion around their handlers.
        Dim oDummyPS As New SecurityPermission(SecurityPermissionFlag.UnmanagedCode)
        oDummyPS.Assert()
        RaiseEvent OnNotiBlnButtonClick(ID, Index, TextBoxText)
        SecurityPermission.RevertAssert()
    End Sub

    Friend Sub RaiseNotiBlnOptButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
        Dim oDummyPS As New SecurityPermission(SecurityPermissionFlag.UnmanagedCode)
        oDummyPS.Assert()
        RaiseEvent OnNotiBlnOptButtonClick(ID, Index, TextBoxText)
        SecurityPermission.RevertAssert()
    End Sub

    Friend Sub RaiseSuggestClick(ByVal IDSuggest As Integer)
        ' Same pattern, for the suggestion click.
        Dim oDummyPS As New SecurityPermission(SecurityPermissionFlag.UnmanagedCode)
        oDummyPS.Assert()
        RaiseEvent OnSuggestClick(IDSuggest)
        SecurityPermission.RevertAssert()
    End Sub

    Friend Sub RaiseOnTipClose(ByVal IDTip As Integer, ByVal CheckBoxChecked As Boolean)
        ' Same pattern; the tip's ID and check box state are passed to the handlers unchanged.
        Dim oDummyPS As New SecurityPermission(SecurityPermissionFlag.UnmanagedCode)
        oDummyPS.Assert()
        RaiseEvent OnTipClose(IDTip, CheckBoxChecked)
        SecurityPermission.RevertAssert()
    End Sub

    Friend Sub RaiseFrmBlnTextBoxKeyPress(ByVal ID As Integer, ByVal KeyChar As String)
        Dim oDummyPS As New SecurityPermission(SecurityPermissionFlag.UnmanagedCode)
        oDummyPS.Assert()
        RaiseEvent OnFrmBlnTextBoxKeyPress(ID, KeyChar)
        SecurityPermission.RevertAssert()
    End Sub

#End Region


    Private Sub CheckLayeredWindows()
        ' GetVersionPresent returns Nothing when the system has no layered windows, which sets the
        ' shared flag to False.
        Dim ver As Version = System.Windows.Forms.OSFeature.Feature.GetVersionPresent(OSFeature.LayeredWindows)
        gbLayeredWin = Not (ver Is Nothing)
    End Sub

#Region "Functions for create dinamically the color scheme"
    ''' <summary>
    ''' Each FromURL method passes its own field ByRef, so SetImageFromURL replaces that field
    ''' directly.
    ''' </summary>
    Public Sub ButtonImageFromURL(ByVal URL As String) Implements IBalloonCOMIncoming.ButtonImageFromURL
        Call SetImageFromURL(objButtonImage, URL)
    End Sub

    Public Sub OptButtonImageFromURL(ByVal URL As String) Implements IBalloonCOMIncoming.OptButtonImageFromURL
        Call SetImageFromURL(objOptButtonImage, URL)
    End Sub

    Public Sub CloseButtonImageFromURL(ByVal URL As String) Implements IBalloonCOMIncoming.CloseButtonImageFromURL
        Call SetImageFromURL(objCloseButtonImage, URL)
    End Sub

    Public Sub BackgroundImageFromURL(ByVal URL As String) Implements IBalloonCOMIncoming.BackgroundImageFromURL
        ' The background field is an Image, while the helper takes a Bitmap ByRef, so the value is
        ' converted on the way in and back out.
        Call SetImageFromURL(objBackGroundImage, URL)
    End Sub

    Public Sub CustomIconFromURL(ByVal URL As String) Implements IBalloonCOMIncoming.CustomIconFromURL
        Call SetImageFromURL(objCustomIcon, URL)
    End Sub

    Public Sub CustomSysIconsFromURL(ByVal URL As String) Implements IBalloonCOMIncoming.CustomSysIconsFromURL
        Call SetImageFromURL(objCustomSysIcon, URL)
    End Sub

    Public Sub SuggestImageFromURL(ByVal URL As String) Implements IBalloonCOMIncoming.SuggestImageFromURL
        Call SetImageFromURL(objSuggestImage, URL)
    End Sub

    Public Sub TransparencyKeyPaletteFromURL(ByVal URL As String) Implements IBalloonCOMIncoming.TransparencyKeyPaletteFromURL
        Try
            ' A Nothing URL leaves the current palette and colour key untouched.
            If URL Is Nothing Then Exit Sub

            'Create the new item using the httprequest
            Dim request As System.Net.WebRequest
            request = System.Net.WebRequest.Create(URL)

            ' The bitmap reads its stream for as long as it lives, so it gets a copy that stays open.
            Dim ms As New IO.MemoryStream
            ' The response is disposed as soon as its bytes are copied, because the Bitmap reads
            ' only from the MemoryStream.
            Using httpresponse As System.Net.WebResponse = request.GetResponse()
                httpresponse.GetResponseStream().CopyTo(ms)
            End Using
            ' Assigning through the property, not the field, rebuilds the colour key from the new
            ' palette's corner pixel.
            TransparencyKeyPalette = New Bitmap(ms)

        Catch
            ' Any failure, such as a bad URL, a network error or data that is not an image, clears
            ' the palette and so the colour key too.
            TransparencyKeyPalette = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing URL leaves the field as it was; any failure sets it to Nothing instead of keeping
    ''' the old image.
    ''' </summary>
    Private Sub SetImageFromURL(ByRef bitmapVariable As Bitmap, ByVal URL As String)
        Try
            If URL Is Nothing Then Exit Sub

            'Create the new item using the httprequest
            Dim request As System.Net.WebRequest
            request = System.Net.WebRequest.Create(URL)

            ' The bitmap reads its stream for as long as it lives, so it gets a copy that stays open.
            Dim ms As New IO.MemoryStream
            Using httpresponse As System.Net.WebResponse = request.GetResponse()
                httpresponse.GetResponseStream().CopyTo(ms)
            End Using
            ' The MemoryStream is not closed afterwards, because the bitmap keeps reading from it.
            bitmapVariable = New Bitmap(ms)

        Catch
            ' On failure the field becomes Nothing, so the image is dropped, not kept from before.
            bitmapVariable = Nothing
        End Try
    End Sub
    '------------------------------------


    Public Sub SetSkinFromURL(ByVal URL As String) Implements IBalloonCOMIncoming.SetSkinFromURL
        ' The response, the reader and the memory stream are declared outside the Try so the
        ' Finally block can close whichever were created.
        Dim r As System.Resources.ResourceReader = Nothing
        Dim strFile As String
        Dim strAll() As String
        Dim sz As Single
        Dim httpresponse As System.Net.WebResponse = Nothing

        'Read the stream from a URL into a MemoryStream.
        Dim ms As New IO.MemoryStream

        Try
            'Create the new item using the httprequest
            Dim request As System.Net.WebRequest
            ' Unlike the image loaders, a Nothing URL is not checked here; WebRequest.Create
            ' throws, and the failure comes back as a BalloonDialogException.
            request = System.Net.WebRequest.Create(URL)

            'Get the response strem
            httpresponse = request.GetResponse

            'Get a stream to access the file
            Dim httpstream As System.IO.Stream = httpresponse.GetResponseStream()

            'Read the stream (file) in to a buffer and save them chunk by chunk
            Dim bytebuff(256) As Byte 'Holds the chunk of data
            Dim intBytes As Integer = 0 'Holds the value from Read (bytes read)

            ' bytebuff(256) holds 257 bytes, so each Read returns at most 257; a 1000-byte skin
            ' could arrive as 257, 257, 257 and 229, and then a 0 ends the loop.
            intBytes = httpstream.Read(bytebuff, 0, bytebuff.Length) 'Returns the number of bytes read, and fills the buffer with the first bytes

            ' Read returns 0 only at the end of the stream, so a short read in the middle does not
            ' stop the copy.
            Do While intBytes > 0
                ms.Write(bytebuff, 0, intBytes)
                intBytes = httpstream.Read(bytebuff, 0, bytebuff.Length)
            Loop
            ' The whole skin is now in memory, so the network stream can be closed before the
            ' resources are parsed.
            httpstream.Close()

            'Seek to the begining of the stream
            ms.Position = 0

            'Create a new resource reader with the skin, once its records are known to be safe to read
            CheckSkin(ms.ToArray())
            ' The reader parses ms from its current Position, which was reset to 0 above; ToArray
            ' copies the whole buffer whatever the position.
            r = New System.Resources.ResourceReader(ms)

            Dim dict As DictionaryEntry
            Dim key As Object
            ' Entries are applied in the order the reader returns them, one field at a time.
            For Each dict In r
                key = dict.Key
                ' key is an Object, so = is a late-bound string comparison; keys that match none
                ' of the names are skipped without error.
                If key = "DrawFocus" Then
                    bDrawFocus = dict.Value
                ElseIf key = "FocusOBtnFrameStyle" Then
                    ' Enum and Boolean fields take dict.Value through implicit conversion, so an
                    ' entry of the wrong type throws and ends the load.
                    intFocusOBtnFrameStyle = dict.Value
                ElseIf key = "BackGroundStyle" Then
                    iBackGroundStyle = dict.Value
                ElseIf key = "IconType" Then
                    intIconType = dict.Value
                ElseIf key = "IconSize" Then
                    intIconSize = dict.Value
                ElseIf key = "FontSize" Then
                    ' The size is only remembered here; it takes effect when the Font entry is
                    ' met, so FontSize must come before Font in the resource, or the font is built
                    ' with size 0.
                    sz = dict.Value
                ElseIf key = "Font" Then
                    strFile = dict.Value
                    strAll = Split(strFile, ";")
                    ' The value has the form name;x;style: field 0 is the face name, field 2 is
                    ' the integer FontStyle, and field 1 is not read. For example,
                    ' "Verdana;8.25;1" with FontSize 9 gives 9-point bold Verdana.
                    objFont = New Font(strAll(0), sz, CInt(strAll(2)), GraphicsUnit.Point, 0)
                ElseIf key = "BackColor" Then
                    ' Each colour is a packed ARGB integer: -16777216 (&HFF000000) gives opaque
                    ' black, while a value whose top byte is 0 gives a fully transparent colour.
                    objBackColor = System.Drawing.Color.FromArgb(CInt(dict.Value))
                ElseIf key = "BorderColor" Then
                    objBorderColor = System.Drawing.Color.FromArgb(CInt(dict.Value))
                ElseIf key = "ForeColor" Then
                    objForeColor = System.Drawing.Color.FromArgb(CInt(dict.Value))
                ElseIf key = "LineColor" Then
                    objLineColor = System.Drawing.Color.FromArgb(CInt(dict.Value))
                ElseIf key = "TextBoxColor" Then
                    objTextBoxColor = System.Drawing.Color.FromArgb(CInt(dict.Value))
                ElseIf key = "FocusFrameColor" Then
                    objFocusFrameColor = System.Drawing.Color.FromArgb(CInt(dict.Value))
                ElseIf key = "BackGroundImage" Then
                    ' The background accepts any Image, while the other image keys must hold a
                    ' Bitmap for their casts to succeed.
                    objBackGroundImage = CType(dict.Value, System.Drawing.Image)
                ElseIf key = "ButtonImage" Then
                    objButtonImage = CType(dict.Value, System.Drawing.Bitmap)
                ElseIf key = "OptButtonImage" Then
                    objOptButtonImage = CType(dict.Value, System.Drawing.Bitmap)
                ElseIf key = "CloseBtnImage" Then
                    objCloseButtonImage = CType(dict.Value, System.Drawing.Bitmap)
                ElseIf key = "CustomSysIcons" Then
                    objCustomSysIcon = CType(dict.Value, System.Drawing.Bitmap)
                ElseIf key = "SuggestImage" Then
                    objSuggestImage = CType(dict.Value, System.Drawing.Bitmap)
                ElseIf key = "TranspPalette" Then
                    ' Assigned through the property so that mimageAttr's colour key follows the
                    ' new palette.
                    TransparencyKeyPalette = CType(dict.Value, System.Drawing.Bitmap)
                End If
            Next
        Catch exc As Exception
            ' Entries applied before the failure stay in effect; the others keep their earlier
            ' values.
            Throw New BalloonDialogException(exc.Message, exc.InnerException)
        Finally
            ' The response, the reader and the memory stream are closed whether or not the skin
            ' loaded; ms is never Nothing at this point.
            If Not (httpresponse Is Nothing) Then
                httpresponse.Close()
            End If
            If Not (r Is Nothing) Then
                r.Close()
            End If
            If Not (ms Is Nothing) Then
                ms.Close()
            End If
        End Try
    End Sub

#End Region
End Class
