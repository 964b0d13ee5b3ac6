Imports BalloonExample

''' <summary>
''' BlnDialogW7 through the example that does its host's part, and both libraries' designer editors
''' opened from the example's PropertyGrids.
''' </summary>
Public Class ExampleTests

    ''' <summary>
    ''' Reads the example form's lblResult, which the assertions below expect to hold "caller:
    ''' result" text such as "Message: Yes" after each balloon has been answered.
    ''' </summary>
    Private Function Shown(ByVal f As Form) As String
        Return UI.Named(f, "lblResult").Text
    End Function

    <Fact>
    Public Sub Licence_WithoutItsKeyEachLibraryShowsTheTrialFormAndThenWorks()
        ' links gets one entry for each trial form that opens, recording whether its lnklRegister
        ' showed. With both libraries unlicensed, two trial forms open before the example form, so
        ' two True entries are expected.
        Dim links As New List(Of Boolean), result As String = Nothing
        ' The same step answers both trial forms: it records the register link, then closes the
        ' form through UI.TrialForm, which also asserts the form's name.
        Dim trial = Sub(f As Form)
                        links.Add(UI.Named(f, "lnklRegister").Visible)
                        UI.TrialForm(f)
                    End Sub
        ' The steps take the forms as they open: the first trial form, the second trial form, the
        ' example form, then the balloon that the Message button shows.
        Using New UI(trial, trial,
                     Sub(f)
                         ' The result is read straight after Click, so the balloon has already
                         ' been answered by the last step and its handler has written the label.
                         UI.Click(f, "Message")
                         result = Shown(f)
                         f.Close()
                     End Sub,
                     Sub(bln) UI.PressButton(bln, "Yes"))
            ' Main returns once the example form closes. Leaving Using then throws any error
            ' collected inside a step, or fails if a step was never reached.
            frmExample.Main()
        End Using
        Assert.Equal({True, True}, links)
        Assert.Equal("Message: Yes", result)
    End Sub

    <Fact>
    Public Sub ExampleButtons_CallTheBalloonAndShowWhatItReturnsOrRaises()
        ' main is set by the example form's step so that the later steps, which receive the
        ' balloons, can click its next button.
        Dim results As New List(Of String), main As Form = Nothing
        Dim keep = Sub() results.Add(Shown(main))
        ' After the two trial forms and the example form, the steps answer in order the Input
        ' balloon, the Form balloon, the notification, the quick notification, the tip and the
        ' suggest. From the notification on, each step clicks the button that opens the next form.
        Using New UI(UI.TrialForm, UI.TrialForm,
                     Sub(f)
                         main = f
                         ' keep runs straight after Input and Form balloon, so each of those
                         ' balloons is answered before its Click returns.
                         UI.Click(f, "Input")
                         keep()
                         UI.Click(f, "Form balloon")
                         keep()
                         UI.Click(f, "Notification")
                     End Sub,
                     Sub(bln)
                         ' Single throws unless the Input balloon holds exactly one text box.
                         ' TypeInto clears that box and types "Ann" through xdotool.
                         UI.TypeInto(bln.Controls.OfType(Of TextBox)().Single(), "Ann")
                         UI.PressButton(bln, "Ok")
                     End Sub,
                     Sub(bln)
                         ' The expected "button 0, option 2, text " shows that this press on the
                         ' second option's label closes the balloon by itself, with no button and
                         ' no text.
                         UI.Press(UI.Label(bln, "Option two"))
                         UI.Closes(bln)
                     End Sub,
                     Sub(noti)
                         ' The condition never holds, so this only pumps the window loop for half
                         ' a second before the option is pressed.
                         UI.Within(0.5, Function() False)
                         UI.Press(UI.Label(noti, "Option one"))
                         ' The notification reports through an event. Waiting until it hides gives
                         ' that handler time to write "OnNotiBlnOptButtonClick: 2, 1" before keep
                         ' reads it.
                         UI.Within(3, Function() Not noti.Visible)
                         keep()
                         UI.Click(main, "Quick notification")
                     End Sub,
                     Sub(noti)
                         ' The quick notification is not closed here; its last label's text is
                         ' recorded and Dispose later closes what stays open.
                         results.Add(noti.Controls.OfType(Of Label)().Last().Text)
                         UI.Click(main, "Tip")
                     End Sub,
                     Sub(tip)
                         ' Ticks the tip's only check box; "OnTipClose: 3, True" expects that
                         ' checked state.
                         UI.Press(tip.Controls.OfType(Of CheckBox)().Single())
                         UI.PressButton(tip, "Ok")
                         UI.Within(3, Function() Not tip.Visible)
                         keep()
                         UI.Click(main, "Suggest")
                     End Sub,
                     Sub(suggest)
                         ' Press clicks the suggest at its middle. After it hides, the label holds
                         ' "OnSuggestClick: 4".
                         UI.Press(suggest)
                         UI.Within(3, Function() Not suggest.Visible)
                         keep()
                         main.Close()
                     End Sub)
            frmExample.Main()
        End Using
        ' The order follows the keep calls, with the quick notification's text added by its own
        ' step between them.
        Assert.Equal({"Input: Ann", "Form balloon: button 0, option 2, text ", "OnNotiBlnOptButtonClick: 2, 1",
                      "A quick notification.", "OnTipClose: 3, True", "OnSuggestClick: 4"}, results)
    End Sub

    ''' <summary>Selects the property in the grid, as a click on its row does, and clicks the button that opens its editor.</summary>
    Private Sub OpenEditor(ByVal grid As PropertyGrid, ByVal name As String)
        ' Climbs from the selected item to the root, so the search covers every category of the
        ' grid.
        Dim root As GridItem = grid.SelectedGridItem
        Do While root.Parent IsNot Nothing
            root = root.Parent
        Loop
        ' Find matches the displayed label, so name must be the label that the grid shows for the
        ' property.
        grid.SelectedGridItem = Find(root, name)
        ' Mono shows the row's editor button once it has handled the selection.
        Application.DoEvents()
        ' The editor button is taken as the first visible Button below the grid that is not one of
        ' its direct children. The form that the click opens is the next one that the UI steps
        ' answer.
        UI.Find(Of Button)(grid, Function(b) b.Visible AndAlso b.Parent IsNot grid).PerformClick()
    End Sub

    Private Function Find(ByVal item As GridItem, ByVal name As String) As GridItem
        ' Depth-first and pre-order: an item is tested before its children, the first match wins,
        ' and Nothing comes back when no label matches.
        If item.Label = name Then Return item
        For Each child As GridItem In item.GridItems
            Dim found As GridItem = Find(child, name)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Picks the third style, MSWindowsXP, in the ArrowStyle drop-down: the pointer names it, a click takes it.</summary>
    Private Sub PickXPArrow(ByVal dropDown As Form)
        Dim arrows As Control = UI.Named(dropDown, "pctArrows")
        ' Five sixths of the width is the middle of the last of three equal parts. For a 120 px
        ' wide picture, x is 100.
        Dim p As Point = arrows.PointToScreen(New Point(arrows.Width * 5 \ 6, arrows.Height \ 2))
        ' Moving 3 px to the left first and then onto p makes the pointer really move onto p, even
        ' when it already rests there.
        UI.Xdo("mousemove " & p.X - 3 & " " & p.Y & " mousemove " & p.X & " " & p.Y & " click 1")
    End Sub

    ''' <summary>Names the first style, MSAgent, with the pointer, then leaves the drop-down by a click beside it, taking nothing.</summary>
    Private Sub HoverAgentArrow(ByVal dropDown As Form)
        Dim arrows As Control = UI.Named(dropDown, "pctArrows")
        ' One sixth of the width is the middle of the first of three equal parts. For 120 px, x is
        ' 20.
        Dim p As Point = arrows.PointToScreen(New Point(arrows.Width \ 6, arrows.Height \ 2))
        ' A fixed point inside the example form, outside the drop-down, where the closing click
        ' lands.
        Dim away As Point = Application.OpenForms("frmExample").PointToScreen(New Point(70, 390))
        UI.Xdo("mousemove " & p.X - 3 & " " & p.Y & " mousemove " & p.X & " " & p.Y & " mousemove " & away.X & " " & away.Y & " click 1")
    End Sub

    ''' <summary>The About box is the trial form without its trial rows; its Ok closes it.</summary>
    Private Function AboutBox(ByVal shown As List(Of Boolean)) As Action(Of Form)
        Return Sub(about)
                   ' The entry is True when the register link is hidden, which marks the About box
                   ' apart from the trial form.
                   shown.Add(Not UI.Named(about, "lnklRegister").Visible)
                   UI.Click(about, "Ok")
               End Sub
    End Function

    <Fact>
    Public Sub DesignerEditors_SetTheArrowStyleAndTheSkinAndLeaveAboutAsItWas()
        ' about gets one entry for each About box; two are opened, one from each grid.
        Dim main As frmExample = Nothing, about As New List(Of Boolean)
        Dim skin As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Gray.bds")
        ' The editors open in the order of these steps: W7 arrow drop-down, W7 About, 7 arrow
        ' drop-down, 7 SkinFile file dialog, 7 About.
        Using New UI(UI.TrialForm, UI.TrialForm,
                     Sub(f)
                         main = CType(f, frmExample)
                         OpenEditor(main.pgBalloonW7, "ArrowStyle")
                         OpenEditor(main.pgBalloonW7, "About")
                         OpenEditor(main.pgBalloon7, "ArrowStyle")
                         OpenEditor(main.pgBalloon7, "SkinFile")
                         OpenEditor(main.pgBalloon7, "About")
                         f.Close()
                     End Sub,
                     AddressOf PickXPArrow,
                     AboutBox(about),
                     AddressOf PickXPArrow,
                     Sub(dialog)
                         UI.OpenFile(dialog, skin)
                     End Sub,
                     AboutBox(about))
            frmExample.Main()
        End Using
        Assert.Equal(BlnDialogW7.Balloon.ArrowStyleConst.MSWindowsXP, main.Balloon1.ArrowStyle)
        Assert.Equal(BlnDialog7.Balloon.ArrowStyleConst.MSWindowsXP, main.Balloon7.ArrowStyle)
        Assert.Equal(skin, main.Balloon7.SkinFile)
        ' Loading Gray.bds sets Balloon7's BackColor to gray 212, 212, 212, the same value that
        ' the skins test in VBTestTests reads.
        Assert.Equal(Color.FromArgb(212, 212, 212).ToArgb(), main.Balloon7.BackColor.ToArgb())
        Assert.Equal({True, True}, about)
        ' Opening About and leaving it with Ok does not store anything in either control's About
        ' property.
        Assert.Null(main.Balloon1.About)
        Assert.Null(main.Balloon7.About)
    End Sub

    <Fact>
    Public Sub ArrowStyleEditor_LeftWithoutAClickKeepsTheStyle()
        Dim main As frmExample = Nothing
        Using New UI(UI.TrialForm, UI.TrialForm,
                     Sub(f)
                         main = CType(f, frmExample)
                         OpenEditor(main.pgBalloon7, "ArrowStyle")
                         f.Close()
                     End Sub,
                     AddressOf HoverAgentArrow)
            frmExample.Main()
        End Using
        ' The click beside the drop-down takes nothing, so Balloon7 keeps the MSOffice style it
        ' had before the editor opened.
        Assert.Equal(BlnDialog7.Balloon.ArrowStyleConst.MSOffice, main.Balloon7.ArrowStyle)
    End Sub

End Class
