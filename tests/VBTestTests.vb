Imports BlnDialog7
Imports VBTest

''' <summary>
''' The demo program as its start runs it: the trial form, then Form1, whose buttons are clicked and
''' whose balloons and message boxes are answered as a user would.
''' </summary>
Public Class VBTestTests

    ''' <summary>Runs the program; the steps after the trial form get Form1, then each form that opens.</summary>
    Private Sub RunDemo(ByVal ParamArray steps() As Action(Of Form))
        Using New UI({UI.TrialForm}.Concat(steps).ToArray())
            Form1.Main()
        End Using
    End Sub

    ''' <summary>A step that answers a message box, keeping its text.</summary>
    Private Function Answer(ByVal texts As List(Of String)) As Action(Of Form)
        Return Sub(box)
                   texts.Add(UI.MessageText(box))
                   UI.Click(box, "OK")
               End Sub
    End Function

    <Fact>
    Public Sub Start_LoadsTheCharacterAtTheFormsLowerRightCornerAndHandsItToTheBalloon()
        Dim place As Point, expected As Point, shown As Boolean, held As Object = Nothing
        RunDemo(Sub(f)
                    Dim main As Form1 = CType(f, Form1)
                    place = New Point(character.Left, character.Top)
                    expected = New Point(main.Left + main.Width - character.Width, main.Top + main.Height - character.Height - 15)
                    shown = Application.OpenForms.Cast(Of Form).Any(Function(w) w.Bounds = New Rectangle(place, New Size(character.Width, character.Height)) AndAlso w.Visible)
                    held = main.Balloon1.CharacterObject
                    main.Close()
                End Sub)
        ' Form1 is placed on the screen while it loads, a pixel or so from where it then stays.
        Assert.InRange(place.X - expected.X, -2, 2)
        Assert.InRange(place.Y - expected.Y, -2, 2)
        Assert.True(shown)
        Assert.Same(character, held)
    End Sub

    <Fact>
    Public Sub MessageButtons_ReportThePressedBalloonButton()
        Dim reports As New List(Of String), captions As New List(Of String)
        RunDemo(Sub(f)
                    CType(f, Form1).Button4.PerformClick()
                    CType(f, Form1).Button5.PerformClick()
                    CType(f, Form1).Button29.PerformClick()
                    f.Close()
                End Sub,
                Sub(bln) UI.PressButton(bln, "No"),
                Answer(reports),
                Sub(bln)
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
                    UI.TypeInto(bln.Controls.OfType(Of TextBox)().Single(), "")
                    UI.PressButton(bln, "Ok")
                End Sub)
        Assert.Equal({"You wrote: Ann."}, reports)
    End Sub

    <Fact>
    Public Sub FormBalloonButtons_ReadBackOptionsTextAndEnterActions()
        Dim reports As New List(Of String), stopOnClose As Boolean = True
        RunDemo(Sub(f)
                    Dim main As Form1 = CType(f, Form1)
                    main.Button9.PerformClick()
                    main.Button33.PerformClick()
                    main.Button34.PerformClick()
                    stopOnClose = main.Balloon1.StopAniOnClose
                    f.Close()
                End Sub,
                Sub(bln)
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

End Class
