Imports BlnDialog7

''' <summary>BlnDialog7's Balloon as a caller uses it, behind the trial form that shows without a licence.</summary>
Public Class BalloonTests

    ''' <summary>
    ''' Without a licence, the constructor shows the trial form. UI.TrialForm deals with it inside
    ''' the Using scope, and bln is declared outside that scope so the balloon outlives it.
    ''' </summary>
    Private Function NewBalloon() As Balloon
        Dim bln As Balloon = Nothing
        Using New UI(UI.TrialForm)
            bln = New Balloon()
        End Using
        Return bln
    End Function

    <Fact>
    Public Sub Licence_WithoutAKeyTheTrialFormShowsAndThenTheBalloonWorks()
        Dim registerLink As Boolean, bln As Balloon = Nothing
        ' The register link's visibility is recorded before UI.TrialForm handles the form, while
        ' the form is still as the constructor showed it.
        Using New UI(Sub(f)
                         registerLink = UI.Named(f, "lnklRegister").Visible
                         UI.TrialForm(f)
                     End Sub)
            bln = New Balloon()
        End Using
        Assert.True(registerLink)
        ' Message with only text and caption shows an Ok button. Pressing it returns OK, which
        ' shows the balloon works once the trial form is gone.
        Using New UI(Sub(f) UI.PressButton(f, "Ok"))
            Assert.Equal(Balloon.MessageBalloonResult.OK, bln.Message("Works", "Trial"))
        End Using
    End Sub

    <Fact>
    Public Sub Message_ShowsTextCaptionAndButtonsAndReturnsThePressedButton()
        Dim bln As Balloon = NewBalloon()
        Dim texts As New List(Of String), result As Balloon.MessageBalloonResult
        ' Labels hold the caption and text. Each button is a PictureBox whose first child carries
        ' the caption with its & access-key marker, which is why the expected list keeps "&Yes".
        Using New UI(Sub(f)
                         texts.AddRange(From l In f.Controls.OfType(Of Label)() Select l.Text)
                         texts.AddRange(From p In f.Controls.OfType(Of PictureBox)() Select p.Controls(0).Text)
                         UI.PressButton(f, "No")
                     End Sub)
            result = bln.Message("Save the changes?", "Question", Balloon.MessageBalloonButtons.YesNoCancel, Balloon.MessageBalloonIcon.IcoQuestion)
        End Using
        Assert.Equal(Balloon.MessageBalloonResult.No, result)
        Assert.Equal({"Question", "Save the changes?", "&Yes", "&No", "&Cancel"}, texts)
    End Sub

    <Fact>
    Public Sub Input_ReturnsWhatWasTypedAndEmptyForNoAnswer()
        Dim bln As Balloon = NewBalloon()
        Dim typed, empty As String
        Using New UI(Sub(f)
                         UI.Press(f.Controls.OfType(Of TextBox)().Single())
                         UI.Xdo("type Blue")
                         UI.PressButton(f, "Ok")
                     End Sub)
            typed = bln.Input("Your favourite colour?", "Input")
        End Using
        ' No text is typed here, so Input returns an empty string rather than Nothing.
        Using New UI(Sub(f) UI.PressButton(f, "Ok"))
            empty = bln.Input("Your favourite colour?", "Input")
        End Using
        Assert.Equal("Blue", typed)
        Assert.Equal("", empty)
    End Sub

    <Fact>
    Public Sub FormBalloon_ReadsBackButtonOptionAndTextAndRaisesItsEvents()
        Dim bln As Balloon = NewBalloon()
        Dim clicks As New List(Of String), keys As New List(Of String)
        AddHandler bln.OnFrmBlnButtonClick, Sub(id, index, text) clicks.Add(id & ":" & index & ":" & text)
        AddHandler bln.OnFrmBlnTextBoxKeyPress, Sub(id, key) keys.Add(id & ":" & key)
        ' The lambda reuses the same FormBalloon for the three runs below, setting every field
        ' each time and choosing only the Enter action per run.
        Dim prepare = Sub(action As Balloon.TextBoxEnterActionConst)
                          With bln.FormBalloon
                              .ID = 1
                              .Caption = "Form balloon"
                              .Text = "Choose one"
                              .Buttons.Add("&Save")
                              .Buttons.Add("&Cancel")
                              .OptionButtons.Add("Option &one")
                              .OptionButtons.Add("Option &two")
                              .TextBox = True
                              .TextBoxText = ""
                              .TextBoxEnterAction = action
                              .Comment = "A comment"
                              .SepLine = True
                          End With
                      End Sub

        ' NewLine: Enter breaks the line in the text box, and the balloon stays until a button.
        prepare(Balloon.TextBoxEnterActionConst.NewLine)
        Dim shown As New List(Of String)
        Using New UI(Sub(f)
                         shown.AddRange(From l In f.Controls.OfType(Of Label)() Select l.Text)
                         UI.Press(f.Controls.OfType(Of TextBox)().Single())
                         UI.Xdo("type ab")
                         UI.Xdo("key Return")
                         UI.Xdo("type c")
                         UI.PressButton(f, "Cancel")
                     End Sub)
            bln.ShowFormBalloonDialog()
        End Using
        ' OrderBy is stable and False sorts before True. The option labels (key False) therefore
        ' come first, in their own order, followed by caption, text and comment in control order.
        Assert.Equal({"Option &one", "Option &two", "Form balloon", "Choose one", "A comment"}, shown.OrderBy(Function(s) s.StartsWith("Option") = False).ToList())
        ' Cancel is the second button, so ButtonPressed is 1-based. OptionPressed 0 means no
        ' option was chosen.
        Assert.Equal(2, bln.FormBalloon.ButtonPressed)
        Assert.Equal(0, bln.FormBalloon.OptionPressed)
        ' Mono's TextBox breaks lines with vbLf alone.
        Assert.Equal("ab" & vbLf & "c", bln.FormBalloon.TextBoxText.Replace(vbCr, ""))
        ' The button click is raised once, carrying the text box text. Any carriage return is
        ' stripped so the check holds whether Mono's TextBox breaks lines with vbLf alone or with
        ' vbCr vbLf.
        Assert.Equal({"1:2:ab" & vbLf & "c"}, clicks.Select(Function(c) c.Replace(vbCr, "")))
        ' Each key press raises OnFrmBlnTextBoxKeyPress with the form's ID. Return arrives as vbCr
        ' even though the text box stores the line break differently.
        Assert.Equal({"1:a", "1:b", "1:" & vbCr, "1:c"}, keys)

        ' ClickFirstButton: Enter in the text box presses the first button.
        prepare(Balloon.TextBoxEnterActionConst.ClickFirstButton)
        Using New UI(Sub(f)
                         UI.Press(f.Controls.OfType(Of TextBox)().Single())
                         UI.Xdo("type x")
                         UI.Xdo("key Return")
                         UI.Closes(f)
                     End Sub)
            bln.ShowFormBalloonDialog()
        End Using
        ' Enter pressed the first button, so ButtonPressed is 1 and no line break was added to the
        ' text.
        Assert.Equal(1, bln.FormBalloon.ButtonPressed)
        Assert.Equal("x", bln.FormBalloon.TextBoxText)

        ' An option closes the balloon as well, and is read back in OptionPressed.
        prepare(Balloon.TextBoxEnterActionConst.NewLine)
        Using New UI(Sub(f)
                         UI.Press(UI.Label(f, "Option two"))
                         UI.Closes(f)
                     End Sub)
            bln.ShowFormBalloonDialog()
        End Using
        ' Choosing an option closes the balloon without a button (0). Option two is read back as
        ' the 1-based index 2.
        Assert.Equal(0, bln.FormBalloon.ButtonPressed)
        Assert.Equal(2, bln.FormBalloon.OptionPressed)
    End Sub

    <Fact>
    Public Sub TipAndSuggest_ReportTheirClickWithItsArgumentsButCloseSilentlyAfterTheirTimeOut()
        Dim bln As Balloon = NewBalloon()
        Dim tips As New List(Of String), suggests As New List(Of Integer), shown As Form = Nothing
        AddHandler bln.OnTipClose, Sub(id, check) tips.Add(id & ":" & check)
        AddHandler bln.OnSuggestClick, Sub(id) suggests.Add(id)
        Using New UI(Sub(tip)
                         UI.Press(tip.Controls.OfType(Of CheckBox)().Single())
                         UI.PressButton(tip, "Ok")
                     End Sub)
            bln.TipBalloon("A tip", 7, True, "Check me", 0)
            ' UI.Within polls the condition for up to the given period. Its Boolean result is
            ' asserted only in some of the calls.
            UI.Within(5, Function() tips.Count = 1)
        End Using
        ' Without a check box, Tab keeps to the button, which Enter then presses. The keys go to the
        ' window under the pointer; Tab lands on btnCatchFocus, the tip's only tab stop.
        Using New UI(Sub(tip)
                         UI.Xdo("mousemove " & tip.Left + tip.Width \ 2 & " " & tip.Top + tip.Height \ 2)
                         UI.Named(tip, "btnCatchFocus").Focus()
                         UI.Xdo("key Return")
                     End Sub)
            bln.TipBalloon("A tip", 10, True, Nothing, 0)
            UI.Within(5, Function() tips.Count = 2)
        End Using
        ' Alt and the button's access key press it once.
        Using New UI(Sub(tip) UI.Xdo("mousemove " & tip.Left + tip.Width \ 2 & " " & tip.Top + tip.Height \ 2 & " key alt+o"))
            bln.TipBalloon("A tip", 11, True, Nothing, 0)
            UI.Within(5, Function() tips.Count = 3)
            ' This waits for a second OnTipClose from the single Alt+O that should not come. The
            ' final Assert.Equal, with exactly three entries, is what catches a duplicate.
            UI.Within(1, Function() tips.Count > 3)
        End Using
        Using New UI(Sub(tip) shown = tip)
            ' This tip times out after 300 instead of being clicked. ID 8 never enters tips, as
            ' the final assertion confirms.
            bln.TipBalloon("A tip that times out", 8, False, Nothing, 300)
            Assert.True(UI.Within(5, Function() shown IsNot Nothing AndAlso Not shown.Visible))
        End Using
        Using New UI(Sub(suggest) UI.Press(suggest))
            bln.Suggest(4, 0)
            UI.Within(5, Function() suggests.Count = 1)
        End Using
        ' A custom image whose first opaque run on a row reaches its right edge keeps that run in the
        ' window's shape.
        Dim image As New Bitmap(20, 20), shape As Boolean
        ' On the magenta background, the top run covers x 10–19 and reaches the right edge. The
        ' bottom run covers x 0–14 and rows 10–19.
        Using g As Graphics = Graphics.FromImage(image)
            g.Clear(Color.Magenta)
            g.FillRectangle(Brushes.Red, 10, 0, 10, 10)
            g.FillRectangle(Brushes.Red, 0, 10, 15, 10)
        End Using
        bln.SuggestImage = image
        bln.TransparencyKeyPalette = Nothing
        shown = Nothing
        Using New UI(Sub(suggest)
                         shown = suggest
                         ' The region is checked inside the handler, while the suggestion is still
                         ' shown. (15, 5) lies in the top red run, and (5, 5) lies on magenta.
                         shape = suggest.Region.IsVisible(15, 5) AndAlso Not suggest.Region.IsVisible(5, 5)
                     End Sub)
            ' Suggest times out after 300 without a click, so suggests still holds only 4.
            bln.Suggest(9, 300)
            Assert.True(UI.Within(5, Function() shown IsNot Nothing AndAlso Not shown.Visible))
        End Using
        Assert.True(shape)
        Assert.Equal({"7:True", "10:False", "11:False"}, tips)
        Assert.Equal({4}, suggests)
    End Sub

    <Fact>
    Public Sub QuickNotification_PointsAtItsPointAndTurnsWhereItWouldLeaveTheScreen()
        Dim bln As Balloon = NewBalloon()
        Dim bounds As New List(Of Rectangle)
        ' The first point leaves room for the balloon up-left of it. The second, near the screen's
        ' top-left corner, does not.
        For Each pt As Point In {New Point(600, 500), New Point(10, 10)}
            Dim shown As Form = Nothing
            Using New UI(Sub(noti)
                             shown = noti
                             bounds.Add(noti.Bounds)
                         End Sub)
                bln.ShowQuickNotification("A quick notification", "Note", Balloon.MessageBalloonIcon.IcoInformation, pt)
                UI.Within(5, Function() shown IsNot Nothing)
            End Using
            bln.HideBalloon()
        Next
        ' Up-left of the point, the arrow tip is 32 px in from the right edge, at the bottom edge.
        Assert.Equal(New Point(600, 500), New Point(bounds(0).Right - 32, bounds(0).Bottom))
        ' Near the top-left corner it turns down-right: the tip is 32 px in from the left, at the top.
        Assert.Equal(New Point(10, 10), New Point(bounds(1).Left + 32, bounds(1).Top))
    End Sub

    <Fact>
    Public Sub NotificationBalloon_ReportsTheChosenOptionWithItsIdAndText()
        Dim bln As Balloon = NewBalloon()
        Dim options As New List(Of String)
        AddHandler bln.OnNotiBlnOptButtonClick, Sub(id, index, text) options.Add(id & ":" & index & ":" & text)
        With bln.NotificationBalloon
            .ID = 5
            .ArrowPoint = New Point(600, 500)
            .Text = "Choose"
            .OptionButtons.Add("&First")
            .OptionButtons.Add("&Second")
            .TextBox = True
            .TextBoxText = "typed"
        End With
        Using New UI(Sub(noti)
                         ' The label is pressed by its caption without the & marker. The preset
                         ' TextBoxText "typed" comes back in the event with ID 5 and the 1-based
                         ' index 2.
                         UI.Press(UI.Label(noti, "Second"))
                         UI.Closes(noti)
                     End Sub)
            bln.ShowNotificationBalloonDialog()
        End Using
        Assert.Equal({"5:2:typed"}, options)
        Assert.Equal(2, bln.NotificationBalloon.OptionPressed)

        ' Its close button stops its time-out, which then leaves the next balloon alone.
        bln.ResetNotificationBalloon()
        With bln.NotificationBalloon
            .ArrowPoint = New Point(600, 500)
            .Text = "Closes in a while"
            .TimeOut = 300
            .CloseButton = True
        End With
        Dim tip As Form = Nothing
        Using New UI(Sub(noti)
                         ' After the reset, only the close button is set, so the balloon's only
                         ' PictureBox is the close button, and Single would throw if there were
                         ' more.
                         UI.Press(noti.Controls.OfType(Of PictureBox)().Single())
                         UI.Closes(noti)
                     End Sub,
                     Sub(f) tip = f)
            bln.ShowNotificationBalloonDialog()
            bln.TipBalloon("A tip", 12, False, Nothing, 0)
            UI.Within(5, Function() tip IsNot Nothing)
            ' The condition is never true, so this waits the full period. That lets the 300
            ' time-out lapse, had it still been running, before the tip is moved and checked.
            UI.Within(1, Function() False)
            bln.HideBalloonToMove()
            ' HideBalloonToMove has moved the tip left of the screen. The failure message shows
            ' the tip's actual bounds.
            Assert.True(tip.Right <= 0, tip.Bounds.ToString())
        End Using
    End Sub

End Class
