Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Drawing2D


Friend Class frmNotiBalloon
    Inherits frmBlnBase

#Region "Event Procedures"

''' <summary>
''' Besides the form itself, this handler is attached to the title, text and comment labels, so
''' clicking any plain text closes a non-modal balloon; a modal one ignores these clicks.
''' </summary>
Private Sub frmNotiBalloon_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
    If mbDialog Then Exit Sub

    pBalloon.miVisibleBalloon = Balloon.VisibleBalloonConst.NoneVisible 'para que realmente se oculte el Balloon al no ser
    Me.Close()                                                          'el ultimo visible
End Sub

''' <summary>
''' Only option buttons get their focus frame from the form's Paint, because their labels are
''' children of the form (see AddOptButton); button frames are drawn inside the button picture box
''' by pctButtons_Paint.
''' </summary>
Private Sub frmNotiBalloon_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
    Dim iLblIndex As Integer

    If mbDrawFocus Then
        With marrCtlFocus(miCtrlConFoco - 1)
            If .Type = Balloon.ControlType.OptButton Then
                'Si el control con el foco es un optbutton, debe pintarse un rectangulo para
                'indicar que ese control esta con el foco
                iLblIndex = .Index
                ' The frame starts MGN_OBTN_FOCUS pixels up and left of the label but is only that
                ' much wider and taller, e.g. a label at (50,100) of 80x15 gives a rectangle at
                ' (49,99) of 81x16.
                eventArgs.Graphics.DrawRectangle(Me.mPenFocusOBtn, malblOptButton(iLblIndex).Left - MGN_OBTN_FOCUS, malblOptButton(iLblIndex).top - MGN_OBTN_FOCUS, _
                                                 malblOptButton(iLblIndex).width + MGN_OBTN_FOCUS, malblOptButton(iLblIndex).Height + MGN_OBTN_FOCUS)
            End If
        End With
    End If
End Sub

''' <summary>
''' Shift is recorded on both key down and key up so btnCatchFocus_Enter knows whether focus is
''' cycling forward or backward.
''' </summary>
Private Sub frmNotiBalloon_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
    mbShiftDown = eventArgs.Shift
End Sub

''' <summary>
''' Enter activates whatever miCtrlConFoco points at; Alt plus a key looks through every focus entry
''' for a matching access key; a plain key looks only at buttons, and never while the text box has
''' focus so typed letters reach it.
''' </summary>
Private Sub frmNotiBalloon_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    Dim iCtr As Integer

    mbShiftDown = eventArgs.Shift

    If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then 'Enter?
        With marrCtlFocus(miCtrlConFoco - 1)
            If .Type = Balloon.ControlType.Button Then
                ' Calling the click handler directly stores ButtonPressed, raises the event and
                ' closes, exactly as a mouse release over the button would.
                pctButtons_Click(mapctButton(.Index), eventArgs)
            ElseIf .Type = Balloon.ControlType.TextBox Then
                'Si el foco esta en el textbox, y el textbox esta asignado
                'el aceptar o cerrar, se ejecuta este, sino no se hace nada
                If miTBoxEnterAction = Balloon.TextBoxEnterActionConst.ClickFirstButton And miBtnCant > 0 Then
                    'Hacer aceptar o cerrar
                    pctButtons_Click(mapctButton.Item(0), eventArgs)
                End If
            ElseIf .Type = Balloon.ControlType.OptButton Then
                pctOptButtons_Click(mapctOptButton(.Index), eventArgs)
            End If
        End With
    ElseIf eventArgs.Alt Then
        ' KeyCodeAccess holds the uppercase character code after '&' in the caption, which for
        ' letters equals the Keys value, e.g. "&Yes" gives 89 = Keys.Y. The first matching entry
        ' wins.
        For iCtr = 0 To marrCtlFocus.GetLength(0) - 1
            If marrCtlFocus(iCtr).KeyCodeAccess = eventArgs.KeyCode Then
                ' Focus is moved before the click so the chosen control is the focused one when
                ' the balloon reacts.
                ChangeFocus(marrCtlFocus(iCtr).TabIndex)
                With marrCtlFocus(iCtr)
                    If .Type = Balloon.ControlType.Button Then
                        pctButtons_Click(mapctButton(.Index), eventArgs)
                    ElseIf .Type = Balloon.ControlType.OptButton Then
                        pctOptButtons_Click(mapctOptButton(.Index), eventArgs)
                    End If
                End With
                Exit For
            End If
        Next iCtr
    Else
        'Sino se presiono una tecla comandada y esta en la KeyCodeAccess
        'buscar en el arreglo si existe alguna tecla access
        If marrCtlFocus(miCtrlConFoco - 1).Type <> Balloon.ControlType.TextBox Then 'Excluir las letras en caso de tener el foco en el TextBox
            For iCtr = 0 To marrCtlFocus.GetLength(0) - 1
                'No hay opciones para tecla de acceso que no sea boton
                If (marrCtlFocus(iCtr).Type = Balloon.ControlType.Button And marrCtlFocus(iCtr).KeyCodeAccess = eventArgs.KeyCode) Then
                    ChangeFocus(marrCtlFocus(iCtr).TabIndex)
                    pctButtons_Click(mapctButton.Item(marrCtlFocus(iCtr).Index), eventArgs)
                    Exit For
                End If
            Next iCtr
        End If
    End If
End Sub

''' <summary>
''' Receiving focus here moves focus on to the next entry in marrCtlFocus, or to the previous one
''' when Shift is down, wrapping at both ends. With three entries, Tab from entry 3 gives 4, which
''' wraps to 1, and Shift+Tab from 1 gives 0, which wraps to 3. ChangeFocus also calls this to step
''' over disabled option buttons.
''' </summary>
Private Sub btnCatchFocus_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCatchFocus.Enter
    ' Until the first activation the focus list may not be set up, so focus arriving here is
    ' ignored.
    If mbActivated = False Then Exit Sub

    If (mbShiftDown) Then
        miCtrlConFoco = miCtrlConFoco - 1
        If miCtrlConFoco = 0 Then miCtrlConFoco = marrCtlFocus.GetLength(0)
    Else
        miCtrlConFoco = miCtrlConFoco + 1
        If miCtrlConFoco > marrCtlFocus.GetLength(0) Then miCtrlConFoco = 1
    End If

    ChangeFocus(miCtrlConFoco)
End Sub

''' <summary>
''' Runs only on the first activation. A non-modal balloon has mbActivated set in ShowMe before
''' showing, so this returns at once and focus stays where SetDefaultButton or nothing left it.
''' </summary>
Private Sub frmNotiBalloon_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
    If mbActivated = True Then Exit Sub
    ' A text box, when present, takes initial focus over the default button chosen by
    ' SetDefaultButton.
    If pBalloon.NotificationBalloon.TextBox = True Then
        miCtrlConFoco = miTabIdxTBox
    End If
    ChangeFocus(miCtrlConFoco)
    mbActivated = True
End Sub

''' <summary>
''' The shared NotificationBalloon lists are emptied here, so anything reading Buttons or
''' OptionButtons after close sees them empty. The time-out stops with the balloon, however it closes.
''' </summary>
Private Sub frmNotiBalloon_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    If Not tmrTimeOut Is Nothing Then tmrTimeOut.Enabled = False
    ''Liberar memoria
    pBalloon.NotificationBalloon.OptionButtons.Clear()
    pBalloon.NotificationBalloon.Buttons.Clear()
End Sub

