''' <summary>
''' Declares the calls a client makes to drive balloon windows: separate show, reset and hide
''' routines for a form balloon and a notification balloon, plus quick notifications, suggestions
''' and tips. Message and Input are the only functions, returning a button result and a string
''' respectively. The FromURL routines take a location string for images, icons, palettes and skins.
''' The properties cover colours, fonts, sounds, speech, layout and the character object the balloon
''' works with.
''' </summary>
Public Interface IBalloonCOMIncoming
    Sub ShowFormBalloonDialog()
    Sub ShowFormBalloon()
    Sub ShowNotificationBalloonDialog()
    Sub ShowNotificationBalloon()
    Sub ShowQuickNotification(ByVal text As String, ByVal caption As String, ByVal icon As Balloon.MessageBalloonIcon, ByVal x As Integer, ByVal y As Integer)
    ''' <summary>
    ''' Optional defaults declared here are inserted by the compiler at each call made through this
    ''' interface. When the caller omits IDSuggest or TimeOut, the implementation receives zero,
    ''' whatever defaults the class itself declares.
    ''' </summary>
    Sub Suggest(Optional ByVal IDSuggest As Integer = 0, Optional ByVal TimeOut As Integer = 0)
    Sub TipBalloon(ByVal Tip As String, Optional ByVal IDTip As Integer = 0, Optional ByVal Button As Boolean = False, Optional ByVal ChkBoxText As String = Nothing, Optional ByVal TimeOut As Integer = 0, Optional ByVal TipWidth As Integer = 0)
    Sub ResetProperties()
    Sub MoveBalloonToCharacter()
    Sub HideBalloonToMove()
    Sub ResetFormBalloon()
    Sub ResetNotificationBalloon()
    Sub HideBalloon()
    ''' <summary>
    ''' Request is typed As Object, so the compiler accepts any value and leaves all checking to the
    ''' implementation.
    ''' </summary>
    Sub SetRequestComplete(ByVal Request As Object)
    Sub ButtonImageFromURL(ByVal URL As String)
    Sub OptButtonImageFromURL(ByVal URL As String)
    Sub CloseButtonImageFromURL(ByVal URL As String)
    Sub BackgroundImageFromURL(ByVal URL As String)
    Sub CustomIconFromURL(ByVal URL As String)
    Sub CustomSysIconsFromURL(ByVal URL As String)
    Sub SuggestImageFromURL(ByVal URL As String)
    Sub TransparencyKeyPaletteFromURL(ByVal URL As String)
    Sub SetSkinFromURL(ByVal URL As String)

    ''' <summary>
    ''' Omitted arguments arrive as a single OK button, no icon and the first button as default; the
    ''' chosen button comes back as a MessageBalloonResult.
    ''' </summary>
    Function Message(ByVal text As String, Optional ByVal caption As String = Nothing, Optional ByVal buttons As Balloon.MessageBalloonButtons = Balloon.MessageBalloonButtons.OK, Optional ByVal icon As Balloon.MessageBalloonIcon = Balloon.MessageBalloonIcon.None, Optional ByVal defaultButton As Balloon.MessageBalloonDefaultButton = Balloon.MessageBalloonDefaultButton.Button1) As Balloon.MessageBalloonResult
    Function Input(ByVal text As String, Optional ByVal caption As String = Nothing, Optional ByVal defaultresponse As String = Nothing) As String

    Property FormBalloon As FormBalloon
    Property NotificationBalloon As NotificationBalloon
    Property CharPitch As Integer
    Property CharSpeed As Integer
    Property IconNoneSound As Balloon.IconSoundsConst
    Property IconStopSound As Balloon.IconSoundsConst
    Property IconQuestionSound As Balloon.IconSoundsConst
    Property IconExclamationSound As Balloon.IconSoundsConst
    Property IconInformationSound As Balloon.IconSoundsConst
    Property IconCustomSound As Balloon.IconCustomSoundsConst
    Property NotificationSound As Balloon.NotificationSoundsConst
    Property CustomSoundFile As String
    Property TextToSpeak As String
    Property BackGroundStyle As Balloon.BackGroundStyleConst
    Property ShowEffect As Balloon.ShowEffectsConst
    Property NotiOrientation As Balloon.NotiOrientationConst
    Property ArrowStyle As Balloon.ArrowStyleConst
    Property FocusOBtnFrameStyle As Balloon.FocusOBtnFrameStyleConst
    Property AgentObjectType As Balloon.AgentObjectTypeConst
    Property BalloonDistanceX As Integer
    Property BalloonDistanceY As Integer
    Property IconType As Balloon.IconTypeConst
    Property IconSize As Balloon.IconSizeConst
    Property BalloonWidth As Integer
    Property BackColor As System.Drawing.Color
    Property Font As System.Drawing.Font
    Property ForeColor As System.Drawing.Color
    Property BorderColor As System.Drawing.Color
    Property LineColor As System.Drawing.Color
    Property TextBoxColor As System.Drawing.Color
    Property FocusFrameColor As System.Drawing.Color
    Property UserMove As Boolean
    Property DrawFocus As Boolean
    Property ButtonsCaptions As String
    Property LinkCursor As System.Windows.Forms.Cursor
    Property Opacity As Single
    Property StopAniOnClose As Boolean
    ''' <summary>
    ''' Typed As Object, so the compiler accepts any value here and checks no members used on it.
    ''' </summary>
    Property CharacterObject As Object

End Interface
