' Demonstrates the BlnDialog7 balloon component next to an Agent character on a Windows Form. On
' load, ShowMSAgent creates the Agent control, loads a character, places it at the form's
' lower-right corner and gives it to Balloon1. Agent drag and activation events then hide the
' balloon and bring it back beside the character. Each ButtonN handler sets properties on Balloon1
' or on its FormBalloon or NotificationBalloon, shows one kind of balloon, and many then set the
' changed properties back. The IDs given to TipBalloon, Suggest and FormBalloon.ID come back in
' the Balloon1 event handlers, which start further balloons or character animations.
Option Explicit On 

Imports System.Windows.Forms
Imports BlnDialog7
Imports BlnDialog7.Balloon
Imports AgentObjects.IAgentCtlCharacterEx
Imports AgentObjects.IAgentCtlEx

Public Class Form1

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' Scratch text shared by the handlers. Each handler assigns it before calling Balloon1, so no
	''' value carries meaning from one click to the next.
	''' </summary>
	Private msText As String
	''' <summary>
	''' Caption scratch value, also shared. Handlers that show no caption leave the previous
	''' handler's value in place but do not pass it on.
	''' </summary>
	Private msCaption As String

	''' <summary>
	''' Declared WithEvents so the Handles AgentCtl.* clauses below connect once ShowMSAgent assigns
	''' the object. Agent events cannot reach these handlers before Form1_Load runs.
	''' </summary>
	Private WithEvents AgentCtl As AgentObjects.Agent

	Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		ShowMSAgent()
	End Sub

	''' <summary>
	''' Re-activates the character each time the form gains focus. Activate relies on character
	''' having been set in ShowMSAgent.
	''' </summary>
	Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		character.Activate()
	End Sub