''' <summary>
''' The timer exists only when TimeOut is non-zero (SetTimeOut); expiry closes the balloon without
''' recording a button or option.
''' </summary>
Private Sub tmrTimeOut_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    pBalloon.miVisibleBalloon = Balloon.VisibleBalloonConst.NoneVisible 'para que realmente se oculte el Balloon al no ser
    Me.Close()                                                          'el ultimo visible
End Sub

#End Region

#Region "Control Events"


''' <summary>
''' The button Tag is its index in mapctButton and malblButton, set in SetCtlFocusProperties.
''' Painting copies the part of the form's background image under the button, draws the bitmap strip
''' for its state, shifts the label for the pressed look, then adds the focus frame.
''' </summary>
Private Sub pctButtons_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs)
    Dim index As Integer

    index = CType(eventSender.tag, Integer)

    If Not Me.BackgroundImage Is Nothing Then
        ' This DrawImage overload copies the source rectangle at the button's own position in the
        ' form, so the picture box blends with the balloon background around the bitmap's
        ' transparent areas.
        eventArgs.Graphics.DrawImage(Me.BackgroundImage, 0, 0, _
                                     New System.Drawing.RectangleF(CType(mapctButton(index).left, System.Single), _
                                                                  CType(mapctButton(index).top, System.Single), miBtnWidth, miBtnHeight), _
                                                                  Drawing.GraphicsUnit.Pixel)

    End If

    ' Only the hovered button uses the strip at miBtnStateTop; every other button draws the first
    ' strip at row 0. For example, a state whose value is 2 with 23-pixel strips reads rows 46 to
    ' 68.
    If index = miBtnOver Then
        eventArgs.Graphics.DrawImage(mbitmapButton, New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, miBtnStateTop, miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
    Else
        eventArgs.Graphics.DrawImage(mbitmapButton, New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, 0, miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
    End If

    ' Once the label has been shifted for Down, mbLabelBtnDown keeps it there until
    ' pctButtons_MouseUp clears the flag, even if later paints see another state.
    If mbLabelBtnDown = False Then
        If miBtnOver = index Then
            Select Case miBtnState
                Case Balloon.ButtonState.Flat, Balloon.ButtonState.Up, Balloon.ButtonState.Disabled
                    malblButton(miBtnOver).Location = New System.Drawing.Point(mLabelPos(miBtnOver).X, mLabelPos(miBtnOver).Y)
                Case Balloon.ButtonState.Down
                    malblButton(miBtnOver).Location = New Point(mLabelPos(miBtnOver).X + 1, mLabelPos(miBtnOver).Y + 1)
                    mbLabelBtnDown = True
            End Select
        Else
            malblButton(index).Location = New System.Drawing.Point(mLabelPos(index).X, mLabelPos(index).Y)
        End If
    End If


    ' The frame is drawn only on the button whose TabIndex equals miCtrlConFoco, and only while it
    ' holds focus (mbDrawFocus) and DrawFocus is enabled.
    If pBalloon.DrawFocus And mbDrawFocus And CType(eventSender.TabIndex, Integer) = miCtrlConFoco Then
        eventArgs.Graphics.DrawRectangle(Me.mPenFocus, mLabelPos(index).X - 1, mLabelPos(index).Y - 1, _
                                         malblButton(index).width, malblButton(index).Height + 1)
    End If

    Exit Sub

End Sub

''' <summary>
''' Same scheme as button painting: the background under the control is copied first, then either
''' the state strip for the hovered option or the first strip for the rest.
''' </summary>
Private Sub pctOptButtons_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs)
    If Not BackgroundImage Is Nothing Then
        eventArgs.Graphics.DrawImage(BackgroundImage, 0, 0, _
                                     New System.Drawing.RectangleF(CType(mapctOptButton(eventSender.tag).left, System.Single), _
                                                                  CType(mapctOptButton(eventSender.tag).top, System.Single), miOptBtnWidth, miOptBtnHeight), _
                                                                  Drawing.GraphicsUnit.Pixel)

    End If

    If (CType(eventSender.Tag, Integer) = miOptBtnOver) Then
        eventArgs.Graphics.DrawImage(mbitmapOptButton, New Rectangle(0, 0, miOptBtnWidth, miOptBtnHeight), 0, miBtnStateTop, miOptBtnWidth, miOptBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
    Else
        eventArgs.Graphics.DrawImage(mbitmapOptButton, New Rectangle(0, 0, miOptBtnWidth, miOptBtnHeight), 0, 0, miOptBtnWidth, miOptBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
    End If
End Sub

''' <summary>
''' The close button's Tag is fixed to 1 in ColocarCloseButton, so it shows the hover strip while
''' miCloseBtnOver is 1.
''' </summary>
Private Sub pctCloseButton_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs)
    If Not BackgroundImage Is Nothing Then
        eventArgs.Graphics.DrawImage(BackgroundImage, 0, 0, _
                                    New System.Drawing.RectangleF(pctCloseButton.Left, pctCloseButton.Top, miCloseBtnWidth, miCloseBtnHeight), _
                                    Drawing.GraphicsUnit.Pixel)

    End If

    If (CType(eventSender.Tag, Integer) = miCloseBtnOver) Then
        eventArgs.Graphics.DrawImage(mbitmapCloseButton, New Rectangle(0, 0, miCloseBtnWidth, miCloseBtnHeight), 0, miBtnStateTop, _
                                                         miCloseBtnWidth, miCloseBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
    Else
        eventArgs.Graphics.DrawImage(mbitmapCloseButton, New Rectangle(0, 0, miCloseBtnWidth, miCloseBtnHeight), 0, 0, _
                                         miCloseBtnWidth, miCloseBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
    End If
End Sub

''' <summary>
''' Raised by the picture box and by its label alike; both carry the same Tag, so the same button
''' index is marked as hovered.
''' </summary>
Private Sub pctButtons_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    miBtnOver = eventSender.tag
    SetButtonState(eventSender, Balloon.ButtonState.Up)
End Sub

Private Sub pctOptButtons_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    miOptBtnOver = eventSender.tag
    SetOptButtonState(eventSender, Balloon.ButtonState.Up)

    Exit Sub

End Sub

Private Sub pctCloseButton_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    miCloseBtnOver = eventSender.tag
    SetCloseButtonState(eventSender, Balloon.ButtonState.Up)
End Sub

Private Sub pctButtons_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    'Si ha salido y no esta sobre algun boton
    'si el mouse se salio y no esta sobre algun otro botón
    Dim bOutMouse As Boolean

    ' True while the cursor is still inside the hovered button's screen rectangle, as when it
    ' moves from the picture box onto its own label, which raises MouseLeave. Hover is cleared
    ' only once the cursor is really outside.
    ' Under X a button can hear of the same leave twice, the second time with no button under the
    ' mouse.
    If miBtnOver = -1 Then Exit Sub
    ' The test uses screen coordinates, built from the form's Left/Top plus the button's Left/Top.
    ' A form at (100,200) and a 75x23 button at (30,150) accept X in 130 to 204 and Y in 350 to
    ' 372.
    bOutMouse = (Control.MousePosition.X >= Me.Left + mapctButton(miBtnOver).Left) And (Control.MousePosition.X < ((Me.Left + mapctButton(miBtnOver).Left) + mapctButton(miBtnOver).Width)) And _
                (Control.MousePosition.Y >= Me.Top + mapctButton(miBtnOver).Top) And (Control.MousePosition.Y < ((Me.Top + mapctButton(miBtnOver).Top) + mapctButton(miBtnOver).Height))

    If Not bOutMouse Then
        SetButtonState(eventSender, Balloon.ButtonState.Flat)
        miBtnOver = -1
    End If

    Exit Sub

End Sub

''' <summary>
''' Option buttons drop their hover on any leave, with no check for the cursor having moved onto
''' their label.
''' </summary>
Private Sub pctOptButtons_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    SetOptButtonState(eventSender, Balloon.ButtonState.Flat)
    miOptBtnOver = -1

    Exit Sub

End Sub

Private Sub pctCloseButton_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    SetCloseButtonState(eventSender, Balloon.ButtonState.Flat)
    miCloseBtnOver = -1

    Exit Sub

End Sub

''' <summary>
''' Pressing a button that is not the current focus entry moves both miCtrlConFoco and real focus to
''' it, so its Enter handler draws the focus frame, then shows the pressed strip.
''' </summary>
Private Sub pctButtons_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    If miCtrlConFoco <> CType(eventSender.TabIndex, Integer) Then
        miCtrlConFoco = eventSender.TabIndex
        mapctButton(eventSender.tag).focus()
    End If
    SetButtonState(eventSender, Balloon.ButtonState.Down)

    Exit Sub

End Sub

Private Sub pctOptButtons_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    If miCtrlConFoco <> CType(eventSender.TabIndex, Integer) Then
        miCtrlConFoco = eventSender.TabIndex
        mapctOptButton(eventSender.tag).focus()
    End If

    SetOptButtonState(eventSender, Balloon.ButtonState.Down)

    Exit Sub

End Sub

Private Sub pctCloseButton_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    SetCloseButtonState(eventSender, Balloon.ButtonState.Down)
    Exit Sub
End Sub

''' <summary>
''' Buttons have no Click handler (see AddButton); the click happens here, and only if the cursor is
''' released over the hovered button, so dragging off before release cancels it.
''' </summary>
Private Sub pctButtons_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    'Si ha salido y esta sobre algun boton
    'si el mouse se salio y no esta sobre algun otro botón
    Dim bInMouse As Boolean


    SetButtonState(eventSender, Balloon.ButtonState.Up)
    ' Releases the label shift latched in pctButtons_Paint.
    mbLabelBtnDown = False

    bInMouse = (Control.MousePosition.X >= Me.Left + mapctButton(miBtnOver).Left) And (Control.MousePosition.X < ((Me.Left + mapctButton(miBtnOver).Left) + mapctButton(miBtnOver).Width)) And _
                (Control.MousePosition.Y >= Me.Top + mapctButton(miBtnOver).Top) And (Control.MousePosition.Y < ((Me.Top + mapctButton(miBtnOver).Top) + mapctButton(miBtnOver).Height))

    If bInMouse Then
        pctButtons_Click(eventSender, eventArgs)
    End If

    Exit Sub

End Sub

''' <summary>
''' Option selection comes from their Click event, wired in AddOptButton, so a release only restores
''' the hover look.
''' </summary>
Private Sub pctOptButtons_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    SetOptButtonState(eventSender, Balloon.ButtonState.Up)

    Exit Sub

End Sub

Private Sub pctCloseButton_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    SetCloseButtonState(eventSender, Balloon.ButtonState.Up)

    Exit Sub

End Sub


''' <summary>
''' The invalidate makes pctButtons_Paint run again with mbDrawFocus set, which draws the frame
''' around this button's label.
''' </summary>
Private Sub pctButtons_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    mbDrawFocus = True
    miCtrlConFoco = CType(eventSender.TabIndex, Integer)
    'Es necesario el punto siguiente
    mapctButton(eventSender.tag).Invalidate()
    Exit Sub

End Sub

''' <summary>
''' Repainting with mbDrawFocus cleared removes the frame from the button that lost focus.
''' </summary>
Private Sub pctButtons_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    mbDrawFocus = False
    'Es necesario el punto siguiente
    mapctButton(eventSender.tag).Invalidate()
    Exit Sub

