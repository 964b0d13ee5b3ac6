Imports BlnDialog7

''' <summary>BlnDialog7's Balloon as a caller uses it, behind the trial form that shows without a licence.</summary>
Public Class BalloonTests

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
        Using New UI(Sub(f)
                         registerLink = UI.Named(f, "lnklRegister").Visible
                         UI.TrialForm(f)
                     End Sub)
            bln = New Balloon()
        End Using
        Assert.True(registerLink)
        Using New UI(Sub(f) UI.PressButton(f, "Ok"))
            Assert.Equal(Balloon.MessageBalloonResult.OK, bln.Message("Works", "Trial"))
        End Using
    End Sub

    <Fact>
    Public Sub Message_ShowsTextCaptionAndButtonsAndReturnsThePressedButton()
        Dim bln As Balloon = NewBalloon()
        Dim texts As New List(Of String), result As Balloon.MessageBalloonResult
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
        Assert.Equal({"Option &one", "Option &two", "Form balloon", "Choose one", "A comment"}, shown.OrderBy(Function(s) s.StartsWith("Option") = False).ToList())
        Assert.Equal(2, bln.FormBalloon.ButtonPressed)
        Assert.Equal(0, bln.FormBalloon.OptionPressed)
        ' Mono's TextBox breaks lines with vbLf alone.
        Assert.Equal("ab" & vbLf & "c", bln.FormBalloon.TextBoxText.Replace(vbCr, ""))
        Assert.Equal({"1:2:ab" & vbLf & "c"}, clicks.Select(Function(c) c.Replace(vbCr, "")))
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
        Assert.Equal(0, bln.FormBalloon.ButtonPressed)
        Assert.Equal(2, bln.FormBalloon.OptionPressed)
    End Sub

End Class
