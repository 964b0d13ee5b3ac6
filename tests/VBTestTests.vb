Imports BlnDialog7
Imports VBTest

''' <summary>
''' The demo program as its start runs it: the trial form, then Form1, whose buttons are clicked and
''' whose balloons and message boxes are answered as a user would.
''' </summary>
Public Class VBTestTests

    ''' <summary>Runs the program; the steps after the trial form get Form1, then each form that opens.</summary>
    Private Sub RunDemo(ByVal ParamArray steps() As Action(Of Form))
        ' The trial form step is put first, so steps(0) receives Form1 and each later step the
        ' next form that opens, in order.
        Using New UI({UI.TrialForm}.Concat(steps).ToArray())
            ' Main returns when Form1 closes. Leaving Using then throws any error collected in a
            ' step, or fails if a step was never reached.
            Form1.Main()
        End Using
    End Sub

    ''' <summary>A step that answers a message box, keeping its text.</summary>
    Private Function Answer(ByVal texts As List(Of String)) As Action(Of Form)
        ' Each call builds a new closure over the given list, so several message box steps can
        ' share one list in their order.
        Return Sub(box)
                   ' MessageText reads the text from the message box form by reflection before OK
                   ' closes it.
                   texts.Add(UI.MessageText(box))
                   UI.Click(box, "OK")
               End Sub
    End Function

    <Fact>
    Public Sub Start_LoadsTheCharacterAtTheFormsLowerRightCornerAndHandsItToTheBalloon()
        ' The values are captured inside the step and asserted after Main returns, where a failure
        ' is reported directly.
        Dim place As Point, expected As Point, shown As Boolean, held As Object = Nothing
        RunDemo(Sub(f)
                    Dim main As Form1 = CType(f, Form1)
                    ' The character's position is read while Form1 is shown.
                    place = New Point(character.Left, character.Top)
                    ' expected puts the character's lower right at Form1's lower right, 15 px
                    ' higher. For example, Form1 at (100,100) sized 400x300 with a 128x128
                    ' character gives (372,257).
                    expected = New Point(main.Left + main.Width - character.Width, main.Top + main.Height - character.Height - 15)
                    ' True only when some visible open form has exactly the character's bounds.
                    shown = Application.OpenForms.Cast(Of Form).Any(Function(w) w.Bounds = New Rectangle(place, New Size(character.Width, character.Height)) AndAlso w.Visible)
                    held = main.Balloon1.CharacterObject
                    main.Close()
                End Sub)
        ' Form1 is placed on the screen while it loads, a pixel or so from where it then stays.
        Assert.InRange(place.X - expected.X, -2, 2)
        Assert.InRange(place.Y - expected.Y, -2, 2)
        Assert.True(shown)
        ' Assert.Same checks that Balloon1 holds this very object.
        Assert.Same(character, held)
    End Sub

    <Fact>
    Public Sub MessageButtons_ReportThePressedBalloonButton()
        ' reports gets the message box texts, and captions gets the balloon button captions with
        ' their ampersands.
        Dim reports As New List(Of String), captions As New List(Of String)
        RunDemo(Sub(f)
                    ' Three balloons follow. Only the first two are followed by a message box; the
                    ' third, pressed on Default, brings none in the step order, so reports holds
                    ' two texts.
                    CType(f, Form1).Button4.PerformClick()
                    CType(f, Form1).Button5.PerformClick()
                    CType(f, Form1).Button29.PerformClick()
                    f.Close()
                End Sub,
                Sub(bln) UI.PressButton(bln, "No"),
                Answer(reports),
                Sub(bln)
                    ' Each balloon button is a PictureBox whose first child holds its caption.
                    ' This is the same label that PressButton looks for, with the ampersand
                    ' stripped.
                    captions.AddRange(From p In bln.Controls.OfType(Of PictureBox)() Select p.Controls(0).Text)
                    UI.PressButton(bln, "Of course")
                End Sub,
                Answer(reports),
                Sub(bln)
                    captions.AddRange(From p In bln.Controls.OfType(Of PictureBox)() Select p.Controls(0).Text)
                    UI.PressButton(bln, "Default")
                End Sub)
        Assert.Equal({"You pressed No.", "You pressed Of course."}, reports)
        Assert.Equal({"&Of course", "&No way", "&Yes", "&Default", "&Cancel"}, captions)
    End Sub

    <Fact>
    Public Sub InputButton_ReportsWhatWasTypedAndNothingForAnEmptyAnswer()
        Dim reports As New List(Of String)
        RunDemo(Sub(f)
                    ' The second click gets an empty answer. No message box follows it, so only
                    ' one Answer step comes among the steps.
                    CType(f, Form1).Button8.PerformClick()
                    CType(f, Form1).Button8.PerformClick()
                    f.Close()
                End Sub,
                Sub(bln)
                    UI.TypeInto(bln.Controls.OfType(Of TextBox)().Single(), "Ann")
                    UI.PressButton(bln, "Ok")
                End Sub,
                Answer(reports),
                Sub(bln)
                    ' With an empty text, TypeInto only deletes what the box holds.
                    UI.TypeInto(bln.Controls.OfType(Of TextBox)().Single(), "")
                    UI.PressButton(bln, "Ok")
                End Sub)
        Assert.Equal({"You wrote: Ann."}, reports)
    End Sub

    <Fact>
    Public Sub FormBalloonButtons_ReadBackOptionsTextAndEnterActions()
        ' stopOnClose starts True, so the assertion passes only if the property was really read as
        ' False.
        Dim reports As New List(Of String), stopOnClose As Boolean = True
        RunDemo(Sub(f)
                    Dim main As Form1 = CType(f, Form1)
                    ' Four balloons and three message boxes follow. In the step order, the balloon
                    ' answered with "one"/"two" and the last one, answered with "hi", are followed
                    ' by no message box.
                    main.Button9.PerformClick()
                    main.Button33.PerformClick()
                    main.Button34.PerformClick()
                    stopOnClose = main.Balloon1.StopAniOnClose
                    f.Close()
                End Sub,
                Sub(bln)
                    ' Pressing the second option's label closes the balloon. The two messages that
                    ' follow are "option: 2" and an empty "Text: ".
                    UI.Press(UI.Label(bln, "Accept user inputs from the balloon."))
                    UI.Closes(bln)
                End Sub,
                Answer(reports),
                Answer(reports),
                Sub(bln)
                    ' Enter with NewLine breaks the line and leaves the balloon open.
                    UI.TypeInto(bln.Controls.OfType(Of TextBox)().Single(), "one")
                    UI.Xdo("key Return")
                    UI.Xdo("type two")
                    UI.PressButton(bln, "Ok")
                End Sub,
                Sub(bln)
                    ' Enter with ClickFirstButton presses Ok.
                    UI.TypeInto(bln.Controls.OfType(Of TextBox)().Single(), "three")
                    ' Here Return alone closes the balloon, so Closes only waits for it.
                    UI.Xdo("key Return")
                    UI.Closes(bln)
                End Sub,
                Answer(reports),
                Sub(bln)
                    UI.TypeInto(bln.Controls.OfType(Of TextBox)().Single(), "hi")
                    UI.PressButton(bln, "Ok")
                End Sub)
        Assert.Equal({"You pressed the option: 2", "Text: ", "The text is: three"}, reports)
        ' OnFrmBlnButtonClick answers the balloon with ID 1.
        Assert.False(stopOnClose)
    End Sub

    <Fact>
    Public Sub TipButtons_CloseOnClickAndAfterTheSpeechAndReportTheCheckBox()
        ' main is kept because the later steps receive the tips, not Form1, yet must click its
        ' next button.
        Dim main As Form1 = Nothing, clickClosed, speechClosed As Boolean, suggested As String = Nothing
        RunDemo(Sub(f)
                    main = CType(f, Form1)
                    ' This step leaves Form1 open; the last step closes it.
                    main.Button13.PerformClick()
                End Sub,
                Sub(tip)
                    ' Pressing the tip's first label closes it; clickClosed records whether it hid
                    ' within 2 seconds.
                    UI.Press(tip.Controls.OfType(Of Label)().First())
                    clickClosed = UI.Within(2, Function() Not tip.Visible)
                    ' Each next tip is opened from inside the step that finished the previous one,
                    ' so the forms arrive in step order.
                    main.Button15.PerformClick()
                End Sub,
                Sub(tip)
                    ' Clicking the check box's text ticks the box.
                    UI.Press(UI.Label(tip, "Do not show this tip again."))
                    UI.PressButton(tip, "Ok")
                    ' Button38's tip is closed by nothing in the next step; it has to hide on its
                    ' own.
                    main.Button38.PerformClick()
                End Sub,
                Sub(tip)
                    ' Up to 10 seconds are allowed for the speech to end and close the tip.
                    speechClosed = UI.Within(10, Function() Not tip.Visible)
                    main.Button16.PerformClick()
                End Sub,
                Sub(s)
                    ' Only the suggest's name is kept. It stays open until Dispose closes it after
                    ' Main has ended.
                    suggested = s.Name
                    main.Close()
                End Sub)
        Assert.True(clickClosed)
        ' OnTipClose reports tip 3 with its check box checked, so Form1 disables its button.
        Assert.False(main.Button15.Enabled)
        ' The character's RequestComplete, handed to Balloon1, closes the tip once it has spoken.
        Assert.True(speechClosed)
        ' Once the speech has closed the tip, the balloon counts as closed and a suggest shows.
        Assert.Equal("frmSuggest", suggested)
    End Sub

    <Fact>
    Public Sub SuggestButtons_ChainTipsAndSuggestsAndTakeTheirImages()
        Dim main As Form1 = Nothing, sizes As New List(Of Size), names As New List(Of String)
        Dim shaped As New List(Of Boolean), tip5 As Rectangle, characterTop As Integer
        ' Each suggest records its name, size and shape, then is pressed 5 px in from its left at
        ' mid-height, which opens the next form.
        Dim clickSuggest = Sub(s As Form)
                               names.Add(s.Name)
                               sizes.Add(s.Size)
                               ' The window takes its shape from the image: its key-coloured frame is left out.
                               shaped.Add(Not s.Region.IsVisible(1, 1) AndAlso s.Region.IsVisible(s.Width \ 2, s.Height \ 2))
                               UI.Press(s, 5)
                           End Sub
        RunDemo(Sub(f)
                    main = CType(f, Form1)
                    ' Button16 opens suggest 1, whose click opens a tip with a button.
                    main.Button16.PerformClick()
                End Sub,
                clickSuggest,
                Sub(tip)
                    ' Suggest 1 opened a tip with a button.
                    names.Add(tip.Name)
                    UI.PressButton(tip, "Ok")
                    ' Button17 opens suggest 2, whose click opens suggest 3, so two clickSuggest
                    ' steps follow.
                    main.Button17.PerformClick()
                End Sub,
                clickSuggest,
                clickSuggest,
                Sub(tip)
                    ' Suggest 3's click opened tip 5, on screen above the character, which the click did not drag.
                    names.Add(tip.Name)
                    tip5 = tip.Bounds
                    ' Read now so that tip 5's bottom can be compared with the character's top
                    ' after Main returns.
                    characterTop = character.Top
                    UI.Press(tip.Controls.OfType(Of Label)().First())
                    UI.Within(2, Function() Not tip.Visible)
                    ' Button19 opens tip 4, and pressing its label opens the final suggest.
                    main.Button19.PerformClick()
                End Sub,
                Sub(tip)
                    UI.Press(tip.Controls.OfType(Of Label)().First())
                End Sub,
                Sub(s)
                    ' Tip 4 opened a suggest with PictureBox8's image.
                    sizes.Add(s.Size)
                    main.Close()
                End Sub)
        Assert.Equal({"frmSuggest", "frmTipBalloon", "frmSuggest", "frmSuggest", "frmTipBalloon"}, names)
        ' The first three sizes come from the clickSuggest steps and the fourth from the last
        ' suggest, which is not shape-checked, so shaped holds three entries.
        Assert.Equal({New Size(40, 40), New Size(39, 39), New Size(46, 28), New Size(114, 35)}, sizes)
        Assert.Equal({True, True, True}, shaped)
        ' The bounds are shown in the failure message if the tip leaves the screen.
        Assert.True(Screen.PrimaryScreen.Bounds.Contains(tip5), tip5.ToString())
        Assert.Equal(characterTop, tip5.Bottom)
    End Sub

    <Fact>
    Public Sub NotificationButtons_PointTheirArrowAndReportTheirButtons()
        ' clicks is filled by a handler that this test adds to OnNotiBlnButtonClick, as
        ' "index:text".
        Dim main As Form1 = Nothing, clicks As New List(Of String), quick, corner As Rectangle, effect As Balloon.ShowEffectsConst
        ' The arrow positions below are computed from the working area's width and height.
        Dim work As Rectangle = Screen.PrimaryScreen.WorkingArea
        RunDemo(Sub(f)
                    main = CType(f, Form1)
                    AddHandler main.Balloon1.OnNotiBlnButtonClick, Sub(id, index, text) clicks.Add(index & ":" & text)
                    main.Button21.PerformClick()
                End Sub,
                Sub(noti)
                    quick = noti.Bounds
                    ' Its close button; no other notification opens while one is shown.
                    UI.Press(noti.Controls.OfType(Of PictureBox)().Single())
                    UI.Within(2, Function() Not noti.Visible)
                    ' Button22 is clicked only after the first notification has hidden, since no
                    ' other one opens while one is shown.
                    main.Button22.PerformClick()
                End Sub,
                Sub(noti)
                    ' The modeless notification with buttons, options, text box and close button.
                    UI.PressButton(noti, "Suggest")
                    main.Button23.PerformClick()
                End Sub,
                Sub(noti)
                    corner = noti.Bounds
                    ' ShowEffect is read while the third notification is shown.
                    effect = main.Balloon1.ShowEffect
                    main.Close()
                End Sub)
        ' Up-left of its point, the quick notification's arrow tip is 32 px in from its right edge, at its bottom.
        Assert.Equal(New Point(work.Width - 60, work.Height), New Point(quick.Right - 32, quick.Bottom))
        Assert.Equal({"1:You can hide or show the close button."}, clicks)
        ' Down-right of Form1's corner, the arrow tip is 32 px in from the left edge, at the top.
        Assert.Equal(New Point(main.Left + 5, main.Top + 21), New Point(corner.Left + 32, corner.Top))
        Assert.Equal(Balloon.ShowEffectsConst.None, effect)
    End Sub

    <Fact>
    Public Sub BackgroundButtons_DrawTheImageInEachStyle()
        ' For each balloon, images gets its BackgroundImage size and forms gets its own size,
        ' index for index.
        Dim main As Form1 = Nothing, images As New List(Of Size), forms As New List(Of Size)
        Dim keep = Sub(bln As Form)
                       images.Add(bln.BackgroundImage.Size)
                       forms.Add(bln.Size)
                   End Sub
        RunDemo(Sub(f)
                    main = CType(f, Form1)
                    ' Button25 and Button27 open the first two balloons and Button26 a
                    ' notification. After that one is cancelled, Button28 opens the last.
                    main.Button25.PerformClick()
                    main.Button27.PerformClick()
                    main.Button26.PerformClick()
                End Sub,
                Sub(bln)
                    keep(bln)
                    UI.PressButton(bln, "Ok")
                End Sub,
                Sub(bln)
                    keep(bln)
                    UI.PressButton(bln, "Ok")
                End Sub,
                Sub(noti)
                    keep(noti)
                    UI.PressButton(noti, "Cancel")
                    main.Button28.PerformClick()
                End Sub,
                Sub(noti)
                    keep(noti)
                    main.Close()
                End Sub)
        ' UpLeftCorner keeps the image, Tile and Stretch fill the balloon, the centred style keeps the image.
        Assert.Equal(New Size(48, 42), images(0))
        ' For Tile and for Stretch, the background image has the balloon's own size.
        Assert.Equal(forms(1), images(1))
        Assert.Equal(forms(2), images(2))
        Assert.Equal(New Size(60, 72), images(3))
    End Sub

    <Fact>
    Public Sub SkinsButton_LoadsABrowsedSkinIntoTheSharedBalloonUntilItCloses()
        Dim main As Form1 = Nothing, skins As Form = Nothing, reports As New List(Of String)
        Dim skinned, afterwards As Color
        Dim skin As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Gray.bds")
        RunDemo(Sub(f)
                    main = CType(f, Form1)
                    ' After PerformClick returns, BackColor is read: the default 255, 255, 225
                    ' once the skins form has closed.
                    main.Button31.PerformClick()
                    afterwards = main.Balloon1.BackColor
                    main.Close()
                End Sub,
                Sub(f)
                    skins = f
                    ' Opens the file dialog that the next step answers with Gray.bds from beside
                    ' the test assembly.
                    CType(UI.Named(f, "btnExSkinPath"), System.Windows.Forms.Button).PerformClick()
                    ' Load Skin raises the message box that Answer keeps, and Example 1 then shows
                    ' a skinned balloon.
                    UI.Click(f, "Load Skin")
                    UI.Click(f, "Example 1")
                    f.Close()
                End Sub,
                Sub(dialog)
                    UI.OpenFile(dialog, skin)
                End Sub,
                Answer(reports),
                Sub(bln)
                    skinned = bln.BackColor
                    UI.PressButton(bln, "Ok")
                End Sub)
        Assert.Equal({"The skin is loaded, please, try again the examples."}, reports)
        Assert.Equal(Color.FromArgb(212, 212, 212).ToArgb(), skinned.ToArgb())
        Assert.Equal(Color.FromArgb(255, 255, 225).ToArgb(), afterwards.ToArgb())
    End Sub

    <Fact>
    Public Sub SpeakButton_MakesTheCharacterSpeakThroughTheBalloonUntilItCloses()
        Dim main As Form1 = Nothing, speak As Form = Nothing, tipText As String = Nothing
        ' speed is read while the tip is shown, and speedAfter after the speak form has closed and
        ' Button32 has returned.
        Dim speed, speedAfter As Integer, spoken As Boolean
        RunDemo(Sub(f)
                    main = CType(f, Form1)
                    main.Button32.PerformClick()
                    speedAfter = main.Balloon1.CharSpeed
                    main.Close()
                End Sub,
                Sub(f)
                    speak = f
                    UI.Named(f, "txtText").Text = "Good morning to you all."
                    ' The chosen speed must reach Balloon1.CharSpeed while the speech runs, and it
                    ' is 0 again afterwards.
                    CType(UI.Named(f, "nudSpeed"), NumericUpDown).Value = 250
                    UI.Click(f, "Speak")
                End Sub,
                Sub(tip)
                    ' The tip's first label holds the text that was typed to be spoken.
                    tipText = tip.Controls.OfType(Of Label)().First().Text
                    speed = main.Balloon1.CharSpeed
                    ' The tip closes once the character has said the five words.
                    spoken = UI.Within(5, Function() Not tip.Visible)
                    ' Closing the speak form lets Button32's handler return, so Form1's step goes
                    ' on to read speedAfter.
                    speak.Close()
                End Sub)
        Assert.Equal("Good morning to you all.", tipText)
        Assert.Equal(250, speed)
        Assert.True(spoken)
        Assert.Equal(0, speedAfter)
    End Sub

    <Fact>
    Public Sub CustomBalloonButtons_CloseOnTheirButtonsAndKeys()
        Dim main As Form1 = Nothing, reports As New List(Of String), closed As New List(Of Boolean), fits As Boolean
        RunDemo(Sub(f)
                    main = CType(f, Form1)
                    ' Two custom balloons follow in order; Button37 is clicked from the second
                    ' one's step, once that balloon has closed.
                    main.Button35.PerformClick()
                    main.Button36.PerformClick()
                End Sub,
                Sub(custom1)
                    ' A larger font widens the button's text to fit.
                    Dim caption As Label = UI.Named(custom1, "BdButton1").Controls.OfType(Of Label)().Single()
                    ' fits is True when the caption label has grown to its preferred width under
                    ' the new font.
                    UI.Named(custom1, "BdButton1").Font = New Font("Verdana", 11)
                    fits = caption.Width = caption.PreferredWidth
                    ' Pressed 3 px in from the left edge, as PressButton does for the stock
                    ' balloons.
                    UI.Press(UI.Named(custom1, "BdButton1"), 3)
                    closed.Add(UI.Within(2, Function() Not custom1.Visible))
                End Sub,
                Sub(custom2)
                    ' The option button's message box opens as the next form, the Answer step.
                    UI.Press(UI.Named(custom2, "lblOptButton1"))
                    ' The option's message box is answered by the next step, while this one waits.
                    UI.Within(5, Function() reports.Count > 0)
                    UI.Press(UI.Named(custom2, "btnClose"))
                    closed.Add(UI.Within(2, Function() Not custom2.Visible))
                    main.Button37.PerformClick()
                End Sub,
                Answer(reports),
                Sub(custom3)
                    ' Alt+I is the Ignore button's mnemonic.
                    UI.Press(UI.Named(custom3, "Label1"))
                    ' The key is sent after the click on Label1, so the balloon has the keyboard.
                    UI.Xdo("key alt+i")
                    closed.Add(UI.Within(2, Function() Not custom3.Visible))
                    main.Close()
                End Sub)
        Assert.Equal({"You pressed the OptionButton."}, reports)
        Assert.Equal({True, True, True}, closed)
        Assert.True(fits)
    End Sub

    <Fact>
    Public Sub DraggingTheCharacter_HidesTheBalloonAndBringsItBackBesideTheClampedCharacter()
        Dim during As Point, after As Rectangle, left As Integer, screenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        RunDemo(Sub(f)
                    CType(f, Form1).Button7.PerformClick()
                    f.Close()
                End Sub,
                Sub(bln)
                    ' The character is dragged past the screen's right edge and dropped.
                    UI.Xdo("mousemove " & character.Left + 64 & " " & character.Top + 64 & " mousedown 1 mousemove " & screenWidth - 40 & " " & character.Top + 64)
                    ' Lets the balloon react to the drag before its location is read.
                    Application.DoEvents()
                    during = bln.Location
                    UI.Xdo("mouseup 1")
                    ' Waits for the balloon to come back on screen after the drop.
                    UI.Within(2, Function() bln.Left >= 0)
                    left = character.Left
                    after = bln.Bounds
                    UI.PressButton(bln, "Ok")
                End Sub)
        Assert.True(during.X < 0 AndAlso during.Y < 0, "the balloon hides while the character moves")
        ' The drop clamps the character flush against the screen's right edge.
        Assert.Equal(screenWidth - character.Width, left)
        ' Above the character, its arrow margin over the screen's right edge.
        Assert.Equal(character.Top, after.Bottom)
        ' For a 1280 px screen, the balloon's right edge is at 1297.
        Assert.Equal(screenWidth + 17, after.Right)
    End Sub

End Class