End Sub

''' <summary>
''' The focus frame for option buttons is drawn on the form, so the form region it covers is
''' invalidated, one pixel larger than the frame so its right and bottom edges are cleared too.
''' </summary>
Private Sub pctOptButtons_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Dim index As Integer

    mbDrawFocus = False
    index = eventSender.tag
    Me.Invalidate(New System.Drawing.Rectangle(CType(malblOptButton(index).Left - MGN_OBTN_FOCUS, Integer), CType(malblOptButton(index).top - MGN_OBTN_FOCUS, Integer), _
                 CType(malblOptButton(index).width + MGN_OBTN_FOCUS + 1, Integer), CType(malblOptButton(index).Height + MGN_OBTN_FOCUS + 1, Integer)))

    Exit Sub

End Sub

''' <summary>
''' Marks this option as the focus entry and repaints the form area around its label so the form
''' Paint draws the frame.
''' </summary>
Private Sub pctOptButtons_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Dim index As Integer

    miCtrlConFoco = eventSender.TabIndex
    mbDrawFocus = True
    index = eventSender.tag
    'Es necesario el punto siguiente
    Me.Invalidate(New System.Drawing.Rectangle(CType(malblOptButton(index).Left - MGN_OBTN_FOCUS, Integer), CType(malblOptButton(index).top - MGN_OBTN_FOCUS, Integer), _
                 CType(malblOptButton(index).width + MGN_OBTN_FOCUS + 1, Integer), CType(malblOptButton(index).Height + MGN_OBTN_FOCUS + 1, Integer)))

    Exit Sub

End Sub

''' <summary>
''' Keeps miCtrlConFoco on the text box entry when it is clicked, so Enter and the Shift-Tab cycling
''' start from it.
''' </summary>
Private Sub txtTextBox_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    If miCtrlConFoco <> CType(eventSender.TabIndex, Integer) Then
        miCtrlConFoco = eventSender.TabIndex
    End If
End Sub
Private Sub txtTextBox_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    If miCtrlConFoco <> CType(eventSender.TabIndex, Integer) Then
        miCtrlConFoco = eventSender.TabIndex
    End If
End Sub


