''' <summary>
''' This interface carries no Guid or InterfaceType attribute. Any interface id COM sees for it is
''' generated from its name and members, so adding, removing or changing a member changes that id.
''' </summary>
Public Interface IBalloonCOMIncoming
    ''' <summary>
    ''' The Form Balloon, introduced in version 4.
    ''' This version of Balloons uses this same interface but all the
    ''' code is completely new and very different.
    ''' </summary>
    ''' <remarks>This is now the default balloon.</remarks>
    Property FormBalloon() As FormBalloon
    ''' <summary>
    ''' The classic, built-in notification Balloon.
    ''' </summary>
    ''' <remarks>This balloon is still very powerful and useful, but
    ''' it's quite old right now.</remarks>
    Property NotificationBalloon() As NotificationBalloon
    ''' <summary>
    ''' The character's text speed. Smaller numbers means faster speed.
    ''' </summary>
    ''' <remarks>Set it to 0 for showing the text totally.</remarks>
    Property CharPitch() As Integer
    ''' <summary>
    ''' The character speaking mode. Values above 10 are ignored.
    ''' </summary>
    ''' <remarks>Not currently implemented but can be set by the developer.</remarks>
    Property CharSpeed() As Integer
    ''' <summary>
    ''' Each icon type has its own sound setting. IconCustomSound is typed by IconCustomSoundsConst
    ''' rather than IconSoundsConst, so its choices come from a separate list.
    ''' </summary>
    Property IconNoneSound() As Balloon.IconSoundsConst
    Property IconStopSound() As Balloon.IconSoundsConst
    Property IconQuestionSound() As Balloon.IconSoundsConst
    Property IconExclamationSound() As Balloon.IconSoundsConst
    Property IconInformationSound() As Balloon.IconSoundsConst
    Property IconCustomSound() As Balloon.IconCustomSoundsConst
    Property NotificationSound() As Balloon.NotificationSoundsConst
    Property CustomSoundFile() As String
    ''' <summary>
    ''' A string containing the text that will be spoken by the text-to-speech synthesis engine.
    ''' </summary>
    ''' <remarks>This sentence will be read by the Text-to-speech engine.</remarks>
    Property TextToSpeak() As String
    Property BackGroundStyle() As Balloon.BackGroundStyleConst
    Property SkinFile() As String
    Property ShowEffect() As Balloon.ShowEffectsConst
    Property NotiOrientation() As Balloon.NotiOrientationConst
    Property ArrowStyle() As Balloon.ArrowStyleConst
    Property FocusOBtnFrameStyle() As Balloon.FocusOBtnFrameStyleConst
    Property AgentObjectType() As Balloon.AgentObjectTypeConst
    ''' <summary>
    ''' Horizontal Distance of the Balloon from the Character
    ''' </summary>
    Property BalloonDistanceX() As Integer
    ''' <summary>
    ''' Vertical Distance of the Balloon from the Character
    ''' </summary>
    Property BalloonDistanceY() As Integer
    ''' <summary>
    ''' In-built icon can be any of those shipped with the UI. Custom icons may be recycled from it.
    ''' </summary>
    Property IconType() As Balloon.IconTypeConst
    Property IconSize() As Balloon.IconSizeConst

    ''' <summary>
    ''' The Balloon Width in pixels. The Minimum is 100 pixels.
    ''' </summary>
    Property BalloonWidth() As Integer
    ''' <summary>
    ''' The Balloon's BackColor.
    ''' </summary>
    Property BackColor() As System.Drawing.Color
    ''' <summary>
    ''' The Balloon's Font.
    ''' </summary>
    Property Font() As System.Drawing.Font
    ''' <summary>
    ''' The Balloon's font and link color.
    ''' </summary>
    Property ForeColor() As System.Drawing.Color

    ''' <summary>
    ''' The image to be put in the background of a skinless balloon.
    ''' </summary>
    Property BackgroundImage() As System.Drawing.Image
    ''' <summary>
    ''' The border of the Balloon.
    ''' </summary>
    Property BorderColor() As System.Drawing.Color
    ''' <summary>
    ''' The line color of the balloon.
    ''' </summary>
    Property LineColor() As System.Drawing.Color
    ''' <summary>
    ''' The TextBox's color.
    ''' </summary>
    Property TextBoxColor() As System.Drawing.Color

    ''' <summary>
    ''' The focus frame color of the balloon.
    ''' </summary>
    ''' <remarks>Setting this color closer to the character's first feature's color makes 
    ''' the focus frame disappear</remarks>
    Property FocusFrameColor() As System.Drawing.Color
    ''' <summary>
    ''' True to allow the balloon to be moved by the user.
    ''' False to disallow it.
    ''' </summary>
    Property UserMove() As Boolean
    ''' <summary>
    ''' The image for all of the buttons. If the width is less than 101,
    ''' the image will be stretched.
    ''' </summary>
    Property ButtonImage() As System.Drawing.Bitmap
    Property OptButtonImage() As System.Drawing.Bitmap
    Property CloseButtonImage() As System.Drawing.Bitmap
    Property SuggestImage() As System.Drawing.Bitmap
    ''' <summary>
    ''' The custom icon to appear when you use the custom icon.
    ''' </summary>
    Property CustomIcon() As System.Drawing.Bitmap
    ''' <summary>
    ''' The custom system icons to appear when you use the custom icon type.
    ''' </summary>
    ''' <remarks>The custom icons bitmap must be made from all icons that need to be used.
    ''' This is so because it sends the information of which image must be set to what icon.
    ''' Invalid images are replaced with informational icon image.</remarks>
    Property CustomSysIcons() As System.Drawing.Bitmap
    ''' <summary>
    ''' True to allow the balloon to draw a focus frame.
    ''' </summary>
    Property DrawFocus() As Boolean
    ''' <summary>
    ''' Button Captions. Pipes are for separating, you can dynamically add many buttons.
    ''' </summary>
    Property ButtonsCaptions() As String

    ''' <summary>
    ''' The link cursor.
    ''' </summary>
    Property LinkCursor() As System.Windows.Forms.Cursor

    ''' <summary>
    ''' The Balloon's opacity. Does the same that transparency but without causing flickering.
    ''' </summary>
    Property Opacity() As Single
    ''' <summary>
    ''' When True automatically stops the current animation (and forces the idle animation) when the balloon was closed.
    ''' Can be usefull in Microsoft Agent animations to switch from a animation to the character's idle animation.
    ''' </summary>
    Property StopAniOnClose() As Boolean
    ''' <summary>
    ''' Transparency key palette. Must be a 1x1 bitmap.
    ''' The bitmap's color is used to create transparent holes in the balloon
    ''' to allow its transparency, or make it look transparent. 
    ''' </summary>
    Property TransparencyKeyPalette() As System.Drawing.Bitmap

    ''' <summary>
    ''' This property allows one to access the character's methods and properties within a character.
    ''' Set Value when instantiating a CharacterBalloon.
    ''' </summary>
    Property CharacterObject() As Object

    ''' <summary>
    ''' Shows the Form Balloon.
    ''' </summary>
    ''' <remarks>Properties must be set by setting the Balloon's properties before this.</remarks>
    Sub ShowFormBalloonDialog()
    ''' <summary>
    ''' Shows the Form Balloon without changing focus to the balloon (until clicked).
    ''' </summary>
    ''' <remarks>Properties must be set by setting the Balloon's properties before this.</remarks>
    Sub ShowFormBalloon()
    ''' <summary>
    ''' Like ShowFormBalloonDialog and ShowFormBalloon, these take no arguments. Everything the
    ''' balloon shows comes from properties set before the call.
    ''' </summary>
    Sub ShowNotificationBalloonDialog()
    Sub ShowNotificationBalloon()
    ''' <summary>
    ''' Displays rapidly a notification; it doesn't make available the options found in Message (parameters, buttons, events, etc).
    ''' </summary>
    ''' <param name="text">The text to be displayed</param>
    ''' <param name="caption">The balloon's caption</param>
    ''' <param name="icon">The icon</param>
    ''' <param name="x">X position (This is the offset from the top-left corner of the usable screen)</param>
    ''' <param name="y">Y position (This is the offset from the top-left corner of the usable screen)</param>
    Sub ShowQuickNotification(ByVal text As String, Optional ByVal caption As String = Nothing, Optional ByVal icon As Balloon.MessageBalloonIcon = 0, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0)
    ''' <summary>
    ''' Suggest, a cool feature too-exclusive of Balloons!!!
    ''' </summary>
    ''' <param name="IDSuggest">ID of the Suggestion (For handling events)</param>
    ''' <param name="TimeOut">The Timeout of the Suggestion</param>
    ''' <remarks>Suggest component must be shown for this to work.</remarks>
    Sub Suggest(ByVal IDSuggest As Integer, ByVal TimeOut As Integer)
    ''' <summary>
    ''' OnTipClose reports only an IDTip and whether the check box was checked. Distinct IDTip
    ''' values are what let a handler tell tips apart. Omitting TipWidth passes 0, the balloon's width.
    ''' </summary>
    Sub TipBalloon(ByVal Tip As String, Optional ByVal IDTip As Integer = 0, Optional ByVal Button As Boolean = False, _
    Optional ByVal ChkBoxText As String = Nothing, Optional ByVal TimeOut As Integer = -1, Optional ByVal TipWidth As Integer = 0)
    Sub ResetProperties()
    Sub MoveBalloonToCharacter()
    Sub HideBalloonToMove()
    Sub ResetFormBalloon()
    Sub ResetNotificationBalloon()
    Sub HideBalloon()
    ''' <summary>
    ''' Nothing for an enum parameter is that enum's zero value. Omitting buttons, icon or
    ''' defaultButton therefore passes the member equal to 0, the same default ShowQuickNotification
    ''' gives its icon with an explicit 0.
    ''' </summary>
    Function Message(ByVal text As String, ByVal caption As String, Optional ByVal buttons As Balloon.MessageBalloonButtons = Nothing, _
    Optional ByVal icon As Balloon.MessageBalloonIcon = Nothing, Optional ByVal defaultButton As Balloon.MessageBalloonDefaultButton = Nothing) As Balloon.MessageBalloonResult
    Function Input(ByVal text As String, ByVal caption As String, Optional ByVal defaultresponse As String = "") As String
End Interface