#Region " Character events "
	''' <summary>
	''' Hides the balloon while the user drags the character, so it is not left floating where the
	''' character used to be. DragComplete moves it back.
	''' </summary>
	Private Sub AgentCtl_DragStart(ByVal CharacterID As String, ByVal Button As Short, ByVal Shift As Short, ByVal x As Short, ByVal y As Short) Handles AgentCtl.DragStart
		Balloon1.HideBalloonToMove()
	End Sub

	''' <summary>
	''' Clamps the dropped character inside the primary screen's bounds, then brings the balloon
	''' back beside it. For example, on a 1024-pixel-wide screen a 128-pixel-wide character dropped
	''' at Left 950 ends at 1078, which is over 1024, so Left becomes 896. Other monitors are not
	''' considered.
	''' </summary>
	Private Sub AgentCtl_DragComplete(ByVal CharacterID As String, ByVal Button As Short, ByVal Shift As Short, ByVal x As Short, ByVal y As Short) Handles AgentCtl.DragComplete
		If character.Left < 0 Then
			character.Left = 0
		ElseIf character.Left + character.Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width Then
			character.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - character.Width
		End If
		If character.Top < 0 Then
			character.Top = 0
		ElseIf character.Top + character.Height > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
			character.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - character.Height
		End If
		' Runs after the clamping, so the balloon is placed against the corrected position and not
		' the raw drop point.
		Balloon1.MoveBalloonToCharacter()
	End Sub

	''' <summary>
	''' Keeps the balloon in step with whether this client is the active Agent client. It hides when
	''' another client takes over and returns beside the character when this one becomes active
	''' again.
	''' </summary>
	Private Sub AgentCtl_ActiveClientChange(ByVal CharacterID As String, ByVal Active As Boolean) Handles AgentCtl.ActiveClientChange
		If Active = False Then
			Balloon1.HideBalloonToMove()
		Else
			Balloon1.MoveBalloonToCharacter()
		End If
	End Sub

	''' <summary>
	''' Passes every completed Agent request to the balloon without filtering by character or
	''' request type.
	''' </summary>
	Private Sub AgentCtl_RequestComplete(ByVal Request As Object) Handles AgentCtl.RequestComplete
		Balloon1.SetRequestComplete(Request)
	End Sub

	''' <summary>
	''' Connects to Agent and loads the character from its .acs file. If any step in the first Try
	''' fails, it loads by the ID "CharacterID" instead. Any exception in the second block is
	''' swallowed silently, and the remaining steps of that block are skipped. For example, if
	''' MoveTo throws, Balloon1.CharacterObject is never set and the character is not shown.
	''' </summary>
	Private Sub ShowMSAgent()
		Try
			AgentCtl = New AgentObjects.Agent
			AgentCtl.Connected = True
			AgentCtl.Characters.Load("Genie", "Genie.acs")
			character = AgentCtl.Characters.Character("Genie")
		Catch
			AgentCtl.Characters.Load("CharacterID")
			character = AgentCtl.Characters.Character("CharacterID")
		End Try
		Try
			' Aligns the character's right edge with the form's right edge and its bottom 15
			' pixels above the form's bottom. With form Left 100 and Width 600 and a character 128
			' wide, x is 100 + 600 - 128 = 572.
			character.MoveTo(Left + Width - character.Width, Top + Height - character.Height - 15)
			' Attaches the character before Show so that later balloon calls position themselves
			' against it.
			Balloon1.CharacterObject = character
			character.Show()
			character.TTSModeID = "{CA141FD0-AC7F-11D1-97A3-006008273000}"
		Catch
		End Try
	End Sub
#End Region

	''' <summary>
	''' IDTip is the ID given to TipBalloon. ID 3 comes from Button15, and only a checked box
	''' disables that button for the rest of the session. ID 4 comes from Button19; closing that tip
	''' starts a suggestion with ID 0, which OnSuggestClick does not handle. Other IDs are ignored.
	''' </summary>
	Private Sub Balloon1_OnTipClose(ByVal IDTip As Integer, ByVal CheckBoxChecked As Boolean) Handles Balloon1.OnTipClose
		Select Case IDTip
			Case 3
				If CheckBoxChecked = True Then
					Button15.Enabled = False
				End If
			Case 4
				Balloon1.SuggestImage = CType(PictureBox8.Image, Bitmap)
				character.Play("GestureUp")
				Balloon1.Suggest(0, 8000)
				Balloon1.ResetProperties()
		End Select
	End Sub

	''' <summary>
	''' Handles the suggestion chain. Button16's Suggest(1) opens an explanatory tip. Button17's
	''' Suggest(2) leads to Suggest(3) with a custom image, and clicking that one opens a tip with
	''' ID 5, which OnTipClose does not handle.
	''' </summary>
	Private Sub Balloon1_OnSuggestClick(ByVal IDSuggest As Integer) Handles Balloon1.OnSuggestClick
		Select Case IDSuggest
			Case 1
				msText = "You can combine the Suggest method with TipBalloon. To make this, you must put the TipBalloon in the OnSuggestClick event."
				Balloon1.TipBalloon(msText, 0, True, "", 10000)
			Case 2
				Balloon1.SuggestImage = CType(PictureBox7.Image, Bitmap)
				Balloon1.BalloonDistanceY = -23 'move the balloon near to the character, to see the custom image.
				Balloon1.Suggest(3, 4000)
				character.Play("Blink")
				' Runs straight after Suggest returns, so the negative BalloonDistanceY set above
				' is not left on later balloons.
				Balloon1.ResetProperties()
			Case 3
				msText = "You can use custom pictures in the Suggest method."
				Balloon1.TipBalloon(msText, 5, False, "", 8000)
		End Select
	End Sub

	''' <summary>
	''' Only the dialog that Button34 tags with ID 1 animates the character on each key press.
	''' Repeated presses queue repeated Writing plays.
	''' </summary>
	Private Sub Balloon1_OnFrmBlnTextBoxKeyPress(ByVal ID As Integer, ByVal KeyChar As String) Handles Balloon1.OnFrmBlnTextBoxKeyPress
		If ID = 1 Then
			character.Play("Writing")
		End If
	End Sub

	''' <summary>
	''' Any button of the ID 1 dialog stops the Writing plays queued by key presses and returns the
	''' character to RestPose. StopAniOnClose is set to False first and is not set back here.
	''' </summary>
	Private Sub Balloon1_OnFrmBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String) Handles Balloon1.OnFrmBlnButtonClick
		If ID = 1 Then
			Balloon1.StopAniOnClose = False
			character.StopAll()
			character.Play("RestPose")
		End If
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		msText = "This is an example of a simple BalloonDialog for Microsoft Agent. The code is similar to the MessageBox function."
		Balloon1.Message(msText)
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		msText = "This is an example of a simple BalloonDialog with caption."
		msCaption = "This is a Balloon with Caption"
		Balloon1.Message(msText, msCaption)
	End Sub

	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		msText = "This is an example of a simple BalloonDialog with caption and icon."
		msCaption = "BalloonDialog example"
		Balloon1.Message(msText, msCaption, , MessageBalloonIcon.IcoInformation)
	End Sub

	''' <summary>
	''' Message returns the pressed button. Results other than Yes, No and Cancel fall through the
	''' Select without any message.
	''' </summary>
	Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
		Dim mnRtn As MessageBalloonResult

		msText = "This is an example of a BalloonDialog with a returned value."
		msCaption = "Do you like BalloonDialog?"

		mnRtn = Balloon1.Message(msText, msCaption, MessageBalloonButtons.YesNoCancel, MessageBalloonIcon.IcoQuestion)

		Select Case mnRtn
			Case MessageBalloonResult.Yes
				MsgBox("Thank you.")
			Case MessageBalloonResult.No
				MsgBox("You pressed No.")
			Case MessageBalloonResult.Cancel
				MsgBox("You pressed Cancel.")
		End Select
	End Sub

	Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
		Dim mnRtn As MessageBalloonResult

		msText = "You can change the caption of the buttons with the ButtonsCaptions property."
		msCaption = "BalloonDialog advantages"
		' ButtonsCaptions is seven captions split by semicolons, in the order
		' Ok;Cancel;Abort;Retry;Ignore;Yes;No, with & marking the access key. Here the OK button
		' reads "Of course", but Message still returns MessageBalloonResult.OK for it.
		Balloon1.ButtonsCaptions = "&Of course;&No way;&Abort;&Retry;&Ignore;&Yes;&No"

		mnRtn = Balloon1.Message(msText, msCaption, MessageBalloonButtons.OKCancel, MessageBalloonIcon.IcoInformation)
		' Sets the standard captions back right after Message returns, so only this balloon shows
		' the renamed buttons.
		Balloon1.ButtonsCaptions = "&Ok;&Cancel;&Abort;&Retry;&Ignore;&Yes;&No"

		Select Case mnRtn
			Case MessageBalloonResult.OK
				MsgBox("You pressed Of course.")
			Case MessageBalloonResult.Cancel
				MsgBox("You pressed No way.")
		End Select

	End Sub

	''' <summary>
	''' Applies custom colours, a button image and no focus frame to one message, then calls
	''' ResetProperties once the balloon returns.
	''' </summary>
	Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
		msText = "You can change the colors and the ButtonPicture properties."
		msText += vbCrLf + vbCrLf + "In this example, the buttons don't have the dotted frame."
		msCaption = "BalloonDialog advantages"

		Balloon1.BackColor = Color.FromArgb(178, 158, 130)
		Balloon1.ForeColor = Color.White
		Balloon1.LineColor = Color.FromArgb(143, 128, 96)
		Balloon1.BorderColor = Color.FromArgb(86, 66, 48)
		Balloon1.ButtonImage = CType(PictureBox1.Image, Bitmap)
		Balloon1.DrawFocus = False

		Balloon1.Message(msText, msCaption, MessageBalloonButtons.OKCancel, MessageBalloonIcon.IcoInformation)
		Balloon1.ResetProperties()
	End Sub

	Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
		msText = "Don't close this balloon and move the character. The balloon will hide and it will appear beside the character."
		msText += vbCrLf + vbCrLf + "You can see how it works in the '" + "Character events" + "' region code."
		msCaption = "Balloon movement"

		Balloon1.Message(msText, msCaption)
	End Sub

	''' <summary>
	''' Input returns an empty string both when the user cancels and when the text box is left
	''' empty, so this check cannot tell the two apart.
	''' </summary>
	Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
		Dim msUserInput As String

		msUserInput = Balloon1.Input("Please, enter your name in the TextBox.", "What is your name?", "[enter your name]")

		If msUserInput = "" Then
			'canceled or empty
		Else
			MsgBox("You wrote: " + msUserInput + ".")
		End If
	End Sub

	''' <summary>
	''' Builds a FormBalloon with two buttons, three options and a one-line text box, then shows it
	''' modally. OptionPressed of 0 is taken to mean no option was chosen, so ButtonPressed is
	''' reported instead. The text box contents are shown in either case.
	''' </summary>
	Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
		With Balloon1.FormBalloon
			.Buttons.Add("&Suggest")
			.Buttons.Add("&Cancel")
			.Icon = BlnDialog7.Balloon.MessageBalloonIcon.IcoInformation
			.Caption = "What can I do with BalloonDialog?"
			.Text = "Please, select one of the following options."
			.OptionButtons.Add("&Show a message in a balloon with common buttons.")
			.OptionButtons.Add("&Accept user inputs from the balloon.")
			.OptionButtons.Add("Allow the user to select &options from the balloon.")
			.TextBox = True
			.TextBoxText = ""
			.TextBoxLines = 1
			.Comment = "You can put a comment here."
			.SepLine = True
		End With
		Balloon1.ShowFormBalloonDialog()
		If Balloon1.FormBalloon.OptionPressed = 0 Then
			MsgBox("You pressed the button: " & CStr(Balloon1.FormBalloon.ButtonPressed))
		Else
			MsgBox("You pressed the option: " & CStr(Balloon1.FormBalloon.OptionPressed))
		End If
		MsgBox("Text: " + Balloon1.FormBalloon.TextBoxText)
	End Sub

	''' <summary>
	''' OptButtonImage is set on Balloon1 itself, outside the FormBalloon block, and ResetProperties
	''' runs after the dialog closes.
	''' </summary>
	Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
		Balloon1.OptButtonImage = CType(PictureBox2.Image, Bitmap)
		With Balloon1.FormBalloon
			.Buttons.Add("&Ok")
			.Buttons.Add("&Cancel")
			.Icon = BlnDialog7.Balloon.MessageBalloonIcon.None
			.Caption = "Title of FormBalloon"
			.Text = "This is the text of FormBalloon Text property. You can change the pictures of the OptionButton."
			.OptionButtons.Add("Option &1, this is the option number one of OptionButtons.")
			.OptionButtons.Add("Option &2, this is the option number two.")
			.OptionButtons.Add("Option &3, this is the option number three.")
			.TextBox = False
			.SepLine = True
		End With
		Balloon1.ShowFormBalloonDialog()
		Balloon1.ResetProperties()
	End Sub

	''' <summary>
	''' Combines custom button, option and icon images with custom colours. IcoCustom makes the
	''' dialog use the CustomIcon bitmap set above.
	''' </summary>
	Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
		Balloon1.ButtonImage = CType(PictureBox3.Image, Bitmap)
		Balloon1.OptButtonImage = CType(PictureBox4.Image, Bitmap)
		Balloon1.CustomIcon = CType(PictureBox5.Image, Bitmap)
		Balloon1.BackColor = Color.FromArgb(145, 145, 168)
		Balloon1.LineColor = Color.FromArgb(155, 155, 172)
		Balloon1.TextBoxColor = Color.FromArgb(207, 207, 224)
		Balloon1.FocusFrameColor = Color.FromArgb(207, 207, 224)
		With Balloon1.FormBalloon
			.Buttons.Add("&Ok")
			.Buttons.Add("&Cancel")
			.Icon = BlnDialog7.Balloon.MessageBalloonIcon.IcoCustom
			.Caption = "BalloonDialog."
			.Text = "Please, select one of the following options."
			.OptionButtons.Add("&Show a message in a balloon with common buttons.")
			.OptionButtons.Add("&Accept user inputs from the balloon.")
			.OptionButtons.Add("Allow to the user to select options from the balloon.")
			.TextBox = True
			.TextBoxLines = 3
			.TextBoxText = "Write you suggestion here. (Note that this TextBox has 3 lines)."
			.Comment = "You can put a comment here."
			.SepLine = True
		End With
		Balloon1.ShowFormBalloonDialog()
		Balloon1.ResetProperties()
	End Sub

	''' <summary>
	''' No Buttons are added, so the dialog offers only the three options. Caption and Comment are
	''' set to empty strings explicitly.
	''' </summary>
	Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
		With Balloon1.FormBalloon
			.Icon = BlnDialog7.Balloon.MessageBalloonIcon.None
			.Caption = ""
			.Text = "You can show only the options."
			.OptionButtons.Add("&Show a message in a balloon with common buttons.")
			.OptionButtons.Add("&Accept user inputs from the balloon.")
			.OptionButtons.Add("Allow to the user to select options from the balloon.")
			.TextBox = False
			.Comment = ""
			.SepLine = False
		End With
		Balloon1.ShowFormBalloonDialog()
	End Sub

	''' <summary>
	''' Selects all of TextBox1 and gives it focus before the tip appears. Because the tip does not
	''' take focus, the user can type over the selection while it is visible.
	''' </summary>
	Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
		TextBox1.SelectionStart = 0
		TextBox1.SelectionLength = TextBox1.Text.Length
		TextBox1.Focus()
		msText = "This is a TipBalloon. Note that the application doesn't lose the focus and the user can continue working. Click inside to close it."
		Balloon1.TipBalloon(msText, 1, 0)
	End Sub

	Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
		TextBox1.SelectionStart = 0
		TextBox1.SelectionLength = TextBox1.Text.Length
		TextBox1.Focus()
		msText = "This is a TipBalloon." + vbCrLf + "You can send the TimeOut argument, and the TipBalloon will be closed automatically. Or you can add a button to close the tip."
		' Tip ID 2 is not handled in OnTipClose. The 10000 passed here is the timeout in
		' milliseconds that the message text describes.
		Balloon1.TipBalloon(msText, 2, True, "", 10000)
	End Sub

	''' <summary>
	''' Uses tip ID 3 with checkbox text. OnTipClose reads CheckBoxChecked for this ID and can
	''' disable this very button.
	''' </summary>
	Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
		Dim msButtonText As String
		msText = "With TipBalloon method you can add a checkbox and check their value in the OnTipClose event."
		msButtonText = "Do not show this tip again."
		Balloon1.TipBalloon(msText, 3, True, msButtonText)
	End Sub

	Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
		Balloon1.Suggest(1)
	End Sub

	''' <summary>
	''' The image must be assigned before Suggest(2), which is the suggestion whose click
	''' OnSuggestClick case 2 handles.
	''' </summary>
	Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
		Balloon1.SuggestImage = CType(PictureBox6.Image, Bitmap)
		Balloon1.Suggest(2)
	End Sub

	''' <summary>
	''' Shows the same caption twice, first with the default distance and then with 30 pixels on
	''' both axes. It then sets both distances back to 0.
	''' </summary>
	Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
		msText = "With these two properties, you can modify the distance between the balloon and the character." + vbCrLf + "Click the button to see the changes."
		msCaption = "OffsetX and OffsetY properties"
		Balloon1.Message(msText, msCaption, MessageBalloonButtons.OK)
		Balloon1.BalloonDistanceX = 30
		Balloon1.BalloonDistanceY = 30
		msText = "The balloon is farther than before." + vbCrLf + "You can use positive values to move away it or negatives values to bring near it."
		Balloon1.Message(msText, msCaption, MessageBalloonButtons.OK)
		'reset:
		Balloon1.BalloonDistanceX = 0
		Balloon1.BalloonDistanceY = 0
	End Sub

	''' <summary>
	''' Switches ArrowStyle to the Windows XP style and uses tip ID 4, whose close triggers
	''' GestureUp and Suggest in OnTipClose. ArrowStyle is not set back in this handler.
	''' </summary>
	Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
		msText = "You can change the arrow style to MSAgent, Office or Windows XP. Now I have the Windows XP style."
		Balloon1.ArrowStyle = BlnDialog7.Balloon.ArrowStyleConst.MSWindowsXP
		Balloon1.TipBalloon(msText, 4, 0)
	End Sub

	Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
		msText = "You can set the sound to play when the balloon is shown, related with the system icons. You can play a custom sound too."
		' Both sounds are set back to None at the end, whatever they were before.
		Balloon1.IconExclamationSound = BlnDialog7.Balloon.IconSoundsConst.SystemSound
		Balloon1.IconInformationSound = BlnDialog7.Balloon.IconSoundsConst.SystemSound
		Balloon1.Message(msText, "System sounds", MessageBalloonButtons.OK, MessageBalloonIcon.IcoInformation)
		msText = "This is the system sound for the Exclamation icon."
		Balloon1.Message(msText, "System sounds", MessageBalloonButtons.OK, MessageBalloonIcon.IcoExclamation)
		'reset:
		Balloon1.IconExclamationSound = BlnDialog7.Balloon.IconSoundsConst.None
		Balloon1.IconInformationSound = BlnDialog7.Balloon.IconSoundsConst.None
	End Sub

	''' <summary>
	''' A quick notification has no character, so the arrow point is placed near the bottom-right of
	''' the primary working area. On a 1280x984 working area it is (1220, 984). Width is raised to
	''' 300 for this balloon only.
	''' </summary>
	Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
		msText = "This is a NotificationBalloon. The NotificationBalloon is to be used without the character, so, you must set the point of the arrow. It is very simple."
		msCaption = "Notification balloon"

		Dim pointArrowTo As Point = New Point(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - 60, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height)

		Balloon1.BalloonWidth = 300
		Balloon1.ShowQuickNotification(msText, msCaption, MessageBalloonIcon.IcoInformation, pointArrowTo)
		' Sets the width back to the fixed value 200, not to whatever width was in use before this
		' handler ran.
		Balloon1.BalloonWidth = 200 'reset the width.
	End Sub

	''' <summary>
	''' Configures the NotificationBalloon like a FormBalloon, with buttons, options, a text box and
	''' a close button. The arrow is anchored 20 pixels from the left at the bottom of the working
	''' area. Items are added directly, without ResetNotificationBalloon first.
	''' </summary>
	Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
		With Balloon1.NotificationBalloon
			.ArrowPoint = New Point(20, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height)
			.Buttons.Add("&Suggest")
			.Buttons.Add("&Cancel")
			.Icon = MessageBalloonIcon.IcoInformation
			Balloon1.IconSize = Balloon.IconSizeConst.Normal_32x32px
			.CloseButton = True
			.Caption = "NotificationBalloon"
			.Text = "The NotificationBalloon is equal to the FormBalloon. So, you can add Buttons, OptionButtons, TextBox, etc. You can show a modal or modeless notification."
			.OptionButtons.Add("&Show a message in a balloon with common buttons.")
			.OptionButtons.Add("&Accept user inputs.")
			.OptionButtons.Add("Allow the user to select &options from the balloon.")
			.TextBox = True
			.TextBoxText = "You can hide or show the close button."
			.Comment = "This is a modeless notification."
			.SepLine = True
		End With
		Balloon1.ShowNotificationBalloon()
		Balloon1.IconSize = Balloon.IconSizeConst.Normal_32x32px
	End Sub

	Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
		msText = "You can use the effects in all the balloons and suggest. This is a NotificationBalloon."
		msCaption = "FadeInOut effect"
		Balloon1.ShowEffect = BlnDialog7.Balloon.ShowEffectsConst.FadeInOut
		Balloon1.NotiOrientation = BlnDialog7.Balloon.NotiOrientationConst.DownRight

		' Left and Top are the form's screen position, so the arrow points just inside the form's
		' top-left corner. NotiOrientation stays DownRight after this handler; only
		' ShowEffect is put back.
		Balloon1.ShowQuickNotification(msText, msCaption, MessageBalloonIcon.None, New Point(Left + 5, Top + 21))

		Balloon1.ShowEffect = BlnDialog7.Balloon.ShowEffectsConst.None 'reset the effect
	End Sub

	''' <summary>
	''' A parameterless Suggest shown with the FadeIn effect. The effect is set back to None as soon
	''' as Suggest returns.
	''' </summary>
	Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
		Balloon1.ShowEffect = BlnDialog7.Balloon.ShowEffectsConst.FadeIn

		Balloon1.Suggest()

		Balloon1.ShowEffect = BlnDialog7.Balloon.ShowEffectsConst.None 'reset the effect
	End Sub

	''' <summary>
	''' Combines a background image in the upper-left corner style with FadeInOut. Only the image
	''' and the effect are set back; BackGroundStyle keeps UpLeftCorner.
	''' </summary>
	Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click

		Balloon1.BackgroundImage = PictureBox9.Image
		Balloon1.BackGroundStyle = Balloon.BackGroundStyleConst.UpLeftCorner
		Balloon1.ShowEffect = BlnDialog7.Balloon.ShowEffectsConst.FadeInOut

		msText = "This is an example of a BalloonDialog with background image."
		msCaption = "Backgroud image UpLeftCorner style"
		Balloon1.Message(msText, msCaption, MessageBalloonButtons.OKCancel, MessageBalloonIcon.IcoInformation)
		'reset:
		Balloon1.BackgroundImage = Nothing
		Balloon1.ShowEffect = BlnDialog7.Balloon.ShowEffectsConst.None
	End Sub

	''' <summary>
	''' Same notification layout as Button22, drawn over a stretched background image. Only the
	''' image and the icon size are set back afterwards.
	''' </summary>
	Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
		Balloon1.BackgroundImage = PictureBox9.Image
		Balloon1.BackGroundStyle = Balloon.BackGroundStyleConst.Stretch

		With Balloon1.NotificationBalloon
			.ArrowPoint = New Point(20, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height)
			.Buttons.Add("&Suggest")
			.Buttons.Add("&Cancel")
			.Icon = MessageBalloonIcon.IcoInformation
			Balloon1.IconSize = Balloon.IconSizeConst.Normal_32x32px
			.CloseButton = True
			.Caption = "NotificationBalloon"
			.Text = "This NotificationBalloon has a BackgroundImage with the Stretch style."
			.OptionButtons.Add("&Show a message in a balloon with common buttons.")
			.OptionButtons.Add("&Accept user inputs.")
			.OptionButtons.Add("Allow the user to select &options from the balloon.")
			.TextBox = True
			.TextBoxText = "You can hide or show the close button."
			.Comment = "BackGroundStyle = Stretch."
			.SepLine = True
		End With
		Balloon1.ShowNotificationBalloon()
		'reset:
		Balloon1.BackgroundImage = Nothing
		Balloon1.IconSize = Balloon.IconSizeConst.Normal_32x32px
	End Sub

	''' <summary>
	''' Tile repeats PictureBox10's image across the balloon. Only the image is cleared afterwards,
	''' and BackGroundStyle stays Tile.
	''' </summary>
	Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
		Balloon1.BackgroundImage = PictureBox10.Image
		Balloon1.BackGroundStyle = Balloon.BackGroundStyleConst.Tile
		msText = "This is an example of a BalloonDialog with background image and Tile style."
		msCaption = "Backgroud image Tile style"
		Balloon1.Message(msText, msCaption, MessageBalloonButtons.OK, MessageBalloonIcon.IcoInformation)
		Balloon1.BackgroundImage = Nothing
	End Sub

	''' <summary>
	''' ResetNotificationBalloon runs before the With block, unlike Button22 and Button26, which add
	''' items directly. The notification then carries only text, an icon and no close button.
	''' ResetProperties runs at the end, after the background, effect and width changes made above.
	''' </summary>
	Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
		msText = "This is a NotificationBalloon. The NotificationBalloon is for use without the character, so, you must so set the point of the arrow. It is very simple."
		Balloon1.BackgroundImage = PictureBox11.Image
		Balloon1.BackGroundStyle = Balloon.BackGroundStyleConst.IconSectorCorner
		Balloon1.ShowEffect = BlnDialog7.Balloon.ShowEffectsConst.FadeInOut

		Balloon1.BalloonWidth = 300

		Balloon1.ResetNotificationBalloon()
		With Balloon1.NotificationBalloon
			.ArrowPoint = New Point(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - 60, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height)
			.Icon = MessageBalloonIcon.IcoInformation
			Balloon1.IconSize = Balloon.IconSizeConst.Normal_32x32px
			.CloseButton = False
			.Caption = "NotificationBalloon"
			.Text = msText
		End With
		Balloon1.ShowNotificationBalloon()

		Balloon1.ResetProperties()
	End Sub

	Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
		Balloon1.BackgroundImage = PictureBox9.Image
		Balloon1.BackGroundStyle = Balloon.BackGroundStyleConst.UpLeftCorner
		Balloon1.ButtonsCaptions = "&Ok;&Cancel;&Abort;&Retry;&Ignore;&Yes;&Default"
		msText = "Now, you can set the default button."
		msCaption = "Default button"
		' Only the seventh caption changed, so the No button reads "Default". With YesNoCancel,
		' Button2 makes that button the default.
		Balloon1.Message(msText, msCaption, MessageBalloonButtons.YesNoCancel, MessageBalloonIcon.IcoExclamation, MessageBalloonDefaultButton.Button2)
		'reset:
		Balloon1.BackgroundImage = Nothing
		Balloon1.ButtonsCaptions = "&Ok;&Cancel;&Abort;&Retry;&Ignore;&Yes;&No"
	End Sub

	''' <summary>
	''' Opacity 0.8 applies to this one message and is set back to 1 once Message returns.
	''' </summary>
	Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
		Balloon1.Opacity = 0.8
		msText = "This is an example of a simple BalloonDialog with the Opacity property in 0.8"
		msCaption = "BalloonDialog Opacity"
		Balloon1.Message(msText, msCaption, MessageBalloonButtons.YesNoCancel, MessageBalloonIcon.IcoExclamation)
		Balloon1.Opacity = 1
	End Sub

	''' <summary>
	''' Bln is assigned before ShowDialog, so it already refers to Balloon1 for the whole time the
	''' modal skins form is open.
	''' </summary>
	Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
		Bln = Balloon1
		Dim skins As New frmSkins
		skins.ShowDialog()
	End Sub

	''' <summary>
	''' Same hand-over as Button31, here for the modal speak form.
	''' </summary>
	Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
		Bln = Balloon1
		Dim speak As New frmSpeak
		speak.ShowDialog()
	End Sub

	''' <summary>
	''' Shows two FormBalloon dialogs one after the other. The first uses the NewLine Enter action
	''' and the second uses ClickFirstButton. frm is read again from Balloon1.FormBalloon before the
	''' second setup rather than reusing the earlier reference.
	''' </summary>
	Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
		Dim frm As BlnDialog7.FormBalloon

		frm = Balloon1.FormBalloon
		With frm
			.TextBoxEnterAction = Balloon.TextBoxEnterActionConst.NewLine
			.Buttons.Add("&Ok")
			.Buttons.Add("&Cancel")
			.Icon = BlnDialog7.Balloon.MessageBalloonIcon.IcoInformation
			.Caption = "Enter Action"
			.Text = "Type some text in the TextBox and press Enter."
			.OptionButtons.Add("&Show a message in a balloon with common buttons.")
			.OptionButtons.Add("&Accept user inputs.")
			.OptionButtons.Add("Allow the user to select &options from the balloon.")
			.TextBox = True
			.TextBoxLines = 3
			.TextBoxText = "[Type the text here and press Enter]"
			.Comment = "Enter with NewLine action"
			.SepLine = True
		End With
		Balloon1.ShowFormBalloonDialog()
		frm = Balloon1.FormBalloon
		With frm
			.TextBoxEnterAction = Balloon.TextBoxEnterActionConst.ClickFirstButton
			.Buttons.Add("&Ok")
			.Buttons.Add("&Cancel")
			.Icon = BlnDialog7.Balloon.MessageBalloonIcon.IcoInformation
			.Caption = "Enter Action"
			.Text = "Type some text in the TextBox and press Enter again."
			.OptionButtons.Add("&Show a message in a balloon with common buttons.")
			.OptionButtons.Add("&Accept user inputs.")
			.OptionButtons.Add("Allow the user to select &options from the balloon.")
			.TextBox = True
			.TextBoxLines = 2
			.TextBoxText = "[Type the text here and press Enter]"
			.Comment = "Enter with ClickFirstButton action"
			.SepLine = True
		End With
		Balloon1.ShowFormBalloonDialog()
		' With ClickFirstButton, pressing Enter in the text box counts as the first button, Ok,
		' which is ButtonPressed 1. That case shows the typed text; any other button does nothing.
		If Balloon1.FormBalloon.ButtonPressed = 1 Then
			MsgBox("The text is: " + Balloon1.FormBalloon.TextBoxText, , "Enter test")
		End If
	End Sub

	''' <summary>
	''' Resets the FormBalloon before and after showing it. The ID 1 that the key-press and
	''' button-click handlers key on is therefore set for this dialog only.
	''' </summary>
	Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
		Balloon1.ResetFormBalloon()
		With Balloon1.FormBalloon
			.ID = 1
			.Buttons.Add("&Ok")
			.Buttons.Add("&Cancel")
			.Icon = BlnDialog7.Balloon.MessageBalloonIcon.IcoQuestion
			.Caption = "KeyPress event"
			.Text = "Type some text in the TextBox."
			.TextBox = True
			.TextBoxLines = 4
			.TextBoxText = "[Type the text here]"
			.Comment = "You can catch the KeyPress in the TextBox."
			.SepLine = True
		End With
		Balloon1.ShowFormBalloonDialog()
		Balloon1.ResetFormBalloon()
	End Sub

	''' <summary>
	''' BalloonIt takes a form instance, a Boolean and text. Here True is passed with msTxt, while
	''' Button36 and Button37 pass False with a screen point.
	''' </summary>
	Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
		Dim msTxt As String

		msTxt = "This is a full custom balloon. To do that, you must create a windowsform that inherit from BlnDialog7.BalloonIt."

		Balloon1.BalloonIt(New frmCustom1, True, msTxt)
	End Sub

	''' <summary>
	''' Point (Left + 5, Top + 21) is just inside the form's top-left corner in screen coordinates,
	''' as in Button23. Only the background image is cleared afterwards.
	''' </summary>
	Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
		Dim pt As New Point(Left + 5, Top + 21)
		Balloon1.BackgroundImage = PictureBox9.Image
		Balloon1.BackGroundStyle = Balloon.BackGroundStyleConst.Stretch
		Balloon1.BalloonIt(New frmCustom2, False, pt)
		Balloon1.BackgroundImage = Nothing 'reset
	End Sub

	''' <summary>
	''' Sets a white back colour, a corner background image and the DownRight orientation for this
	''' custom form. ResetProperties follows once BalloonIt returns.
	''' </summary>
	Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button37.Click
		Dim pt As New Point(Left + 5, Top + 21)
		Balloon1.BackgroundImage = PictureBox12.Image
		Balloon1.BackGroundStyle = Balloon.BackGroundStyleConst.UpLeftCorner
		Balloon1.BackColor = Color.White
		Balloon1.NotiOrientation = Balloon.NotiOrientationConst.DownRight
		Balloon1.BalloonIt(New frmCustom3, False, pt)
		Balloon1.ResetProperties()
	End Sub

	''' <summary>
	''' TipBalloon called with text only, leaving every other argument at its default.
	''' </summary>
	Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click
		Balloon1.TipBalloon("Now the TipBalloon can be closed automatically after the character stops to speak.")
	End Sub
End Class