''' <summary>
''' ButtonPressed is 1-based (Tag 0 gives 1) and OptionPressed 0 marks that no option was chosen.
''' Both are stored before the event is raised so handlers can read them; the Closing handler later
''' clears only the Buttons and OptionButtons lists.
''' </summary>
Private Sub pctButtons_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    pBalloon.NotificationBalloon.OptionPressed = 0
    pBalloon.NotificationBalloon.ButtonPressed = CType(eventSender.tag, Integer) + 1
    If txtTextBox Is Nothing Then
        pBalloon.NotificationBalloon.TextBoxText = Nothing
    Else
        pBalloon.NotificationBalloon.TextBoxText = txtTextBox.Text
    End If
    ' The timer is stopped first so it cannot close the balloon again while the close effect runs.
    If Not tmrTimeOut Is Nothing Then tmrTimeOut.Enabled = False

    MakeCloseEffect() 'Realizar el efecto de cierre

    pBalloon.HideVirtual()
    pBalloon.RaiseNotiBlnButtonClick(miID, pBalloon.NotificationBalloon.ButtonPressed, pBalloon.NotificationBalloon.TextBoxText)
    Me.Close()

    Exit Sub

End Sub

Private Sub pctOptButtons_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    ' Mirrors pctButtons_Click with the roles swapped: OptionPressed is 1-based and ButtonPressed
    ' is 0.
    pBalloon.NotificationBalloon.OptionPressed = CType(eventSender.tag, Integer) + 1
    pBalloon.NotificationBalloon.ButtonPressed = 0
    If txtTextBox Is Nothing Then
        pBalloon.NotificationBalloon.TextBoxText = Nothing
    Else
        pBalloon.NotificationBalloon.TextBoxText = txtTextBox.Text
    End If
    If Not tmrTimeOut Is Nothing Then tmrTimeOut.Enabled = False

    MakeCloseEffect() 'Realizar el efecto de cierre

    pBalloon.HideVirtual()
    pBalloon.RaiseNotiBlnOptButtonClick(miID, pBalloon.NotificationBalloon.OptionPressed, pBalloon.NotificationBalloon.TextBoxText)

    Me.Close()
    Exit Sub

End Sub

Private Sub pctCloseButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    pBalloon.miVisibleBalloon = Balloon.VisibleBalloonConst.NoneVisible 'para que realmente se oculte el Balloon al no ser
    Me.Close()                                                          'el ultimo visible
End Sub

#End Region

#Region "Constants and Variables"

''' <summary>
''' Created only when needed (ColocarTextBox, ColocarCloseButton); code that reads them checks for
''' Nothing or runs only when the matching setting is on.
''' </summary>
Private WithEvents txtTextBox As System.Windows.Forms.TextBox
Private WithEvents pctCloseButton As System.Windows.Forms.PictureBox

''' <summary>
''' True for a modal balloon, which ignores background clicks and is shown with ShowDialog.
''' </summary>
Friend mbDialog As Boolean
Private mbitmapButton As Bitmap
Private mbitmapOptButton As Bitmap
Private mbitmapCloseButton As Bitmap
''' <summary>
''' Source row of the state strip; shared by buttons, option buttons and the close button, so it
''' holds whatever the last Set*State call set.
''' </summary>
Private miBtnStateTop As Integer
''' <summary>
''' Last state applied by SetButtonState, used to skip repaints that would change nothing.
''' </summary>
Private miBtnStateAnt As Integer
Private miBtnHeight As Integer
Private miBtnWidth As Integer
Private miOptBtnHeight As Integer
Private miOptBtnWidth As Integer
Private miCloseBtnHeight As Integer
Private miCloseBtnWidth As Integer

''' <summary>
''' Number of buttons, read once from NotificationBalloon.Buttons before any layout.
''' </summary>
Private miBtnCant As Integer
''' <summary>
''' 1-based position in marrCtlFocus of the focused entry, which equals that entry's TabIndex; 0
''' before focus is first set.
''' </summary>
Private miCtrlConFoco As Integer
Private miCtrlConFocoAnt As Integer

''' <summary>
''' -1 means no button is under the mouse; otherwise an index into mapctButton.
''' </summary>
Private miBtnOver As Integer = -1
Private miBtnState As Balloon.ButtonState

Private miOptBtnOver As Integer = -1
''' <summary>
''' Compared with the close button's Tag of 1; left at 0 it means not hovered.
''' </summary>
Private miCloseBtnOver As Integer

''' <summary>
''' Resting position of each button label inside its picture box, computed by CenterLabelsButtons
''' and restored by pctButtons_Paint.
''' </summary>
Private mLabelPos() As frmBlnBase.structLabelPos

'--- Forzar Bandera para que el boton deje de estar apresado aunque no s
'le quite el cursor ----------
Private mbLabelBtnDown As Boolean

''' <summary>
''' Set after the first activation (or before showing a non-modal balloon) so focus is initialised
''' only once.
''' </summary>
Private mbActivated As Boolean
Private miSepLinePosY As Integer
Private mbShiftDown As Boolean 'Bandera para saber si el boton shift esta precionado
Private miTabIdxTBox As Integer 'Indica el valor de taindex del textbox
Private mPenFocusOBtn As New Pen(Color.Black)
Private mbDrawFocus As Boolean
''' <summary>
''' Gap in pixels between an option label and its focus frame.
''' </summary>
Private Const MGN_OBTN_FOCUS As Integer = 1
'--- Variables para atender el evento -----------------------
Private miID As Integer
Private miTBoxEnterAction As Balloon.TextBoxEnterActionConst

''' <summary>
''' Parallel lists: the picture box and the label of a button share the same index, which is also
''' their Tag.
''' </summary>
Private mapctButton As New ArrayList
Private malblButton As New ArrayList

Private mapctOptButton As New ArrayList
Private malblOptButton As New ArrayList

Private tmrTimeOut As System.Windows.Forms.Timer

#End Region

#Region "Balloon Init Methods"

''' <summary>
''' Order matters. Bitmaps are loaded before the controls because AddButton sizes from miBtnWidth;
''' the balloon width is fixed before the close button and labels are placed; each Colocar call
''' stacks below the previous one through miCurrentY; the focus list is built once all controls
''' exist, and it also sets the Tags the event handlers rely on. In modal mode this call does not
''' return until the balloon closes.
''' </summary>
Public Sub InicializarForm(ByVal Dialog As Boolean)
    piIcon = pBalloon.NotificationBalloon.Icon 'Plbn.Icon
    InicializarBase()

    mbDialog = Dialog

    miBtnCant = GetCantBotones()
    SetButtonsImage()
    CrearButtonsArray()

    SetOptButtonsImage()
    CrearOptButtonsArray()

    SetCloseButtonImage()

    SetFonts()
    SetPenFocusOBtn(pBalloon.FocusFrameColor)

    Dim iWidth As Integer
    iWidth = GetWidthConBotonera()
    ' The balloon is widened to fit the button row, e.g. three 75-pixel buttons need 3*81-6 = 237,
    ' so a 200-pixel balloon becomes 239.
    miBalloonWidth = CType(IIf(iWidth > miBalloonWidth, iWidth + 2, miBalloonWidth), Integer)

    ColocarCloseButton()

    ColocarTitulo()
    ColocarText()
    ColocarOptButtons()
    If (pBalloon.NotificationBalloon.TextBox = True) Then ColocarTextBox() 'Colocar el TextBox en su Tab

    'Poner el separador si esta habilitado
    If (pBalloon.NotificationBalloon.SepLine = True) Then
        SetSepLinePositionY()
    End If
    ColocarComment()
    ColocarBotones()

    ' Converts the final miCurrentY into the balloon body height, e.g. 150 gives 150-17-6-6+2 =
    ' 123 and a form height of 123+44 = 167; the width likewise adds 46 pixels of frame and
    ' margin.
    pBalloon.BalloonHeight = (miCurrentY - 17) - 6 - 6 + 2
    Me.Width() = (miBalloonWidth) + 10 + 34 + 2
    Me.Height() = pBalloon.BalloonHeight + 10 + 34

    SetBackGroundImage()

    SetCtlFocusProperties() 'Ajustar los atributos de los controles para el foco
    MoveToPoint(pBalloon.NotificationBalloon.ArrowPoint)

    SetTimeOut()

    miID = pBalloon.NotificationBalloon.ID
    miTBoxEnterAction = pBalloon.NotificationBalloon.TextBoxEnterAction

    PlayNotiSound(piIcon)
    ShowMe(mbDialog)
End Sub

