' Builds and shows a tip balloon window that does not take activation. InicializarForm lays out a
' wrapped text label, an optional check box and an optional single OK button from top to bottom,
' each advancing the shared vertical cursor miCurrentY, and then sizes the form from that cursor
' and the computed width. Each button is a picture box painted from a bitmap strip with one
' vertical slice per ButtonState, holding a caption label. Mouse handlers on both the box and the
' label update miBtnOver and miBtnState and invalidate the box, so Paint picks the right slice.
' Keyboard focus is tracked through marrCtlFocus by 1-based tab index. A button click, Enter, or a
' click on the form or text closes through CloseTip, which reports the check box state; the timer
' closes without that report.
Option Explicit On

Friend Class frmTipBalloon
    ''' <summary>
    ''' Identifier set by InicializarForm and handed back through RaiseOnTipClose, so the receiver
    ''' can tell which tip closed.
    ''' </summary>
    Friend miIDTip As Integer
    Friend miButtons As Balloon.TipBalloonButtons
    Private mbitmapButton As Bitmap
    ''' <summary>
    ''' Pixel offset into mbitmapButton of the current state's slice, equal to State * miBtnHeight;
    ''' Paint uses it only for the button under miBtnOver.
    ''' </summary>
    Private miBtnStateTop As Integer
    ''' <summary>
    ''' Last state applied, compared in SetButtonState so repeated events for the same state do not
    ''' repaint.
    ''' </summary>
    Private miBtnStateAnt As Integer
    Private miBtnHeight As Integer
    Private miBtnWidth As Integer
    Private miBtnCant As Integer
    ''' <summary>
    ''' 1-based tab index of the focused entry; every lookup into marrCtlFocus subtracts one.
    ''' </summary>
    Private miCtrlConFoco As Integer
    Private miCtrlConFocoAnt As Integer
    ''' <summary>
    ''' Index of the button under the mouse, or -1 for none; starting at -1 makes SetButtonState
    ''' ignore calls until a button is hovered.
    ''' </summary>
    Private miBtnOver As Integer = -1
    Private miBtnState As Balloon.ButtonState
    ''' <summary>
    ''' Resting caption position per button, saved by CenterLabelsButtons; Paint returns labels here
    ''' or shifts them one pixel while pressed.
    ''' </summary>
    Private mLabelPos() As structLabelPos
    ''' <summary>
    ''' Set once the pressed offset has been applied, so Paint leaves the label alone until MouseUp
    ''' clears it.
    ''' </summary>
    Private mbLabelBtnDown As Boolean
    ''' <summary>
    ''' Stays False until InicializarForm has built marrCtlFocus, so btnCatchFocus_Enter ignores
    ''' focus that arrives during setup.
    ''' </summary>
    Private mbActivated As Boolean
    Private miSepLinePosY As Integer
    ''' <summary>
    ''' Refreshed on every KeyDown and KeyUp so btnCatchFocus_Enter knows whether to step focus
    ''' backward.
    ''' </summary>
    Private mbShiftDown As Boolean
    ''' <summary>
    ''' True between a button's Enter and Leave; Paint draws the focus rectangle only while it is
    ''' set.
    ''' </summary>
    Private mbDrawFocus As Boolean

    Private WithEvents lblText As Label = New Label
    Private WithEvents chkCheckBox As CheckBox = New CheckBox
    Private WithEvents lblCheckBox As Label = New Label

    ''' <summary>
    ''' Parallel lists: picture box i owns caption label i, and both carry i in Tag, which the
    ''' handlers use to find the box from either sender.
    ''' </summary>
    Private mapctButton As ArrayList = New ArrayList
    Private malblButton As ArrayList = New ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' The call order matters: the button count and image must be known before the width is
    ''' computed, the width before the labels are laid out, all rows before the height is set, and
    ''' the buttons must exist before SetCtlFocusProperties reads their captions.
    ''' </summary>
    Public Sub InicializarForm(ByVal text As String, ByVal IDTip As Integer, ByVal button As Boolean, _
                               ByVal chkBoxText As String, ByVal timeOut As Integer, ByVal tipWidth As Integer)
        InicializarBase()
        miIDTip = IDTip
        ' A tipWidth of 0 means the balloon's default width is used.
        tipWidth = CType(IIf(tipWidth = 0, pBalloon.BalloonWidth, tipWidth), Integer)
        'Buttons
        If button Then
            miButtons = Balloon.TipBalloonButtons.OK
        Else
            miButtons = Balloon.TipBalloonButtons.None
        End If
        'Timeout
        If timeOut = 0 Or timeOut = -1 Then
            ' Both 0 and -1 leave the balloon open until it is clicked or a key closes it; -1 is
            ' also singled out in the SpeakText call.
            tmrTOut.Enabled = False
        Else
            tmrTOut.Enabled = True
            ' Caps the interval at MAX_TMR_VAL ms.
            If timeOut > MAX_TMR_VAL Then
                timeOut = MAX_TMR_VAL
            End If
            tmrTOut.Interval = timeOut
        End If


        'Images
        miBtnCant = GetCantBotones()
        SetButtonsImage()
        'Fonts
        SetFonts()

        ' The button row wins only when it is wider than the text. For one 75 px button,
        ' GetWidthConBotonera gives 75, so a tipWidth of 60 becomes 77 and 200 stays 200. With no
        ' buttons it returns 0 and tipWidth is kept.
        miBalloonWidth = CInt(IIf(GetWidthConBotonera() > tipWidth, GetWidthConBotonera() + 2, tipWidth))
        ColocarText(text)
        ColocarCheckBox(chkBoxText)
        ' The separator line is placed only when both the OK button and a check box are shown; VB
        ' treats Nothing and "" as equal here, so an empty caption also means no check box.
        If miButtons = Balloon.TipBalloonButtons.OK And chkBoxText <> Nothing Then
            SetSepLinePositionY()
        End If
        ColocarBotones()
        ' The balloon height is taken from the final layout cursor, so any row added after
        ' ColocarBotones must advance miCurrentY or it will fall outside the balloon.
        pBalloon.BalloonHeight = miCurrentY - 17 - 6 - 6 + 2
        'Redimensiono
        Me.Width = miBalloonWidth + 10 + 34 + 2
        Me.Height = pBalloon.BalloonHeight + 10 + 34
        SetBackGroundImage()
        'Focus
        SetCtlFocusProperties()
        mbActivated = True
        'Speech
        SpeakText(text, pBalloon.TextToSpeak, pBalloon.CharPitch, pBalloon.CharSpeed, timeOut = -1)

        MoveToAgent()
        ShowMe()
    End Sub
    ''' <summary>
    ''' SW_SHOWNOACTIVATE shows the window without stealing activation. With layered windows,
    ''' opacity starts at 0 so nothing appears half-drawn; the configured opacity is then applied
    ''' directly, or MakeOpenEffect_SW takes over.
    ''' </summary>
    Private Sub ShowMe()
        If gbLayeredWin Then
            Me.Opacity = 0
            ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
            If pBalloon.ShowEffect = Balloon.ShowEffectsConst.None Then
                Me.Refresh()
                'Seteo La opacidad
                Me.Opacity = pBalloon.Opacity
            Else
                MakeOpenEffect_SW()
            End If
        Else
            ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
        End If
    End Sub
    ''' <summary>
    ''' Maps the button set to a count; any other value falls through and returns the Integer
    ''' default of 0.
    ''' </summary>
    Private Function GetCantBotones() As Integer
        Select Case miButtons
            Case Balloon.TipBalloonButtons.None
                Return 0
            Case Balloon.TipBalloonButtons.OK
                Return 1
        End Select
    End Function
    Private Sub SetButtonsImage()
        mbitmapButton = pBalloon.ButtonImage
        'Fix para cuando se carga la imagen desde un GIF exportado desde Paint Shop Pro
        If mbitmapButton Is Nothing Then mbitmapButton = CType(gResMan.GetObject(RESB_BUTTON), System.Drawing.Bitmap)

        ' The strip stacks CANT_BUT_STATES equal images vertically, so one button is the strip
        ' height divided by that count, rounded by CInt, and the full strip width.
        miBtnHeight = CInt(mbitmapButton.Height / CANT_BUT_STATES)
        miBtnWidth = mbitmapButton.Width
    End Sub


    Private Sub SetFonts()
        Me.ForeColor = pBalloon.ForeColor
    End Sub
    ''' <summary>
    ''' Sums each button width plus a 6 px gap and removes the trailing gap: two 75 px buttons give
    ''' 81 + 81 - 6 = 156. With no buttons the If is skipped and the result is 0.
    ''' </summary>
    Private Function GetWidthConBotonera() As Integer
        Dim i As Integer
        Dim cantPix As Integer

        If miBtnCant <> 0 Then
            For i = 1 To miBtnCant
                cantPix = (miBtnWidth + 6) + cantPix
            Next i
            Return cantPix - 6
        End If
    End Function

    ''' <summary>
    ''' A cursor of 0 means this is the first row, so the top margin of 23 is used. The label spans
    ''' the full balloon width, and GetWordWrapHeight sizes it so the wrapped text fits before the
    ''' cursor moves past it plus 6.
    ''' </summary>
    Private Sub ColocarText(ByVal text As String)
        Dim posX As Integer, posY As Integer
        lblText.BackColor = Color.Transparent
        lblText.Font = pBalloon.Font
        Controls.Add(lblText)
        posX = 23
        posY = CInt(IIf(miCurrentY = 0, 23, miCurrentY))

        lblText.Width = miBalloonWidth
        lblText.Location = New Point(posX, posY)
        lblText.Text = text
        lblText.Height = GetWordWrapHeight(text, lblText.Width, pBalloon.Font)

        miCurrentY = CInt(IIf(miCurrentY = 0, 23, miCurrentY) + lblText.Height + 6) ' le doy margen de 6
    End Sub
    Private Sub ColocarCheckBox(ByVal chkBoxText As String)
        Dim posX As Integer, posY As Integer
        If chkBoxText = Nothing Then
            Exit Sub
        End If
        chkCheckBox.BackColor = Color.White
        chkCheckBox.Size = New System.Drawing.Size(13, 12)
        chkCheckBox.FlatStyle = FlatStyle.Standard
        chkCheckBox.TabStop = False
        Controls.Add(chkCheckBox)

        posX = 24
        ' One pixel lower than the label so the box lines up with the first line of its caption.
        posY = CInt(IIf(miCurrentY = 0, 23, miCurrentY) + 1)
        chkCheckBox.Location = New Point(posX, posY)

        lblCheckBox.BackColor = Color.Transparent
        lblCheckBox.Font = pBalloon.Font ' Uso la misma fuente que el caption del tip
        Controls.Add(lblCheckBox)

        posX = 23 + chkCheckBox.Width + 6
        posY = CType(IIf(miCurrentY = 0, 23, miCurrentY), Integer)

        ' The label is shifted right and narrowed by the box width plus the 6 px gap, so its right
        ' edge matches the text label. With a 13 px box and a 200 px balloon it sits at x 42 and
        ' is 181 wide.
        lblCheckBox.Width = miBalloonWidth - chkCheckBox.Width - 6
        lblCheckBox.Location = New Point(posX, posY)
        lblCheckBox.Text = chkBoxText
        lblCheckBox.Height = GetWordWrapHeight(chkBoxText, lblCheckBox.Width, pBalloon.Font)

        miCurrentY = CInt(IIf(miCurrentY = 0, 23, miCurrentY) + lblCheckBox.Height + 6) ' le doy margen de 6
    End Sub

    ''' <summary>
    ''' Both Select branches build the OK-only set, so any button value other than None yields one
    ''' OK button.
    ''' </summary>
    Private Sub ColocarBotones()
        Dim iButton As Integer

        Dim intBtnLeft As Integer


        If miBtnCant = 0 Then Exit Sub
        'Creo los botones
        Select Case miButtons
            Case Balloon.TipBalloonButtons.OK
                CrearBotoneraOkOnly()
            Case Else
                CrearBotoneraOkOnly()
        End Select

        'Pongo los botones
        intBtnLeft = CInt(17 + ((miBalloonWidth + 10 + 2) / 2) - (GetWidthConBotonera() / 2))

        For iButton = 0 To miBtnCant - 1
            CType(mapctButton.Item(iButton), Control).Location = New Point(intBtnLeft, miCurrentY)
            intBtnLeft = intBtnLeft + CType(mapctButton.Item(iButton), Control).Width + 6
        Next iButton

        ' Advancing past the buttons is what makes them count toward the height set in
        ' InicializarForm.
        miCurrentY = miCurrentY + (miBtnHeight + 6) ' le doy margen de 6

    End Sub

    Private Sub CrearBotoneraOkOnly()
        CrearButtonsArray(1)
        CType(malblButton.Item(0), System.Windows.Forms.Label).Text = GetButtonCaption(Balloon.MessageBalloonResult.OK)
        CenterLabelsButtons(0)
    End Sub
    ''' <summary>
    ''' ButtonsCaptions is a semicolon-separated list, wrapped here with a ';' at each end. The loop
    ''' finds the NumBoton-th ';' and the caption is the text up to the next one: "Aceptar;Cancelar"
    ''' with NumBoton 1 gives pos1 1, pos2 9 and "Aceptar". An empty list leaves pos2 at 0, Mid then
    ''' throws, and "Error" is returned.
    ''' </summary>
    Private Function GetButtonCaption(ByVal NumBoton As Balloon.MessageBalloonResult) As String
        Dim i As Integer
        Dim pos1 As Integer
        Dim pos2 As Integer
        Dim tempStr As String

        Try
            tempStr = pBalloon.ButtonsCaptions
            If Strings.Left(tempStr, 1) <> ";" Then tempStr = ";" & tempStr
            If Strings.Right(tempStr, 1) <> ";" Then tempStr = tempStr & ";"

            For i = 1 To NumBoton
                pos1 = InStr(pos1 + 1, tempStr, ";")
            Next i
            pos2 = InStr(pos1 + 1, tempStr, ";")
            Return Mid(tempStr, pos1 + 1, pos2 - pos1 - 1)
        Catch
            Return "Error"
        End Try
    End Function

    Private Sub CenterLabelsButtons(ByVal Index As Integer)
        Dim labelWidth As Integer
        Dim labelLeft As Integer
        Dim labelTop As Integer

        ' The label was AutoSize, so its current width fits the caption; turning AutoSize off
        ' keeps that width while the height is pinned to the font height.
        labelWidth = CType(malblButton.Item(Index), Label).Width
        CType(malblButton.Item(Index), Label).AutoSize = False
        CType(malblButton.Item(Index), Label).Width = labelWidth
        CType(malblButton.Item(Index), Label).Height = CType(malblButton.Item(Index), Label).Font.Height

        ' El label tiene que quedar super centrado
        labelLeft = CInt(CType(mapctButton.Item(Index), Control).Width / 2 - CType(malblButton.Item(Index), Label).Width / 2)
        labelTop = CInt(CType(mapctButton.Item(Index), Control).Height / 2 - CType(malblButton.Item(Index), Label).Height / 2)
        'Label Del boton OK
        CType(malblButton.Item(Index), Label).Location = New Point(labelLeft, labelTop)
        ' Saved so Paint can restore this position after the pressed offset.
        mLabelPos(Index).X = labelLeft
        mLabelPos(Index).Y = labelTop

    End Sub
    ''' <summary>
    ''' Sender may be the box or its label; both carry the button index in Tag. The slice offset
    ''' relies on the ButtonState values matching the slice order in the strip, so a state of 2 with
    ''' 23 px buttons reads from y 46.
    ''' </summary>
    Private Sub SetButtonState(ByVal sender As Object, ByVal State As Balloon.ButtonState)

        If miBtnOver = -1 Then Exit Sub
        ' Solo hace algo si ha cambiado el estado del control
        If miBtnOver = CInt(sender.tag) And miBtnStateAnt = State Then Exit Sub

        miBtnState = State

        miBtnStateTop = State * miBtnHeight
        mapctButton.Item(CInt(sender.tag)).invalidate()
        miBtnStateAnt = State
    End Sub
    ''' <summary>
    ''' Entry i has TabIndex i + 1, which keeps miCtrlConFoco - 1 a valid array index; the check
    ''' box, if present, is appended last. TabStop is turned off everywhere so the form's own Tab
    ''' handling does not move between these controls. With no buttons the first ReDim makes an
    ''' empty array.
    ''' </summary>
    Private Sub SetCtlFocusProperties()
        Dim i As Integer
        Dim cont As Integer

        ReDim marrCtlFocus(miBtnCant - 1)

        'Botones
        For i = 0 To miBtnCant - 1
            cont = cont + 1
            marrCtlFocus(cont - 1).Index = i
            marrCtlFocus(cont - 1).Type = Balloon.ControlType.Button
            marrCtlFocus(cont - 1).TabIndex = cont

            marrCtlFocus(cont - 1).KeyCodeAccess = GetKeyCodeAccess(CStr(malblButton.Item(i).Text))

            mapctButton.Item(i).TabIndex = cont
            mapctButton.Item(i).Tag = i
            mapctButton.Item(i).tabstop = False
            malblButton.Item(i).TabIndex = cont
            malblButton.Item(i).Tag = i
        Next i

        'CheckBox, when ColocarCheckBox has placed it
        If Controls.Contains(chkCheckBox) Then
            cont = cont + 1
            ReDim Preserve marrCtlFocus(cont - 1)
            ' For the check box entry Index holds its tab position, not a button index; the
            ' CheckBox case in ChangeFocus never reads it.
            marrCtlFocus(cont - 1).Index = cont
            marrCtlFocus(cont - 1).Type = Balloon.ControlType.CheckBox
            marrCtlFocus(cont - 1).TabIndex = cont

            'Sin letra de acceso rapido
            marrCtlFocus(cont - 1).KeyCodeAccess = 0

            chkCheckBox.TabIndex = cont
            chkCheckBox.Tag = cont
            chkCheckBox.TabStop = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the upper-case character code after the first '&amp;': "&amp;Aceptar" gives Asc("A")
    ''' = 65, which equals Keys.A and can be compared with KeyCode. A trailing '&amp;' makes Asc
    ''' fail on "", and the Catch returns 0.
    ''' </summary>
    Private Function GetKeyCodeAccess(ByVal sText As String) As Integer
        Dim pos As Integer
        Try
            pos = InStr(sText, "&")
            If pos = 0 Then
                Return 0
            Else
                Return Asc(UCase(Mid(sText, pos + 1, 1)))
            End If
        Catch
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' iTabIndex is 1-based; an empty focus array makes this a no-op.
    ''' </summary>
    Private Sub ChangeFocus(ByVal iTabIndex As Integer)

        If marrCtlFocus.GetLength(0) = 0 Then Exit Sub

        Select Case marrCtlFocus(iTabIndex - 1).Type
            Case Balloon.ControlType.Button

                miCtrlConFoco = marrCtlFocus(iTabIndex - 1).TabIndex
                mapctButton.Item(marrCtlFocus(iTabIndex - 1).Index).focus()
                miCtrlConFocoAnt = marrCtlFocus(iTabIndex - 1).TabIndex
            Case Balloon.ControlType.CheckBox
                miCtrlConFoco = marrCtlFocus(iTabIndex - 1).TabIndex
                chkCheckBox.Focus()
                miCtrlConFocoAnt = marrCtlFocus(iTabIndex - 1).TabIndex
        End Select
    End Sub
    ''' <summary>
    ''' Focuses the first entry and marks button 0 as hovered, so Paint draws it from the current
    ''' state slice.
    ''' </summary>
    Private Sub SetDefaultButton()
        Dim iDefaultButton As Integer

        'Todos los botones deben ser por defecto (default = true)
        iDefaultButton = 1

        miCtrlConFoco = iDefaultButton
        miCtrlConFocoAnt = iDefaultButton
        miBtnOver = 0

        ChangeFocus(miCtrlConFoco)
    End Sub
    ''' <summary>
    ''' The check state is read before the form closes. The close effect runs before the balloon is
    ''' hidden, and the timer is stopped so Tick cannot close the form again. If no check box was
    ''' shown, Checked is still False and that is what is reported.
    ''' </summary>
    Private Sub CloseTip()
        Dim bCheck As Boolean

        If chkCheckBox Is Nothing Then
            bCheck = False
        Else
            bCheck = chkCheckBox.Checked
        End If

        MakeCloseEffect_SW()
        'Finito el efecto podemos cerrar el Balloon
        pBalloon.HideVirtual()
        tmrTOut.Enabled = False


        StopCharAnimation()
        pBalloon.RaiseOnTipClose(miIDTip, bCheck)
        Me.Close()
    End Sub
    Private Sub CrearButtonsArray(ByVal CantButtons As Integer)
        Dim i As Integer
        For i = 1 To CantButtons
            AddButton()
        Next i

        ' Sized after the buttons exist so CenterLabelsButtons can fill entry Index.
        ReDim mLabelPos(CantButtons - 1)
    End Sub
    ''' <summary>
    ''' The label is a child of the picture box, so its location is relative to the box. The same
    ''' handlers go on both controls so that hovering or pressing the caption behaves like the
    ''' button. AutoSize lets the label fit its text before CenterLabelsButtons freezes it.
    ''' </summary>
    Private Sub AddButton()
        Dim newLabel As Label
        Dim newPict As PictureBox

        newLabel = New System.Windows.Forms.Label
        newLabel.AutoSize = True
        newLabel.BackColor = System.Drawing.Color.Transparent
        newLabel.Font = pBalloon.Font
        newLabel.ForeColor = pBalloon.ForeColor

        newPict = New PictureBox
        newPict.Size = New System.Drawing.Size(miBtnWidth, miBtnHeight)

        Me.Controls.Add(newPict)
        newPict.Controls.AddRange(New System.Windows.Forms.Control() {newLabel})
        mapctButton.Add(newPict)
        malblButton.Add(newLabel)

        AddHandler newPict.Paint, AddressOf pctButtons_Paint
        AddHandler newPict.MouseEnter, AddressOf pctButtons_MouseEnter
        AddHandler newLabel.MouseEnter, AddressOf pctButtons_MouseEnter
        AddHandler newPict.MouseLeave, AddressOf pctButtons_MouseLeave
        AddHandler newLabel.MouseLeave, AddressOf pctButtons_MouseLeave
        AddHandler newPict.MouseDown, AddressOf pctButtons_MouseDown
        AddHandler newLabel.MouseDown, AddressOf pctButtons_MouseDown
        AddHandler newPict.MouseUp, AddressOf pctButtons_MouseUp
        AddHandler newLabel.MouseUp, AddressOf pctButtons_MouseUp
        AddHandler newPict.Enter, AddressOf pctButtons_Enter
        AddHandler newLabel.Enter, AddressOf pctButtons_Enter
        AddHandler newPict.Leave, AddressOf pctButtons_Leave
        AddHandler newLabel.Leave, AddressOf pctButtons_Leave
    End Sub

    Private Sub pctButtons_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim iButton As Integer
        iButton = CInt(sender.tag)

        ' Copies the matching patch of the form background first, so the transparent parts of the
        ' button image blend with the balloon.
        If Not BackgroundImage Is Nothing Then
            e.Graphics.DrawImage(BackgroundImage, 0.0F, 0.0F, New RectangleF(CSng(mapctButton.Item(iButton).left), CSng(mapctButton.Item(iButton).top), miBtnWidth, miBtnHeight), GraphicsUnit.Pixel)
        End If


        ' Only the hovered button uses the state slice; all others draw the top slice.
        If iButton = miBtnOver Then
            e.Graphics.DrawImage(mbitmapButton, New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, miBtnStateTop, miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
        Else
            e.Graphics.DrawImage(mbitmapButton, New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, 0, miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
        End If

        If mbLabelBtnDown = False Then
            If miBtnOver = iButton Then
                Select Case miBtnState
                    Case Balloon.ButtonState.Flat, Balloon.ButtonState.Up, Balloon.ButtonState.Disabled
                        malblButton.Item(miBtnOver).Location = New Point(mLabelPos(miBtnOver).X, mLabelPos(miBtnOver).Y)
                    Case Balloon.ButtonState.Down
                        malblButton.Item(miBtnOver).Location = New Point(mLabelPos(miBtnOver).X + 1, mLabelPos(miBtnOver).Y + 1)
                        mbLabelBtnDown = True
                End Select
            Else
                malblButton.Item(iButton).Location = New Point(mLabelPos(iButton).X, mLabelPos(iButton).Y)
            End If
        End If

        ' The rectangle wraps the caption, and only the button whose TabIndex equals the focused
        ' tab index gets it while focus drawing is on.
        If pBalloon.DrawFocus And mbDrawFocus And CInt(sender.TabIndex) = miCtrlConFoco Then
            e.Graphics.DrawRectangle(mPenFocus, mLabelPos(iButton).X - 1, mLabelPos(iButton).Y - 1, malblButton.Item(iButton).width, malblButton.Item(iButton).Height + 1)
        End If
    End Sub

    Private Sub pctButtons_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        miBtnOver = CInt(sender.tag)
        ' Up is the hover look; Flat is the idle look.
        SetButtonState(sender, Balloon.ButtonState.Up)
    End Sub
    Private Sub pctButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' MouseLeave also fires when the cursor moves from the picture box onto its own caption
        ' label, so this screen-coordinate bounds test keeps the hover state while the cursor is
        ' still inside the button.
        ' Under X a button can hear of the same leave twice, the second time with no button under
        ' the mouse.
        If miBtnOver = -1 Then Exit Sub
        If Control.MousePosition.X >= Me.Left + mapctButton.Item(miBtnOver).Left And _
            Control.MousePosition.X < Me.Left + mapctButton.Item(miBtnOver).Left + _
            mapctButton.Item(miBtnOver).Width And _
            Control.MousePosition.Y >= Me.Top + mapctButton.Item(miBtnOver).Top And _
            Control.MousePosition.Y < Me.Top + mapctButton.Item(miBtnOver).Top + _
            mapctButton.Item(miBtnOver).Height Then
        Else
            SetButtonState(sender, Balloon.ButtonState.Flat)
            miBtnOver = -1
        End If
    End Sub
    Private Sub pctButtons_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Moves focus to the pressed button first, which fires pctButtons_Enter and its repaint.
        If miCtrlConFoco <> CInt(sender.TabIndex) Then
            miCtrlConFoco = CInt(sender.TabIndex)
            mapctButton.Item(CInt(sender.tag)).focus()
        End If
        SetButtonState(sender, Balloon.ButtonState.Down)
    End Sub
    ''' <summary>
    ''' A press counts as a click only if the pointer is still inside the hovered button when
    ''' released. Screen coordinates are built as the form position plus the control position.
    ''' </summary>
    Private Sub pctButtons_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SetButtonState(sender, Balloon.ButtonState.Up)
        mbLabelBtnDown = False
        'Si el mouse estuvo sobre el boton MouseUp lanza un Click
        If Control.MousePosition.X >= Me.Left + mapctButton.Item(miBtnOver).Left And _
            Control.MousePosition.X < Me.Left + mapctButton.Item(miBtnOver).Left + _
            mapctButton.Item(miBtnOver).Width And _
            Control.MousePosition.Y >= Me.Top + mapctButton.Item(miBtnOver).Top And _
            Control.MousePosition.Y < Me.Top + mapctButton.Item(miBtnOver).Top + _
            mapctButton.Item(miBtnOver).Height Then
            pctButtons_Click(sender, e)
        End If
    End Sub
    Private Sub pctButtons_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        mbDrawFocus = True
        miCtrlConFoco = CInt(sender.TabIndex)
        mapctButton.Item(CInt(sender.tag)).Invalidate()
    End Sub
    Private Sub pctButtons_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        mbDrawFocus = False
        mapctButton.Item(CInt(sender.tag)).Invalidate()
    End Sub
    Private Sub pctButtons_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        CloseTip()
    End Sub
    ''' <summary>
    ''' The caption is a separate label, so clicking it toggles the box by hand.
    ''' </summary>
    Private Sub lblCheckBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCheckBox.Click
        chkCheckBox.Checked = Not chkCheckBox.Checked
    End Sub
    ''' <summary>
    ''' Clicking the balloon body or its text dismisses the tip the same way a button does.
    ''' </summary>
    Private Sub frmTipBalloon_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, lblText.MouseDown
        CloseTip()
    End Sub

    Private Sub frmTipBalloon_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        mbShiftDown = e.Shift
    End Sub
    ''' <summary>
    ''' Enter activates the focused entry. Alt plus an access letter moves focus there and clicks it
    ''' if it is a button; a plain access letter clicks a matching button unless focus is on a
    ''' TextBox entry, which SetCtlFocusProperties never creates.
    ''' </summary>
    Private Sub frmTipBalloon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim i As Integer
        ' Atrapa el foco
        mbShiftDown = e.Shift

        If marrCtlFocus.GetLength(0) = 0 Then Exit Sub

        If e.KeyCode = Keys.Enter Then
            Select Case marrCtlFocus(miCtrlConFoco - 1).Type
                Case Balloon.ControlType.Button
                    pctButtons_Click(mapctButton.Item(marrCtlFocus(miCtrlConFoco - 1).Index), e)
                Case Balloon.ControlType.TextBox
                    pctButtons_Click(mapctButton.Item(0), e)
            End Select
        Else
            If e.Alt Then
                For i = 0 To marrCtlFocus.GetLength(0) - 1
                    If marrCtlFocus(i).KeyCodeAccess = e.KeyCode Then
                        ChangeFocus(marrCtlFocus(i).TabIndex)
                        Select Case marrCtlFocus(i).Type
                            Case Balloon.ControlType.Button
                                pctButtons_Click(mapctButton.Item(marrCtlFocus(i).Index), e)
                        End Select
                        Exit Sub
                    End If
                Next i
            End If

            If marrCtlFocus(miCtrlConFoco - 1).Type <> Balloon.ControlType.TextBox Then
                For i = 0 To marrCtlFocus.GetLength(0) - 1
                    If marrCtlFocus(i).Type = Balloon.ControlType.Button And marrCtlFocus(i).KeyCodeAccess = e.KeyCode Then
                        ChangeFocus(marrCtlFocus(i).TabIndex)
                        pctButtons_Click(mapctButton.Item(marrCtlFocus(i).Index), e)
                        Exit For
                    End If
                Next i
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cycles the 1-based index with wrap-around. With one button and a check box (length 2),
    ''' moving forward from 2 gives 3, which wraps to 1; moving back from 1 gives 0, which wraps to
    ''' 2.
    ''' </summary>
    Private Sub btnCatchFocus_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCatchFocus.Enter
        If mbActivated = False Then Exit Sub
        If mbShiftDown = True Then
            miCtrlConFoco = miCtrlConFoco - 1
            If miCtrlConFoco = 0 Then
                miCtrlConFoco = marrCtlFocus.GetLength(0)
            End If
        Else
            miCtrlConFoco = miCtrlConFoco + 1
            If miCtrlConFoco > marrCtlFocus.GetLength(0) Then
                miCtrlConFoco = 1
            End If
        End If

        ChangeFocus(miCtrlConFoco)
    End Sub
    Private Sub chkCheckBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCheckBox.Enter
        ' The check box TabIndex equals its position in marrCtlFocus, so this keeps keyboard
        ' cycling in step with mouse focus.
        miCtrlConFoco = CInt(sender.TabIndex)
    End Sub
    ''' <summary>
    ''' The timeout path closes without the close effect and without RaiseOnTipClose, marking no
    ''' balloon as visible instead.
    ''' </summary>
    Private Sub tmrTOut_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrTOut.Tick
        pBalloon.miVisibleBalloon = Balloon.VisibleBalloonConst.NoneVisible
        StopCharAnimation()
        Me.Close()
    End Sub

End Class