''' <summary>
''' In modal mode focus goes to the default button and ShowDialog blocks. In non-modal mode
''' mbActivated is set first and the window is shown with SW_SHOWNOACTIVATE, so the balloon appears
''' without taking activation from the current window.
''' </summary>
Private Sub ShowMe(ByVal Dialog As Boolean)
    If Dialog = True Then
        SetDefaultButton()

        If gbLayeredWin = True Then
            ' With layered windows and no show effect, the window is shown once at opacity 0 and
            ' refreshed, then hidden with the configured opacity restored, before ShowDialog shows
            ' it.
            If pBalloon.ShowEffect = Balloon.ShowEffectsConst.None Then
                Opacity = 0
                ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
                Me.Refresh()
                Me.Visible() = False
                Opacity = pBalloon.Opacity
            End If
            Me.ShowDialog()
        Else
            Me.ShowDialog()
        End If
    Else
        mbActivated = True

        If gbLayeredWin = True Then
            Opacity = 0
            ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
            ' Without a show effect the opacity is set straight away; otherwise it stays at 0
            ' until MakeOpenEffect_SW runs.
            If pBalloon.ShowEffect = Balloon.ShowEffectsConst.None Then
                Me.Refresh()
                Opacity = pBalloon.Opacity
            End If

            MakeOpenEffect_SW()
        Else
            ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
        End If
    End If
End Sub

''' <summary>
''' None plays nothing, IconSounds hands off to PlayIconSound; Custom and SystemSound play
''' asynchronously, and any exception from PlaySound is swallowed so a bad sound file cannot stop
''' the balloon.
''' </summary>
Private Sub PlayNotiSound(ByVal Icon As Integer)
    Dim sSound As String

    Select Case pBalloon.NotificationSound
        Case Balloon.NotificationSoundsConst.None
            Exit Sub
        Case Balloon.NotificationSoundsConst.Custom
            sSound = pBalloon.CustomSoundFile
        Case Balloon.NotificationSoundsConst.SystemSound
            sSound = SND_SNOTIFICATION
        Case Balloon.NotificationSoundsConst.IconSounds
            PlayIconSound(Icon)
            Exit Sub
    End Select

    Try
        PlaySound(sSound, 0, SND_ASYNC)
    Catch
        'Ignorar errores
    End Try
End Sub

#End Region

#Region "Form Init Methods"

''' <summary>
''' mLabelPos is sized to the button count before CenterLabelsButtons writes into it; with no
''' buttons the ReDim to -1 leaves it empty.
''' </summary>
Private Sub CrearButtonsArray()
    Dim iCtr As Integer
    Dim obtns As Buttons
    obtns = pBalloon.NotificationBalloon.Buttons

    ReDim mLabelPos(obtns.Count - 1)

    For iCtr = 0 To obtns.Count - 1
        AddButton(obtns.Item(iCtr).Text)
        CenterLabelsButtons(iCtr)
    Next

    obtns = Nothing

End Sub

''' <summary>
''' The label is a child of the picture box, so its location is relative to the button. Every mouse
''' and focus event of the label goes to the same handler as the picture box, which makes the button
''' react the same wherever it is hit. No Click handler is wired, as clicks come from
''' pctButtons_MouseUp.
''' </summary>
Private Sub AddButton(ByVal sText As String)
    Dim lblButt As New Label

    lblButt.AutoSize = True
    lblButt.Text = sText
    lblButt.BackColor = Color.Transparent
    lblButt.Font = pBalloon.Font
    lblButt.ForeColor = pBalloon.ForeColor

    Dim pctButt As New PictureBox
    pctButt.Size = New System.Drawing.Size(miBtnWidth, miBtnHeight)

    Me.Controls.Add(pctButt)
    pctButt.Controls.Add(lblButt)

    mapctButton.Add(pctButt)
    malblButton.Add(lblButt)

    AddHandler pctButt.Paint, New System.Windows.Forms.PaintEventHandler(AddressOf pctButtons_Paint)

    AddHandler pctButt.MouseEnter, AddressOf pctButtons_MouseEnter
    AddHandler lblButt.MouseEnter, AddressOf pctButtons_MouseEnter

    AddHandler pctButt.MouseLeave, AddressOf pctButtons_MouseLeave
    AddHandler lblButt.MouseLeave, AddressOf pctButtons_MouseLeave

    AddHandler pctButt.MouseDown, AddressOf pctButtons_MouseDown
    AddHandler lblButt.MouseDown, AddressOf pctButtons_MouseDown

    AddHandler pctButt.MouseUp, AddressOf pctButtons_MouseUp
    AddHandler lblButt.MouseUp, AddressOf pctButtons_MouseUp

    AddHandler pctButt.Enter, AddressOf pctButtons_Enter
    AddHandler lblButt.Enter, AddressOf pctButtons_Enter

    AddHandler pctButt.Leave, AddressOf pctButtons_Leave
    AddHandler lblButt.Leave, AddressOf pctButtons_Leave
End Sub

Private Sub CrearOptButtonsArray()
    Dim iCtr As Integer
    Dim obtns As OptButtons
    obtns = pBalloon.NotificationBalloon.OptionButtons
    For iCtr = 0 To obtns.Count - 1
        AddOptButton(obtns.Item(iCtr).Text, obtns.Item(iCtr).Enabled, obtns.Item(iCtr).TextColor)
    Next
    obtns = Nothing
End Sub

''' <summary>
''' Unlike button labels, the option label is added to the form, not to the picture box; disabled
''' state goes to both controls, and an empty TextColor falls back to the balloon's ForeColor.
''' </summary>
Private Sub AddOptButton(ByVal sText As String, ByVal bEnabled As Boolean, ByVal colorTextColor As System.Drawing.Color)
    Dim lblOptButt As New Label

    lblOptButt.Text = sText
    lblOptButt.Enabled = bEnabled
    lblOptButt.AutoSize = False
    lblOptButt.Cursor = System.Windows.Forms.Cursors.Hand
    lblOptButt.BackColor = Color.Transparent
    lblOptButt.Font = pBalloon.Font
    If colorTextColor.IsEmpty Then
        lblOptButt.ForeColor = pBalloon.ForeColor
    Else
        lblOptButt.ForeColor = colorTextColor
    End If

    Dim pctOptButt As New PictureBox
    pctOptButt.Enabled = bEnabled
    pctOptButt.Size = New System.Drawing.Size(miOptBtnWidth, miOptBtnHeight)
    pctOptButt.Cursor = System.Windows.Forms.Cursors.Hand

    Me.Controls.Add(pctOptButt)
    Me.Controls.Add(lblOptButt)

    mapctOptButton.Add(pctOptButt)
    malblOptButton.Add(lblOptButt)

    AddHandler pctOptButt.Paint, New PaintEventHandler(AddressOf pctOptButtons_Paint)

    AddHandler pctOptButt.MouseEnter, AddressOf pctOptButtons_MouseEnter
    AddHandler lblOptButt.MouseEnter, AddressOf pctOptButtons_MouseEnter

    AddHandler pctOptButt.MouseLeave, AddressOf pctOptButtons_MouseLeave
    AddHandler lblOptButt.MouseLeave, AddressOf pctOptButtons_MouseLeave

    AddHandler pctOptButt.MouseDown, AddressOf pctOptButtons_MouseDown
    AddHandler lblOptButt.MouseDown, AddressOf pctOptButtons_MouseDown

    AddHandler pctOptButt.MouseUp, AddressOf pctOptButtons_MouseUp
    AddHandler lblOptButt.MouseUp, AddressOf pctOptButtons_MouseUp

    AddHandler pctOptButt.Enter, AddressOf pctOptButtons_Enter
    AddHandler lblOptButt.Enter, AddressOf pctOptButtons_Enter

    AddHandler pctOptButt.Leave, AddressOf pctOptButtons_Leave
    AddHandler lblOptButt.Leave, AddressOf pctOptButtons_Leave

    AddHandler pctOptButt.Click, AddressOf pctOptButtons_Click
    AddHandler lblOptButt.Click, AddressOf pctOptButtons_Click
End Sub

''' <summary>
''' Puts the close button in the top-right corner of the text area: its right edge meets the balloon
''' width, 23 pixels in from the form's left and top edges.
''' </summary>
Private Sub ColocarCloseButton()
    If pBalloon.NotificationBalloon.CloseButton = False Then Exit Sub

    Dim CorrLeft As Integer
    Dim CorrTop As Integer

    pctCloseButton = New System.Windows.Forms.PictureBox
    pctCloseButton.Tag = 1

    pctCloseButton.Size = New System.Drawing.Size(miCloseBtnWidth, miCloseBtnHeight)

    Me.Controls.Add(pctCloseButton)

    CorrLeft = (23 + miBalloonWidth - miCloseBtnWidth)
    CorrTop = 23

    pctCloseButton.Location = New System.Drawing.Point(CorrLeft, CorrTop)

    AddHandler pctCloseButton.Paint, New PaintEventHandler(AddressOf pctCloseButton_Paint)
    AddHandler pctCloseButton.MouseEnter, AddressOf pctCloseButton_MouseEnter
    AddHandler pctCloseButton.MouseLeave, AddressOf pctCloseButton_MouseLeave

    AddHandler pctCloseButton.MouseDown, AddressOf pctCloseButton_MouseDown
    AddHandler pctCloseButton.MouseUp, AddressOf pctCloseButton_MouseUp

    AddHandler pctCloseButton.Click, AddressOf pctCloseButton_Click
End Sub

Private Sub SetFonts()
    Me.ForeColor = pBalloon.ForeColor
End Sub

''' <summary>
''' The title is narrowed by the icon and by the close button when they are present. With an icon it
''' is bottom-aligned to the icon (a 32-pixel icon and 15-pixel title give a top of 23+32-15 = 40),
''' and miCurrentY is left unchanged, as the title then sits beside the icon rather than above the
''' text.
''' </summary>
Private Sub ColocarTitulo()
    Dim lblTitulo As Label
    Dim sTitle As String
    Dim iLeft As Integer
    Dim iTop As Integer

    sTitle = pBalloon.NotificationBalloon.Caption
    If sTitle = vbNullString Then Exit Sub

    lblTitulo = New Label
    With lblTitulo
        .BackColor = Color.Transparent
        .Font = New Font(pBalloon.Font.Name, pBalloon.Font.Size, pBalloon.Font.Style Or FontStyle.Bold)
        Me.Controls.Add(lblTitulo)

        .Width = CType(IIf(mIcon.HasIcon, miBalloonWidth - mIcon.Size.Width - 6, miBalloonWidth), Integer)
        'Si el boton cierre esta habilitado restar su ancho al width del
        'titulo
        If pBalloon.NotificationBalloon.CloseButton Then
            .Width = .Width - miCloseBtnWidth - 6
        End If
        .Text = sTitle
        .Height = GetWordWrapHeight(sTitle, .Width, .Font)
        'Colocar el texto
        iLeft = CType(IIf(mIcon.HasIcon, 23 + mIcon.Size.Width + 6, 23), Integer)
        iTop = CType(IIf(mIcon.HasIcon, 23 + mIcon.Size.Height - .Height, 23), Integer)
        .Location = New System.Drawing.Point(iLeft, iTop)
        If Not mIcon.HasIcon Then miCurrentY = 23 + .Height + 6

    End With
    AddHandler lblTitulo.MouseDown, AddressOf frmNotiBalloon_MouseDown
End Sub

''' <summary>
''' Placement starts at 23 when nothing has been placed yet, then advances miCurrentY by the wrapped
''' height plus a 6-pixel gap; an empty text adds no label.
''' </summary>
Private Sub ColocarText()
    Dim lblText As Label
    Dim iLeft As Integer
    Dim iTop As Integer
    Dim sText As String
    sText = pBalloon.NotificationBalloon.Text
    If sText = vbNullString Then Exit Sub

    lblText = New Label
    With lblText
        .BackColor = Color.Transparent
        .Font = pBalloon.Font
        Me.Controls.Add(lblText)
        iLeft = 23
        iTop = CType(IIf(miCurrentY = 0, 23, miCurrentY), Integer)
        .Width = miBalloonWidth
        .Location = New System.Drawing.Point(iLeft, iTop)
        .Text = sText
        .Height = GetWordWrapHeight(sText, .Width, pBalloon.Font)
        miCurrentY = CType(IIf(miCurrentY = 0, 23, miCurrentY) + .Height + 6, Integer)
    End With
    AddHandler lblText.MouseDown, AddressOf frmNotiBalloon_MouseDown
End Sub

''' <summary>
''' Placed after the option buttons and text box, just above the button row, with the same 23-pixel
''' start and 6-pixel gap as the text.
''' </summary>
Private Sub ColocarComment()
    Dim lblComment As Label
    Dim iLeft As Integer
    Dim iTop As Integer

    Dim sComment As String
    sComment = pBalloon.NotificationBalloon.Comment
    If sComment = vbNullString Then Exit Sub

    lblComment = New Label
    With lblComment
        .BackColor = Color.Transparent
        .Font = pBalloon.Font
        Me.Controls.Add(lblComment)

        iLeft = 23
        iTop = CType(IIf(miCurrentY = 0, 23, miCurrentY), Integer)

        .Width = miBalloonWidth
        .Location = New System.Drawing.Point(iLeft, iTop)
        .Text = sComment
        .Height = GetWordWrapHeight(sComment, .Width, pBalloon.Font)
        miCurrentY = CType(IIf(miCurrentY = 0, 23, miCurrentY) + .Height + 6, Integer)
    End With

    AddHandler lblComment.MouseDown, AddressOf frmNotiBalloon_MouseDown
End Sub

''' <summary>
''' Option labels fill the width left of the radio image minus 8 pixels, e.g. a 200-pixel balloon
''' and 13-pixel image leave 179. Each label sits 3 pixels above its picture box and each row moves
''' miCurrentY by the label height plus 8.
''' </summary>
Private Sub ColocarOptButtons()
    If pBalloon.NotificationBalloon.OptionButtons.Count = 0 Then Exit Sub

    Dim iCtr As Integer
    Dim iWidth As Integer
    iWidth = ((miBalloonWidth - miOptBtnWidth) - 6) - 2
    'Verificar la altura
    miCurrentY = CType(IIf(miCurrentY = 0, 23 + 6, miCurrentY + 6), Integer) 'Asignar la altura a colocar los botones
    For iCtr = 0 To (pBalloon.NotificationBalloon.OptionButtons.Count - 1)
        mapctOptButton(iCtr).Location = (New System.Drawing.Point(23 + 2, miCurrentY))
        malblOptButton(iCtr).Width = iWidth
        malblOptButton(iCtr).Location = (New System.Drawing.Point(25 + miOptBtnWidth + 6, miCurrentY - 3))
        malblOptButton(iCtr).Height = GetWordWrapHeight(CType(malblOptButton(iCtr).Text(), String), iWidth, pBalloon.Font)
        miCurrentY = miCurrentY + malblOptButton(iCtr).Height + 6 + 2
    Next
End Sub

''' <summary>
''' Height is one font line per TextBoxLines plus 8 pixels of border. TabStop is off because Tab
''' order runs through marrCtlFocus; preset text is selected so typing replaces it.
''' </summary>
Private Sub ColocarTextBox()
    Dim iTop As Integer
    Dim iLeft As Integer

    iLeft = 23
    iTop = CType(IIf(miCurrentY = 0, 23, miCurrentY), Integer)

    txtTextBox = New System.Windows.Forms.TextBox
    txtTextBox.BorderStyle = BorderStyle.FixedSingle
    txtTextBox.Location = New Point(iLeft, iTop)
    txtTextBox.TabStop = False
    txtTextBox.Font = pBalloon.Font
    txtTextBox.ForeColor = pBalloon.ForeColor
    txtTextBox.Multiline = True
    txtTextBox.Size = New System.Drawing.Size(miBalloonWidth, txtTextBox.Font.Height * _
                                                (pBalloon.NotificationBalloon.TextBoxLines) + 8)
    txtTextBox.Text = pBalloon.NotificationBalloon.TextBoxText
    If Len(txtTextBox.Text()) <> 0 Then
        txtTextBox.SelectAll()
    End If

    txtTextBox.BackColor = pBalloon.TextBoxColor
    Me.Controls.Add(txtTextBox)
    AddHandler txtTextBox.MouseDown, AddressOf txtTextBox_MouseDown
    AddHandler txtTextBox.Enter, AddressOf txtTextBox_Enter


    miCurrentY = CType(IIf(miCurrentY = 0, 23, miCurrentY) + (txtTextBox.Size.Height) + 6, Integer)

End Sub

''' <summary>
''' A new pen replaces the initial black one: Normal draws dots, MSOffice uses a custom 3-on 3-off
''' dash pattern.
''' </summary>
Private Sub SetPenFocusOBtn(ByVal FocusColor As Color)
    mPenFocusOBtn = New Pen(FocusColor)
    mPenFocusOBtn.EndCap = LineCap.Flat
    mPenFocusOBtn.StartCap = LineCap.Flat

    Select Case pBalloon.FocusOBtnFrameStyle
        Case Balloon.FocusOBtnFrameStyleConst.Normal
            mPenFocusOBtn.DashStyle = DashStyle.Dot
        Case Balloon.FocusOBtnFrameStyleConst.MSOffice
            Dim dashValues(1) As Single
            dashValues(0) = 3
            dashValues(1) = 3
            mPenFocusOBtn.DashPattern = dashValues
            mPenFocusOBtn.DashStyle = DashStyle.Custom
    End Select

    mPenFocusOBtn.Width = 1.0F
End Sub

''' <summary>
''' Focus entries are numbered from 1 in the order buttons, option buttons, text box, e.g. two
''' buttons, one option and a text box get 1, 2, 3 and 4. Each picture box and its label receive
''' that number as TabIndex and their list index as Tag. TabStop is turned off everywhere so
''' keyboard movement stays under ChangeFocus.
''' </summary>
Private Sub SetCtlFocusProperties()
    Dim iItems As Integer
    Dim iCtr As Integer
    Dim iCont As Integer
    Dim iTabIndex As Integer
    Dim nOpbuttons As Integer

    iItems = pBalloon.NotificationBalloon.Buttons.Count
    nOpbuttons = pBalloon.NotificationBalloon.OptionButtons.Count

    ReDim marrCtlFocus(iItems - 1)

    For iCtr = 0 To iItems - 1
        iTabIndex = iTabIndex + 1
        marrCtlFocus(iTabIndex - 1).Index = iCtr
        marrCtlFocus(iTabIndex - 1).Type = Balloon.ControlType.Button
        marrCtlFocus(iTabIndex - 1).TabIndex = iTabIndex

        marrCtlFocus(iTabIndex - 1).KeyCodeAccess = _
        GetKeyCodeAccess(CType(malblButton(iCtr).Text(), String))

        mapctButton(iCtr).TabIndex = iTabIndex
        mapctButton(iCtr).Tag = iCtr
        mapctButton(iCtr).tabstop = False

        malblButton(iCtr).TabIndex = iTabIndex
        malblButton(iCtr).Tag = iCtr
    Next iCtr

    ' ReDim Preserve keeps the button entries and appends room for the option buttons.
    ReDim Preserve marrCtlFocus(iItems + nOpbuttons - 1)
    For iCont = 0 To (nOpbuttons - 1)
        iTabIndex = iTabIndex + 1
        marrCtlFocus(iTabIndex - 1).Index = iCont
        marrCtlFocus(iTabIndex - 1).Type = Balloon.ControlType.OptButton
        marrCtlFocus(iTabIndex - 1).TabIndex = iTabIndex
        marrCtlFocus(iTabIndex - 1).KeyCodeAccess = GetKeyCodeAccess(pBalloon.NotificationBalloon.OptionButtons(iCont).Text)

        mapctOptButton(iCont).TabIndex = iTabIndex
        mapctOptButton(iCont).Tag = iCont
        mapctOptButton(iCont).tabstop = False

        malblOptButton(iCont).TabIndex = iTabIndex
        malblOptButton(iCont).Tag = iCont
    Next iCont

    If pBalloon.NotificationBalloon.TextBox Then
        iTabIndex = iTabIndex + 1
        ReDim Preserve marrCtlFocus(iTabIndex - 1)
        ' For the text box entry, Index holds its tab position; ChangeFocus focuses txtTextBox
        ' directly without reading it.
        marrCtlFocus(iTabIndex - 1).Index = iTabIndex
        marrCtlFocus(iTabIndex - 1).Type = Balloon.ControlType.TextBox
        marrCtlFocus(iTabIndex - 1).TabIndex = iTabIndex
        '"El textbox no tiene key code access"
        marrCtlFocus(iTabIndex - 1).KeyCodeAccess = 0
        txtTextBox.TabIndex = iTabIndex
        txtTextBox.Tag = iTabIndex
        txtTextBox.TabStop = False
        miTabIdxTBox = iTabIndex
    End If
End Sub

''' <summary>
''' Returns the uppercase character code following the first '&amp;', e.g. "E&amp;xit" gives 88, or
''' 0 when there is none. A trailing '&amp;' leaves Mid empty, Asc then throws, and the Catch
''' returns 0.
''' </summary>
Private Function GetKeyCodeAccess(ByVal sText As String) As Integer
    Dim iPos As Integer

    Try
        iPos = InStr(sText, "&")
        If iPos = 0 Then Return 0
        Return (Asc(UCase(Mid(sText, iPos + 1, 1))))
    Catch
        Return 0
    End Try
End Function

''' <summary>
''' Buttons hold the first tab positions, so Button1 to Button4 map straight to focus entries 1 to
''' 4; an unknown value, or one beyond the number of buttons, falls back to 1. The frame is shown at
''' once only without a text box, since activation will move focus to the text box.
''' </summary>
Private Sub SetDefaultButton()
    Dim iDefaBut As Integer
    Dim eDefaultBtn As Balloon.MessageBalloonDefaultButton

    If miBtnCant = 0 Then
        'Si el balloon no tiene Botones, los botones de aceptar cerrar no pueden
        'estar activados
        miCtrlConFoco = 1
        Exit Sub
    End If
    eDefaultBtn = pBalloon.NotificationBalloon.DefaultButton

    Select Case eDefaultBtn
        Case Balloon.MessageBalloonDefaultButton.Button1
            iDefaBut = 1
        Case Balloon.MessageBalloonDefaultButton.Button2
            iDefaBut = 2
        Case Balloon.MessageBalloonDefaultButton.Button3
            iDefaBut = 3
        Case Balloon.MessageBalloonDefaultButton.Button4
            iDefaBut = 4
        Case Else
            iDefaBut = 1
    End Select

    If iDefaBut > miBtnCant Then iDefaBut = 1

    miCtrlConFoco = iDefaBut
    miCtrlConFocoAnt = iDefaBut

    If pBalloon.NotificationBalloon.TextBox = False Then
        mbDrawFocus = True
    End If

    ChangeFocus(miCtrlConFoco)
End Sub

''' <summary>
''' The bitmap holds CANT_BUT_STATES state strips stacked vertically, so each state's height is the
''' image height divided by that count (a 69-pixel image split into three would give 23). A missing
''' custom image falls back to the library resource.
''' </summary>
Private Sub SetButtonsImage()
    If miBtnCant = 0 Then Exit Sub

    mbitmapButton = pBalloon.ButtonImage

    If mbitmapButton Is Nothing Then mbitmapButton = CType(gResMan.GetObject(RESB_BUTTON), Bitmap)

    miBtnHeight = CType(mbitmapButton.Height / CANT_BUT_STATES, Integer)
    miBtnWidth = mbitmapButton.Width
End Sub

Private Sub SetOptButtonsImage()
    mbitmapOptButton = pBalloon.OptButtonImage

    If mbitmapOptButton Is Nothing Then mbitmapOptButton = CType(gResMan.GetObject(RESB_OPTBUTTON), Bitmap)

    miOptBtnHeight = CType(mbitmapOptButton.Height / CANT_BUT_STATES, Integer)
    miOptBtnWidth = mbitmapOptButton.Width
End Sub

Private Sub SetCloseButtonImage()
    mbitmapCloseButton = pBalloon.CloseButtonImage

    If mbitmapCloseButton Is Nothing Then mbitmapCloseButton = CType(gResMan.GetObject(RESB_CLOSEBUTTON), Bitmap)

    miCloseBtnHeight = CType(mbitmapCloseButton.Height / CANT_BUT_STATES, Integer)
    miCloseBtnWidth = mbitmapCloseButton.Width
End Sub

Private Function GetCantBotones() As Integer
    Return pBalloon.NotificationBalloon.Buttons.Count
End Function

''' <summary>
''' Total width of the button row with 6-pixel gaps and no trailing gap; 0 when there are no
''' buttons.
''' </summary>
Private Function GetWidthConBotonera() As Integer
    Dim iCtr As Integer
    Dim iWidth As Integer

    If miBtnCant = 0 Then Exit Function

    For iCtr = 0 To (pBalloon.NotificationBalloon.Buttons.Count - 1)
        iWidth = iWidth + (miBtnWidth + 6)
    Next

    iWidth = iWidth - 6 'Para que no se vea el margen entre la fila y la columna
    Return iWidth
End Function

''' <summary>
''' The row is centred on the balloon: with a balloon width of 239 and a 237-pixel row, iLeft = 17 +
''' 251/2 - 237/2 = 24, and each following button starts its width plus 6 further right.
''' </summary>
Private Sub ColocarBotones()
    Dim iCtr As Integer
    Dim iLeft As Integer

    If miBtnCant = 0 Then Exit Sub

    If miCurrentY = 0 Then miCurrentY = 23

    iLeft = CType(17 + ((miBalloonWidth + 10 + 2) / 2) - (Me.GetWidthConBotonera() / 2), Integer)

    For iCtr = 0 To miBtnCant - 1
        mapctButton(iCtr).Location = New System.Drawing.Point(iLeft, miCurrentY)
        iLeft = iLeft + (mapctButton(iCtr).Width + 6)
    Next

    miCurrentY = miCurrentY + (miBtnHeight + 6)
End Sub

''' <summary>
''' The AutoSize width is read before AutoSize is turned off, so the label keeps its text width
''' while its height is set to one font line. It is then centred in the picture box, and the
''' position is stored in mLabelPos for pctButtons_Paint to restore.
''' </summary>
Private Sub CenterLabelsButtons(ByVal Index As Integer)
    Dim iLeft As Integer
    Dim iTop As Integer
    Dim iWidth As Integer

    iWidth = malblButton(Index).Width
    malblButton(Index).Autosize = False
    malblButton(Index).Width = iWidth
    malblButton(Index).Height = malblButton(Index).Font.Height

    iLeft = CType(((mapctButton(Index).width / 2) - (malblButton(Index).width / 2)), Integer)
    iTop = CType(((mapctButton(Index).Height / 2) - (malblButton(Index).Height / 2)), Integer)
    malblButton(Index).Location = _
    New System.Drawing.Point(iLeft, iTop)

    'Guardar la posición del label en el arreglo de labels
    mLabelPos(Index).X = iLeft
    mLabelPos(Index).Y = iTop
End Sub

''' <summary>
''' Ignored while no button is hovered, and skipped when the hovered button is already in this
''' state, which avoids a repaint per mouse event. Otherwise it sets the strip row and repaints the
''' sender's button.
''' </summary>
Private Sub SetButtonState(ByVal sender As Object, ByVal State As Balloon.ButtonState)
    'Si tiene el foco no se activa
    If miBtnOver = -1 Then Exit Sub
    If miBtnOver = CType(sender.tag, Integer) And miBtnStateAnt = State Then
        Exit Sub
    End If

    miBtnState = State
    miBtnStateTop = (State * miBtnHeight)

    mapctButton.Item(sender.tag).invalidate()

    miBtnStateAnt = State
End Sub

''' <summary>
''' Option and close button states are not tracked; each call sets the strip row and repaints.
''' </summary>
Private Sub SetOptButtonState(ByVal sender As Object, ByVal State As Balloon.ButtonState)
    miBtnStateTop = (State * miOptBtnHeight)

    mapctOptButton.Item(sender.tag).Invalidate()
End Sub

Private Sub SetCloseButtonState(ByVal sender As Object, ByVal State As Balloon.ButtonState)
    miBtnStateTop = (State * miCloseBtnHeight)

    pctCloseButton.Invalidate()
End Sub


''' <summary>
''' iTabIndex is 1-based. Buttons and the text box take focus directly; a disabled option button is
''' skipped by passing on to btnCatchFocus_Enter, which moves to the next or previous entry
''' depending on Shift.
''' </summary>
Private Sub ChangeFocus(ByVal iTabIndex As Integer)
    If marrCtlFocus.GetLength(0) = 0 Then Exit Sub

    With marrCtlFocus(iTabIndex - 1)
        If .Type = Balloon.ControlType.Button Then
            miCtrlConFoco = .TabIndex
            mapctButton(.Index).focus()
            miCtrlConFocoAnt = .TabIndex
        ElseIf .Type = Balloon.ControlType.TextBox Then
            miCtrlConFoco = .TabIndex
            txtTextBox.Focus()
            miCtrlConFocoAnt = .TabIndex
        ElseIf .Type = Balloon.ControlType.OptButton Then
            If mapctOptButton(.Index).enabled = False Then
                btnCatchFocus_Enter(Me, New System.EventArgs)
                Exit Sub
            End If

            miCtrlConFoco = .TabIndex
            mapctOptButton(.Index).focus()
            miCtrlConFocoAnt = .TabIndex
        End If
    End With
End Sub

''' <summary>
''' Only a non-zero TimeOut creates the timer; it closes the balloon through tmrTimeOut_Tick, and
''' any click or close stops it first.
''' </summary>
Private Sub SetTimeOut()
    Dim lTime As Integer
    If pBalloon.NotificationBalloon.TimeOut = 0 Then Exit Sub

    lTime = pBalloon.NotificationBalloon.TimeOut
    tmrTimeOut = New System.Windows.Forms.Timer
    tmrTimeOut.Enabled = True
    ' The timeout is capped at MAX_TMR_VAL ms. A TimeOut of 0 means no timer is created.
    If lTime > MAX_TMR_VAL Then lTime = MAX_TMR_VAL '* milsegundos

    tmrTimeOut.Interval = lTime
    AddHandler tmrTimeOut.Tick, AddressOf tmrTimeOut_Tick
End Sub

#End Region

End Class
