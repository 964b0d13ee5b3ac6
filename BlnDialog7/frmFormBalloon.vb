''' <summary>
''' Builds and runs a balloon-shaped form from the definition held in pBalloon.FormBalloon: a title,
''' text, option buttons, a text box, a comment and a centered row of push buttons, with each button
''' drawn from a strip bitmap whose rows are its visual states. InicializarForm lays the pieces out
''' top to bottom by advancing the shared miCurrentY, sizes the form from the final value, builds
''' the focus table marrCtlFocus and then shows the form, modal or not. Each clickable item is a
''' PictureBox plus a Label that share one Tag (the item's list index) and one TabIndex (its 1-based
''' position in marrCtlFocus), so one set of handlers serves both controls. Keyboard focus is
''' tracked by hand in miCtrlConFoco rather than through the form's tab stops. A click writes the
''' choice and the text box contents back into pBalloon.FormBalloon, raises the matching pBalloon
''' event and closes the form, and the Closing handler then empties the button collections.
''' </summary>
Friend Class frmFormBalloon
    ''' <summary>
    ''' Created only when pBalloon.FormBalloon.TextBox is set, so it stays Nothing otherwise, and
    ''' the click handlers test for that.
    ''' </summary>
    Private WithEvents txtTextBox As TextBox
    Private mbitmapButton As Bitmap
    Private mbitmapOptButton As Bitmap
    ''' <summary>
    ''' Source Y offset of the state row inside the strip bitmap; push buttons and option buttons
    ''' share it, so it reflects whichever control changed state last.
    ''' </summary>
    Private miBtnStateTop As Integer
    ''' <summary>
    ''' Last state given to SetButtonState, used to skip repainting when the same state repeats on
    ''' the same button.
    ''' </summary>
    Private miBtnStateAnt As Integer
    Private miBtnHeight As Integer
    Private miBtnWidth As Integer
    Private miOptBtnHeight As Integer
    Private miOptBtnWidth As Integer
    ''' <summary>
    ''' Number of push buttons, read once in InicializarForm; zero turns off the button bitmap, the
    ''' button-row layout and the default-button logic.
    ''' </summary>
    Private miBtnCant As Integer
    ''' <summary>
    ''' 1-based index into marrCtlFocus of the control that currently owns keyboard focus; KeyDown,
    ''' Paint and the tab cycling all read it.
    ''' </summary>
    Private miCtrlConFoco As Integer
    Private miCtrlConFocoAnt As Integer
    ''' <summary>
    ''' Tag of the push button under the mouse, or -1 when none is.
    ''' </summary>
    Private miBtnOver As Integer = -1
    Private miBtnState As Balloon.ButtonState
    Private miOptBtnOver As Integer = -1
    ''' <summary>
    ''' Resting label position inside each push button, recorded by CenterLabelsButtons; painting
    ''' moves the label back here, or 1 pixel down and right when the button is pressed.
    ''' </summary>
    Private mLabelPos() As structLabelPos
    ''' <summary>
    ''' Set once the pressed label has been shifted, so later paints leave it alone until MouseUp
    ''' clears the flag.
    ''' </summary>
    Private mbLabelBtnDown As Boolean
    ''' <summary>
    ''' False until the first Activated event; until then btnCatchFocus_Enter ignores focus changes
    ''' and Activated sets the initial focus.
    ''' </summary>
    Private mbActivated As Boolean
    Private miSepLinePosY As Integer
    ''' <summary>
    ''' Shift state from the last key event; it decides whether btnCatchFocus_Enter moves focus
    ''' backward or forward.
    ''' </summary>
    Private mbShiftDown As Boolean
    ''' <summary>
    ''' Position of the text box entry in marrCtlFocus, which is always the last entry; Activated
    ''' gives it the first focus.
    ''' </summary>
    Private miTabIdxTBox As Integer
    Private mPenFocusOBtn As New Pen(Color.Black)
    Private mbDrawFocus As Boolean
    Private miID As Integer
    Private miTBoxEnterAction As Balloon.TextBoxEnterActionConst
    ''' <summary>
    ''' These four lists run in parallel, indexed by the Tag of each control: picture box and label
    ''' for push buttons, then the same pair for option buttons.
    ''' </summary>
    Private mapctButton As New ArrayList
    Private malblButton As New ArrayList
    Private mapctOptButton As New ArrayList
    Private malblOptButton As New ArrayList
    ''' <summary>
    ''' Gap in pixels between an option button's label and the focus rectangle drawn around it.
    ''' </summary>
    Private Const MGN_OBTN_FOCUS = 1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Order matters. The counts and bitmap sizes must exist before AddButton sizes its picture
    ''' boxes, and the width is widened before layout so every Colocar call uses it. The Colocar
    ''' calls stack items downward through miCurrentY, and the focus table is built only after all
    ''' controls exist, because SetDefaultButton reads it.
    ''' </summary>
    Public Sub InicializarForm(ByVal Dialog As Boolean)
        piIcon = pBalloon.FormBalloon.Icon
        InicializarBase()
        miBtnCant = GetCantBotones()
        SetButtonsImage()
        CrearButtonsArray()
        SetOptButtonsImage()
        CrearOptButtonsArray()
        SetFonts()
        SetPenFocusOBtn(pBalloon.FocusFrameColor)

        Dim iWidthConBot As Int32 = GetWidthConBotonera()
        ' Widens the balloon when the button row is wider. Example: a 200 wide balloon with a 237
        ' wide row becomes 239; a 250 wide one stays 250.
        miBalloonWidth = IIf(iWidthConBot > miBalloonWidth, iWidthConBot + 2, miBalloonWidth)

        ColocarTitulo()
        ColocarText()
        ColocarOptButtons()
        If pBalloon.FormBalloon.TextBox Then ColocarTextBox()
        If pBalloon.FormBalloon.SepLine Then SetSepLinePositionY()
        ColocarComment()
        ColocarBotones()

        ' The balloon height and the form size come from the final layout cursor. Example:
        ' miCurrentY 200 gives BalloonHeight 173 and a form height of 217; a balloon width of 239
        ' gives a form width of 285.
        pBalloon.BalloonHeight = miCurrentY - 17 - 6 - 6 + 2
        Me.Width = miBalloonWidth + 10 + 34 + 2
        Me.Height = pBalloon.BalloonHeight + 10 + 34

        SetBackGroundImage()
        SetCtlFocusProperties()

        miID = pBalloon.FormBalloon.ID
        miTBoxEnterAction = pBalloon.FormBalloon.TextBoxEnterAction
        SetDefaultButton()
        PlayIconSound(piIcon)
        SpeakText(pBalloon.FormBalloon.Text, pBalloon.TextToSpeak, pBalloon.CharPitch, pBalloon.CharSpeed, False)
        MoveToAgent()
        ShowMe(Dialog)
    End Sub
    ''' <summary>
    ''' With layered windows and no show effect, the form is first shown at zero opacity without
    ''' activation and refreshed, then hidden with its configured opacity restored, so it has been
    ''' painted once before Show or ShowDialog makes it visible. ShowDialog blocks until the form
    ''' closes.
    ''' </summary>
    Private Sub ShowMe(ByVal Dialog As Boolean)
        If gbLayeredWin Then
            If pBalloon.ShowEffect = Balloon.ShowEffectsConst.None Then
                Me.Opacity = 0
                ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
                Me.Refresh()
                Me.Visible = False
                Me.Opacity = pBalloon.Opacity
            End If
            If Dialog Then
                Me.ShowDialog()
            Else
                Me.Show()
            End If
        Else
            If Dialog Then
                Me.ShowDialog()
            Else
                Me.Show()
            End If
        End If
    End Sub
    ''' <summary>
    ''' mLabelPos is sized before the loop because CenterLabelsButtons writes the position of each
    ''' new label into it by index.
    ''' </summary>
    Private Sub CrearButtonsArray()
        Dim iButton As Integer
        Dim CButtons As Buttons

        CButtons = pBalloon.FormBalloon.Buttons
        ReDim mLabelPos(CButtons.Count - 1)
        For iButton = 0 To CButtons.Count - 1
            AddButton(CButtons(iButton).Text)
            CenterLabelsButtons(iButton)
        Next
        CButtons = Nothing
    End Sub
    ''' <summary>
    ''' The label sits inside its picture box, so a pointer crossing onto the label raises
    ''' MouseLeave on the box; both controls get the same handlers, which find the button through
    ''' the shared Tag.
    ''' </summary>
    Private Sub AddButton(ByVal sText As String)
        Dim lblButton As New Label
        Dim pctButton As New PictureBox
        lblButton.AutoSize = True
        lblButton.Text = sText
        lblButton.BackColor = Color.Transparent
        lblButton.Font = pBalloon.Font
        lblButton.ForeColor = pBalloon.ForeColor
        pctButton.Size = New Size(miBtnWidth, miBtnHeight)

        Me.Controls.Add(pctButton)
        pctButton.Controls.AddRange(New Control() {lblButton})
        mapctButton.Add(pctButton)
        malblButton.Add(lblButton)

        AddHandler pctButton.Paint, AddressOf pctButtons_Paint
        AddHandler pctButton.MouseEnter, AddressOf pctButtons_MouseEnter
        AddHandler lblButton.MouseEnter, AddressOf pctButtons_MouseEnter
        AddHandler pctButton.MouseLeave, AddressOf pctButtons_MouseLeave
        AddHandler lblButton.MouseLeave, AddressOf pctButtons_MouseLeave
        AddHandler pctButton.MouseDown, AddressOf pctButtons_MouseDown
        AddHandler lblButton.MouseDown, AddressOf pctButtons_MouseDown
        AddHandler pctButton.MouseUp, AddressOf pctButtons_MouseUp
        AddHandler lblButton.MouseUp, AddressOf pctButtons_MouseUp
        AddHandler pctButton.Enter, AddressOf pctButtons_Enter
        AddHandler lblButton.Enter, AddressOf pctButtons_Enter
        AddHandler pctButton.Leave, AddressOf pctButtons_Leave
        AddHandler lblButton.Leave, AddressOf pctButtons_Leave
    End Sub
    Private Sub CrearOptButtonsArray()
        Dim iOptButton As Integer
        Dim COptButtons As OptButtons

        COptButtons = pBalloon.FormBalloon.OptionButtons()
        For iOptButton = 0 To COptButtons.Count - 1
            AddOptButton(COptButtons(iOptButton).Text, COptButtons(iOptButton).Enabled, COptButtons(iOptButton).TextColor)
        Next
        COptButtons = Nothing
    End Sub
    ''' <summary>
    ''' Unlike push buttons, the option label is added to the form beside its picture box, not
    ''' inside it, and keeps a fixed size that ColocarOptButtons sets later. An empty TextColor
    ''' falls back to the balloon's fore color.
    ''' </summary>
    Private Sub AddOptButton(ByVal sText As String, ByVal bEnabled As Boolean, ByVal colorTextColor As Color)
        Dim lblOptButton As New Label
        Dim pctOptButton As New PictureBox

        lblOptButton.Text = sText
        lblOptButton.Enabled = bEnabled
        lblOptButton.AutoSize = False
        lblOptButton.Cursor = Cursors.Hand
        lblOptButton.BackColor = Color.Transparent
        lblOptButton.Font = pBalloon.Font
        If colorTextColor.IsEmpty Then
            lblOptButton.ForeColor = pBalloon.ForeColor
        Else
            lblOptButton.ForeColor = colorTextColor
        End If

        pctOptButton.Enabled = bEnabled
        pctOptButton.Size = New Size(miOptBtnWidth, miOptBtnHeight)
        pctOptButton.Cursor = Cursors.Hand

        Me.Controls.Add(pctOptButton)
        Me.Controls.Add(lblOptButton)
        mapctOptButton.Add(pctOptButton)
        malblOptButton.Add(lblOptButton)

        AddHandler pctOptButton.Paint, AddressOf pctOptButtons_Paint
        AddHandler pctOptButton.MouseEnter, AddressOf pctOptButtons_MouseEnter
        AddHandler lblOptButton.MouseEnter, AddressOf pctOptButtons_MouseEnter
        AddHandler pctOptButton.MouseLeave, AddressOf pctOptButtons_MouseLeave
        AddHandler lblOptButton.MouseLeave, AddressOf pctOptButtons_MouseLeave
        AddHandler pctOptButton.MouseDown, AddressOf pctOptButtons_MouseDown
        AddHandler lblOptButton.MouseDown, AddressOf pctOptButtons_MouseDown
        AddHandler pctOptButton.MouseUp, AddressOf pctOptButtons_MouseUp
        AddHandler lblOptButton.MouseUp, AddressOf pctOptButtons_MouseUp
        AddHandler pctOptButton.Enter, AddressOf pctOptButtons_Enter
        AddHandler lblOptButton.Enter, AddressOf pctOptButtons_Enter
        AddHandler pctOptButton.Leave, AddressOf pctOptButtons_Leave
        AddHandler lblOptButton.Leave, AddressOf pctOptButtons_Leave
        AddHandler pctOptButton.Click, AddressOf pctOptButtons_Click
        AddHandler lblOptButton.Click, AddressOf pctOptButtons_Click
    End Sub
    Private Sub SetFonts()
        Me.ForeColor = pBalloon.ForeColor
    End Sub
    ''' <summary>
    ''' An empty caption adds nothing. With an icon, the caption sits right of it, bottom-aligned
    ''' with the icon's lower edge, and miCurrentY is left unchanged here. Without an icon, it
    ''' starts at (23,23) and moves the cursor below itself.
    ''' </summary>
    Private Sub ColocarTitulo()
        Dim sCaption As String
        Dim lblCaption As Label
        Dim iPosX As Integer
        Dim iPosY As Integer

        sCaption = pBalloon.FormBalloon.Caption

        If sCaption = vbNullString Then Exit Sub

        lblCaption = New Label
        lblCaption.BackColor = Color.Transparent
        lblCaption.Font = New Drawing.Font(pBalloon.Font.Name, pBalloon.Font.Size, pBalloon.Font.Style Or FontStyle.Bold)

        Me.Controls.Add(lblCaption)

        With lblCaption
            .Width = IIf(mIcon.HasIcon, miBalloonWidth - mIcon.Size.Width - 6, miBalloonWidth)
            .Text = sCaption
            .Height = GetWordWrapHeight(sCaption, .Width, .Font)
            iPosX = IIf(mIcon.HasIcon, 23 + mIcon.Size.Width + 6, 23)
            iPosY = IIf(mIcon.HasIcon, 23 + mIcon.Size.Height - .Height, 23)
            .Location = New Point(iPosX, iPosY)
            If Not mIcon.HasIcon Then miCurrentY = 23 + .Height + 6
        End With
    End Sub
    ''' <summary>
    ''' A miCurrentY of zero means nothing has been placed yet, so the text starts at Y 23. The
    ''' label height comes from word-wrapping the text at the balloon width, and the cursor then
    ''' moves 6 pixels below it.
    ''' </summary>
    Private Sub ColocarText()
        Dim sText As String
        Dim lblText As Label
        Dim iPosX As Integer
        Dim iPosY As Integer

        sText = pBalloon.FormBalloon.Text
        If sText = vbNullString Then Exit Sub
        lblText = New Label
        lblText.BackColor = Color.Transparent
        lblText.Font = pBalloon.Font
        Me.Controls.Add(lblText)
        iPosX = 23
        iPosY = IIf(miCurrentY = 0, 23, miCurrentY)
        lblText.Width = miBalloonWidth
        lblText.Location = New Point(iPosX, iPosY)
        lblText.Text = sText
        lblText.Height = GetWordWrapHeight(sText, lblText.Width, pBalloon.Font)

        miCurrentY = IIf(miCurrentY = 0, 23, miCurrentY) + lblText.Height + 6
    End Sub
    ''' <summary>
    ''' Laid out like ColocarText, but runs after the option buttons and text box, so the comment
    ''' sits below them and above the push buttons.
    ''' </summary>
    Private Sub ColocarComment()
        Dim sText As String
        Dim lblText As Label
        Dim iPosX As Integer
        Dim iPosY As Integer

        sText = pBalloon.FormBalloon.Comment
        If sText = vbNullString Then Exit Sub
        lblText = New Label
        lblText.BackColor = Color.Transparent
        lblText.Font = pBalloon.Font
        Me.Controls.Add(lblText)
        iPosX = 23
        iPosY = IIf(miCurrentY = 0, 23, miCurrentY)
        lblText.Width = miBalloonWidth
        lblText.Location = New Point(iPosX, iPosY)
        lblText.Text = sText
        lblText.Height = GetWordWrapHeight(sText, lblText.Width, pBalloon.Font)

        miCurrentY = IIf(miCurrentY = 0, 23, miCurrentY) + lblText.Height + 6
    End Sub
    ''' <summary>
    ''' Each row puts the glyph at X 25 and the label 6 pixels to its right, 3 pixels higher.
    ''' Example: a balloon width of 200 and a glyph 13 wide give labels at X 44 with width 179. Each
    ''' row advances by the wrapped label height plus 8.
    ''' </summary>
    Private Sub ColocarOptButtons()
        Dim iWidth As Integer
        Dim iOptBtn As Integer
        Dim iPosX As Integer
        Dim iPosY As Integer

        If pBalloon.FormBalloon.OptionButtons.Count = 0 Then Exit Sub

        iWidth = miBalloonWidth - miOptBtnWidth - 6 - 2
        ' Option buttons get 6 extra pixels above them, starting at 29 when nothing has been
        ' placed yet.
        miCurrentY = IIf(miCurrentY = 0, 23 + 6, miCurrentY + 6)

        For iOptBtn = 0 To pBalloon.FormBalloon.OptionButtons.Count - 1
            iPosX = 23 + 2
            iPosY = miCurrentY

            mapctOptButton(iOptBtn).Location = New Point(iPosX, iPosY)

            iPosX = 23 + 2 + miOptBtnWidth + 6
            iPosY = miCurrentY - 3

            malblOptButton(iOptBtn).Width = iWidth
            malblOptButton(iOptBtn).Location = New Point(iPosX, iPosY)
            malblOptButton(iOptBtn).Height = GetWordWrapHeight(CStr(malblOptButton(iOptBtn).Text), iWidth, pBalloon.Font)

            miCurrentY = miCurrentY + malblOptButton(iOptBtn).Height + 6 + 2
        Next
    End Sub
    ''' <summary>
    ''' The box height is the font height times the configured line count plus 8; a 15 pixel font
    ''' with 3 lines gives 53. Any preset text is selected so typing replaces it.
    ''' </summary>
    Private Sub ColocarTextBox()
        Dim iPosY As Integer
        Dim iPosX As Integer

        iPosX = 23
        iPosY = IIf(miCurrentY = 0, 23, miCurrentY)
        txtTextBox = New TextBox
        txtTextBox.BorderStyle = BorderStyle.FixedSingle
        txtTextBox.Location = New Point(iPosX, iPosY)
        txtTextBox.TabStop = False
        txtTextBox.Font = pBalloon.Font
        txtTextBox.ForeColor = pBalloon.ForeColor
        txtTextBox.Multiline = True
        txtTextBox.Size = New Size(miBalloonWidth, txtTextBox.Font.Height * pBalloon.FormBalloon.TextBoxLines + 8)
        txtTextBox.Text = pBalloon.FormBalloon.TextBoxText
        If Len(txtTextBox.Text) Then txtTextBox.SelectAll()
        txtTextBox.BackColor = pBalloon.TextBoxColor

        Me.Controls.Add(txtTextBox)
        AddHandler txtTextBox.MouseDown, AddressOf txtTextBox_MouseDown
        AddHandler txtTextBox.Enter, AddressOf txtTextBox_Enter

        miCurrentY = (IIf(miCurrentY = 0, 23, miCurrentY) + txtTextBox.Size.Height + 6)
    End Sub
    ''' <summary>
    ''' Normal style draws a dotted frame and MSOffice a custom 3-on, 3-off dash. Any other style
    ''' leaves the pen's default dash style.
    ''' </summary>
    Private Sub SetPenFocusOBtn(ByVal FocusColor As Color)
        mPenFocusOBtn = New Pen(FocusColor)

        mPenFocusOBtn.EndCap = Drawing2D.LineCap.Flat
        mPenFocusOBtn.StartCap = Drawing2D.LineCap.Flat

        Select Case pBalloon.FocusOBtnFrameStyle
            Case Balloon.FocusOBtnFrameStyleConst.Normal
                mPenFocusOBtn.DashStyle = Drawing2D.DashStyle.Dot
            Case Balloon.FocusOBtnFrameStyleConst.MSOffice
                Dim nuevoPatron() As Single

                nuevoPatron = New Single() {3.0F, 3.0F}
                mPenFocusOBtn.DashPattern = nuevoPatron
                mPenFocusOBtn.DashStyle = Drawing2D.DashStyle.Custom
        End Select

        mPenFocusOBtn.Width = 1
    End Sub
    ''' <summary>
    ''' The focus table lists push buttons first, then option buttons, then the text box, with
    ''' TabIndex set to the 1-based position. Both controls of a pair get that TabIndex, and their
    ''' Tag holds the list index. The picture boxes and the text box have TabStop turned off, so
    ''' moving between entries goes through miCtrlConFoco and btnCatchFocus_Enter instead of the
    ''' form's own tab order.
    ''' </summary>
    Private Sub SetCtlFocusProperties()
        Dim iTabIndex As Integer
        Dim iButton As Integer
        Dim iOptButton As Integer
        Dim iButtonCount As Integer
        Dim iOptButtonCount As Integer

        iButtonCount = pBalloon.FormBalloon.Buttons.Count
        iOptButtonCount = pBalloon.FormBalloon.OptionButtons.Count

        ' With no push buttons this creates an empty array, which the Preserve resize below then
        ' grows to fit the option buttons.
        ReDim marrCtlFocus(iButtonCount - 1)

        For iButton = 0 To iButtonCount - 1
            iTabIndex += 1
            marrCtlFocus(iTabIndex - 1).Index = iButton
            marrCtlFocus(iTabIndex - 1).Type = Balloon.ControlType.Button
            marrCtlFocus(iTabIndex - 1).TabIndex = iTabIndex
            marrCtlFocus(iTabIndex - 1).KeyCodeAccess = GetKeyCodeAccess(malblButton(iButton).Text)
            mapctButton(iButton).TabIndex = iTabIndex
            mapctButton(iButton).Tag = iButton
            mapctButton(iButton).tabstop = False
            malblButton(iButton).TabIndex = iTabIndex
            malblButton(iButton).Tag = iButton
        Next
        ReDim Preserve marrCtlFocus(iButtonCount + iOptButtonCount - 1)
        For iOptButton = 0 To iOptButtonCount - 1
            iTabIndex += 1
            marrCtlFocus(iTabIndex - 1).Index = iOptButton
            marrCtlFocus(iTabIndex - 1).Type = Balloon.ControlType.OptButton
            marrCtlFocus(iTabIndex - 1).TabIndex = iTabIndex
            marrCtlFocus(iTabIndex - 1).KeyCodeAccess = GetKeyCodeAccess(pBalloon.FormBalloon.OptionButtons(iOptButton).Text)
            mapctOptButton(iOptButton).TabIndex = iTabIndex
            mapctOptButton(iOptButton).Tag = iOptButton
            mapctOptButton(iOptButton).tabstop = False
            malblOptButton(iOptButton).TabIndex = iTabIndex
            malblOptButton(iOptButton).Tag = iOptButton
        Next
        If pBalloon.FormBalloon.TextBox Then
            iTabIndex += 1
            ReDim Preserve marrCtlFocus(iTabIndex - 1)
            ' For the text box, Index holds the tab position itself; ChangeFocus never reads Index
            ' for a text box entry.
            marrCtlFocus(iTabIndex - 1).Index = iTabIndex
            marrCtlFocus(iTabIndex - 1).Type = Balloon.ControlType.TextBox
            marrCtlFocus(iTabIndex - 1).TabIndex = iTabIndex
            marrCtlFocus(iTabIndex - 1).KeyCodeAccess = 0
            txtTextBox.TabIndex = iTabIndex
            txtTextBox.Tag = iTabIndex
            txtTextBox.TabStop = False
            miTabIdxTBox = iTabIndex
        End If
    End Sub
    ''' <summary>
    ''' Returns the character code of the letter after the first ampersand, uppercased so it matches
    ''' a Keys value. Example: "&amp;Yes" gives Asc("Y") = 89, which equals Keys.Y. With no
    ''' ampersand the result is 0. A trailing ampersand makes Asc fail on an empty string, and the
    ''' Catch turns that into 0 too.
    ''' </summary>
    Private Function GetKeyCodeAccess(ByVal sText As String) As Integer
        Dim iAmperPos As Integer
        Dim iKeyCode As Integer

        Try
            iAmperPos = InStr(sText, "&")
            If iAmperPos = 0 Then
                iKeyCode = 0
            Else
                iKeyCode = Asc(UCase(Mid(sText, iAmperPos + 1, 1)))
            End If
        Catch ex As Exception
            iKeyCode = 0
        End Try

        GetKeyCodeAccess = iKeyCode
    End Function
    ''' <summary>
    ''' With no push buttons, focus goes to the first table entry. Otherwise a default beyond the
    ''' button count falls back to button 1; for example Button3 with two buttons selects button 1.
    ''' The focus frame is drawn at once only when there is no text box, because Activated then
    ''' moves focus into the text box.
    ''' </summary>
    Private Sub SetDefaultButton()
        If miBtnCant = 0 Then
            miCtrlConFoco = 1
            Exit Sub
        End If

        Dim iDefaultButton As Integer

        Select Case pBalloon.FormBalloon.DefaultButton
            Case Balloon.MessageBalloonDefaultButton.Button1
                iDefaultButton = 1
            Case Balloon.MessageBalloonDefaultButton.Button2
                iDefaultButton = 2
            Case Balloon.MessageBalloonDefaultButton.Button3
                iDefaultButton = 3
            Case Balloon.MessageBalloonDefaultButton.Button4
                iDefaultButton = 4
            Case Else
                iDefaultButton = 1
        End Select
        If iDefaultButton > miBtnCant Then iDefaultButton = 1
        miCtrlConFoco = iDefaultButton
        miCtrlConFocoAnt = iDefaultButton
        If Not pBalloon.FormBalloon.TextBox Then
            mbDrawFocus = True
        End If
        ChangeFocus(miCtrlConFoco)
    End Sub
    ''' <summary>
    ''' Each state is one horizontal band of the strip, so a button is as wide as the bitmap and as
    ''' tall as its height divided by the state count; a 92 pixel strip with four states gives 23
    ''' pixel buttons.
    ''' </summary>
    Private Sub SetButtonsImage()
        If miBtnCant = 0 Then Exit Sub
        mbitmapButton = pBalloon.ButtonImage
        If mbitmapButton Is Nothing Then mbitmapButton = gResMan.GetObject(RESB_BUTTON)
        'Los bitmaps siempre tienen 4 estados (up, down, over, disabled)
        miBtnHeight = CInt(mbitmapButton.Height / CANT_BUT_STATES)
        miBtnWidth = mbitmapButton.Width
    End Sub
    ''' <summary>
    ''' Runs even with no option buttons, so the option bitmap always gets loaded.
    ''' </summary>
    Private Sub SetOptButtonsImage()
        mbitmapOptButton = pBalloon.OptButtonImage
        If mbitmapOptButton Is Nothing Then mbitmapOptButton = gResMan.GetObject(RESB_OPTBUTTON)
        'Los bitmaps siempre tienen 4 estados (up, down, over, disabled)
        miOptBtnHeight = CInt(mbitmapOptButton.Height / CANT_BUT_STATES)
        miOptBtnWidth = mbitmapOptButton.Width

    End Sub
    Private Function GetCantBotones() As Integer
        Return pBalloon.FormBalloon.Buttons.Count
    End Function
    ''' <summary>
    ''' Buttons are spaced 6 pixels apart with no trailing gap. Example: three 75 pixel buttons give
    ''' 3 × 81 − 6 = 237. With no buttons, the early exit returns 0.
    ''' </summary>
    Private Function GetWidthConBotonera() As Integer
        Dim iButton As Integer
        Dim iWidth As Integer

        If miBtnCant = 0 Then Exit Function
        For iButton = 0 To pBalloon.FormBalloon.Buttons.Count - 1
            iWidth = iWidth + miBtnWidth + 6
        Next
        iWidth = iWidth - 6
        Return iWidth
    End Function
    Private Sub ColocarBotones()
        Dim iPosX As Integer
        Dim iButton As Integer

        If miBtnCant = 0 Then Exit Sub
        If miCurrentY = 0 Then miCurrentY = 23
        ' Centers the row on the form. Example: balloon width 239 and row width 237 give 17 + 251
        ' / 2 − 118.5 = 24.
        iPosX = (17 + ((miBalloonWidth + 10 + 2) / 2)) - (GetWidthConBotonera() / 2)
        For iButton = 0 To miBtnCant - 1
            mapctButton(iButton).Location = New Point(iPosX, miCurrentY)
            iPosX = iPosX + mapctButton(iButton).Width + 6
        Next
        miCurrentY = miCurrentY + miBtnHeight + 6
    End Sub
    ''' <summary>
    ''' The label is first measured with AutoSize and then fixed at that width and one font height,
    ''' then centered in its picture box. Example: a 40 × 13 label in a 75 × 23 box gives X 17.5,
    ''' which becomes 18 when stored as an Integer, and Y 5.
    ''' </summary>
    Private Sub CenterLabelsButtons(ByVal Index As Integer)
        Dim iLabelX As Integer
        Dim iLabelY As Integer
        Dim iBtnWidth As Integer

        iBtnWidth = malblButton(Index).Width
        malblButton(Index).Autosize = False
        malblButton(Index).Width = iBtnWidth
        malblButton(Index).Height = malblButton(Index).Font.Height
        iLabelX = (mapctButton(Index).width / 2) - (malblButton(Index).width / 2)
        iLabelY = (mapctButton(Index).Height / 2) - (malblButton(Index).Height / 2)
        malblButton(Index).Location = New Point(iLabelX, iLabelY)
        mLabelPos(Index).X = iLabelX
        mLabelPos(Index).Y = iLabelY
    End Sub
    ''' <summary>
    ''' Ignored when no button is hovered, or when the same button gets the same state again.
    ''' Otherwise it picks the bitmap row for the state and repaints the button whose Tag matches
    ''' the sender.
    ''' </summary>
    Private Sub SetButtonState(ByVal sender As Object, ByVal State As Balloon.ButtonState)
        If miBtnOver = -1 Then Exit Sub
        If miBtnOver = CInt(sender.tag) And miBtnStateAnt = State Then Exit Sub

        miBtnState = State
        miBtnStateTop = State * miBtnHeight
        mapctButton(CInt(sender.tag)).invalidate()
        miBtnStateAnt = State
    End Sub
    ''' <summary>
    ''' Has no repeat check, so every call repaints the option button.
    ''' </summary>
    Private Sub SetOptButtonState(ByVal sender As Object, ByVal State As Balloon.ButtonState)
        miBtnStateTop = State * miOptBtnHeight
        mapctOptButton(CInt(sender.tag)).Invalidate()
    End Sub
    ''' <summary>
    ''' The argument is a 1-based table position. For a disabled option button, the call is passed
    ''' to btnCatchFocus_Enter, which steps to the next or previous entry depending on Shift, so
    ''' disabled options are skipped; before the first activation that call does nothing.
    ''' </summary>
    Private Sub ChangeFocus(ByVal iTabIndex As Integer)
        If marrCtlFocus.GetLength(0) = 0 Then Exit Sub
        Select Case marrCtlFocus(iTabIndex - 1).Type
            Case Balloon.ControlType.Button
                miCtrlConFoco = marrCtlFocus(iTabIndex - 1).TabIndex
                mapctButton(marrCtlFocus(iTabIndex - 1).Index).focus()
                miCtrlConFocoAnt = marrCtlFocus(iTabIndex - 1).TabIndex
            Case Balloon.ControlType.TextBox
                miCtrlConFoco = marrCtlFocus(iTabIndex - 1).TabIndex
                txtTextBox.Focus()
                miCtrlConFocoAnt = marrCtlFocus(iTabIndex - 1).TabIndex
            Case Balloon.ControlType.OptButton
                If mapctOptButton(marrCtlFocus(iTabIndex - 1).Index).enabled = False Then
                    btnCatchFocus_Enter(Me, New System.EventArgs)
                    Exit Sub
                End If
                miCtrlConFoco = marrCtlFocus(iTabIndex - 1).TabIndex
                mapctOptButton(marrCtlFocus(iTabIndex - 1).Index).focus()
                miCtrlConFocoAnt = marrCtlFocus(iTabIndex - 1).TabIndex
        End Select
    End Sub
    ''' <summary>
    ''' Draws the focus frame for a focused option button on the form itself, because the option
    ''' label is a form child, not part of the picture box.
    ''' </summary>
    Private Sub frmFormBalloon_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim iOptIdx As Integer

        If mbDrawFocus Then
            If marrCtlFocus(miCtrlConFoco - 1).Type = Balloon.ControlType.OptButton Then
                iOptIdx = marrCtlFocus(miCtrlConFoco - 1).Index
                e.Graphics.DrawRectangle(mPenFocusOBtn, malblOptButton(iOptIdx).Left - MGN_OBTN_FOCUS, malblOptButton(iOptIdx).top - MGN_OBTN_FOCUS, malblOptButton(iOptIdx).width + MGN_OBTN_FOCUS, malblOptButton(iOptIdx).Height + MGN_OBTN_FOCUS)
            End If
        End If
    End Sub
    Private Sub frmFormBalloon_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        mbShiftDown = e.Shift
    End Sub
    ''' <summary>
    ''' Enter acts on the focused entry; for the text box it clicks the first push button only when
    ''' that action is configured. With Alt, the first entry whose mnemonic matches gets focus and
    ''' is clicked; text box entries have code 0 and never match.
    ''' </summary>
    Private Sub frmFormBalloon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim iControlIdx As Integer

        mbShiftDown = e.Shift
        If e.KeyCode = Keys.Enter Then
            Select Case marrCtlFocus(miCtrlConFoco - 1).Type
                Case Balloon.ControlType.Button
                    pctButtons_Click(mapctButton(marrCtlFocus(miCtrlConFoco - 1).Index), e)
                Case Balloon.ControlType.TextBox
                    If miTBoxEnterAction = Balloon.TextBoxEnterActionConst.ClickFirstButton And miBtnCant > 0 Then
                        pctButtons_Click(mapctButton(0), e)
                    End If
                Case Balloon.ControlType.OptButton
                    pctOptButtons_Click(mapctOptButton(marrCtlFocus(miCtrlConFoco - 1).Index), e)
            End Select
            Exit Sub
        End If
        If e.Alt Then
            For iControlIdx = 0 To marrCtlFocus.GetLength(0) - 1
                If marrCtlFocus(iControlIdx).KeyCodeAccess = e.KeyCode Then
                    ChangeFocus(marrCtlFocus(iControlIdx).TabIndex)
                    Select Case marrCtlFocus(iControlIdx).Type
                        Case Balloon.ControlType.Button
                            pctButtons_Click(mapctButton(marrCtlFocus(iControlIdx).Index), e)
                            Exit Sub
                        Case Balloon.ControlType.OptButton
                            pctOptButtons_Click(mapctOptButton(marrCtlFocus(iControlIdx).Index), e)
                    End Select
                    Exit Sub
                End If
            Next
            Exit Sub
        End If
        'si no esta pulsado el ALT y el foco actual no es un cajón de texto 
        If marrCtlFocus(miCtrlConFoco - 1).type <> Balloon.ControlType.TextBox Then
            For iControlIdx = 0 To marrCtlFocus.GetLength(0) - 1
                If marrCtlFocus(iControlIdx).Type = Balloon.ControlType.Button And marrCtlFocus(iControlIdx).KeyCodeAccess = e.KeyCode Then
                    ChangeFocus(marrCtlFocus(iControlIdx).TabIndex)
                    pctButtons_Click(mapctButton(marrCtlFocus(iControlIdx).Index), e)
                    Exit Sub
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Steps the focus position backward with Shift and forward otherwise, wrapping at both ends.
    ''' With 3 entries, back from 1 goes to 3 and forward from 3 goes to 1.
    ''' </summary>
    Private Sub btnCatchFocus_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCatchFocus.Enter
        If Not mbActivated Then Exit Sub
        If mbShiftDown Then
            miCtrlConFoco = miCtrlConFoco - 1
            If miCtrlConFoco = 0 Then miCtrlConFoco = marrCtlFocus.GetLength(0)
        Else
            miCtrlConFoco = miCtrlConFoco + 1
            If miCtrlConFoco > marrCtlFocus.GetLength(0) Then miCtrlConFoco = 1
        End If
        ChangeFocus(miCtrlConFoco)
    End Sub
    ''' <summary>
    ''' The character object is activated on every activation. Initial focus is set only the first
    ''' time: the text box if there is one, otherwise the entry SetDefaultButton chose.
    ''' </summary>
    Private Sub frmFormBalloon_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not pBalloon.CharacterObject Is Nothing Then pBalloon.CharacterObject.Activate()
        If mbActivated Then Exit Sub
        If pBalloon.FormBalloon.TextBox Then
            miCtrlConFoco = miTabIdxTBox
        End If
        ChangeFocus(miCtrlConFoco)
        mbActivated = True
    End Sub
    ''' <summary>
    ''' Empties the shared collections, so the caller must fill them again before the next
    ''' InicializarForm. The click handlers raise their events before Close, so those events still
    ''' see the collections filled.
    ''' </summary>
    Private Sub frmFormBalloon_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Limpio las colecciones...
        pBalloon.FormBalloon.OptionButtons.Clear()
        pBalloon.FormBalloon.Buttons.Clear()
    End Sub
    ''' <summary>
    ''' Copies the form background under the button's area first, then draws the bitmap on top. Only
    ''' the hovered button uses the state row in miBtnStateTop; the others draw row 0.
    ''' </summary>
    Private Sub pctButtons_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim i As Integer

        i = CInt(sender.tag)

        If Not BackgroundImage Is Nothing Then e.Graphics.DrawImage(BackgroundImage, 0, 0, New RectangleF(mapctButton(i).left, mapctButton(i).top, miBtnWidth, miBtnHeight), GraphicsUnit.Pixel)

        If i = miBtnOver Then
            e.Graphics.DrawImage(mbitmapButton, New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, miBtnStateTop, miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
        Else
            e.Graphics.DrawImage(mbitmapButton, New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, 0, miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
        End If

        If Not mbLabelBtnDown Then
            If i = miBtnOver Then
                Select Case miBtnState
                    Case Balloon.ButtonState.Flat, Balloon.ButtonState.Up, Balloon.ButtonState.Disabled
                        malblButton(miBtnOver).Location = New Point(mLabelPos(miBtnOver).X, mLabelPos(miBtnOver).Y)
                    Case Balloon.ButtonState.Down
                        malblButton(miBtnOver).Location = New Point(mLabelPos(miBtnOver).X + 1, mLabelPos(miBtnOver).Y + 1)
                        mbLabelBtnDown = True
                End Select
            Else
                malblButton(i).Location = New Point(mLabelPos(i).X, mLabelPos(i).Y)
            End If
        End If

        ' The focus frame goes around the label's resting position, and only on the button whose
        ' TabIndex matches miCtrlConFoco.
        If pBalloon.DrawFocus And mbDrawFocus And CInt(sender.TabIndex) = miCtrlConFoco Then
            e.Graphics.DrawRectangle(mPenFocus, mLabelPos(i).X - 1, mLabelPos(i).Y - 1, malblButton(i).width, malblButton(i).Height + 1)
        End If
    End Sub
    ''' <summary>
    ''' Same drawing as push buttons, but the Tag is used directly as the list index, and labels and
    ''' focus frames are handled elsewhere.
    ''' </summary>
    Private Sub pctOptButtons_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not BackgroundImage Is Nothing Then e.Graphics.DrawImage(BackgroundImage, 0, 0, New RectangleF(mapctOptButton(sender.tag).left, mapctOptButton(sender.tag).top, miOptBtnWidth, miOptBtnHeight), GraphicsUnit.Pixel)
        If CInt(sender.Tag) = miOptBtnOver Then
            e.Graphics.DrawImage(mbitmapOptButton, New Rectangle(0, 0, miOptBtnWidth, miOptBtnHeight), 0, miBtnStateTop, miOptBtnWidth, miOptBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
        Else
            e.Graphics.DrawImage(mbitmapOptButton, New Rectangle(0, 0, miOptBtnWidth, miOptBtnHeight), 0, 0, miOptBtnWidth, miOptBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
        End If
    End Sub
    ''' <summary>
    ''' Entering the label or its picture box gives the same index, since both carry the same Tag.
    ''' </summary>
    Private Sub pctButtons_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        miBtnOver = sender.tag
        SetButtonState(sender, Balloon.ButtonState.Up)
    End Sub
    Private Sub pctOptButtons_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        miOptBtnOver = sender.tag
        SetOptButtonState(sender, Balloon.ButtonState.Up)
    End Sub
    Private Sub pctButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        ' MouseLeave also fires when the pointer moves from the picture box onto its own label.
        ' Leave is ignored while the screen pointer is still inside the button's bounds. Under X a
        ' button can hear of the same leave twice, the second time with no button under the mouse.
        If miBtnOver = -1 Then Exit Sub
        If MousePosition.X >= (Me.Left + mapctButton(miBtnOver).Left) And MousePosition.X < (Me.Left + mapctButton(miBtnOver).Left + mapctButton(miBtnOver).Width) And MousePosition.Y >= (Me.Top + mapctButton(miBtnOver).Top) And MousePosition.Y < (Me.Top + mapctButton(miBtnOver).Top + mapctButton(miBtnOver).Height) Then Exit Sub
        SetButtonState(sender, Balloon.ButtonState.Flat)
        miBtnOver = -1

    End Sub
    Private Sub pctOptButtons_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetOptButtonState(sender, Balloon.ButtonState.Flat)
        miOptBtnOver = -1
    End Sub
    ''' <summary>
    ''' Moves focus to the picture box even when the press lands on its label, then shows the
    ''' pressed row.
    ''' </summary>
    Private Sub pctButtons_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If miCtrlConFoco <> CInt(sender.TabIndex) Then
            miCtrlConFoco = sender.TabIndex
            mapctButton(CInt(sender.tag)).focus()
        End If
        SetButtonState(sender, Balloon.ButtonState.Down)
    End Sub
    Private Sub pctOptButtons_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If miCtrlConFoco <> CInt(sender.TabIndex) Then
            miCtrlConFoco = sender.TabIndex
            mapctOptButton(CInt(sender.tag)).focus()
        End If
        SetOptButtonState(sender, Balloon.ButtonState.Down)
    End Sub
    ''' <summary>
    ''' Counts as a click only if the pointer is released inside the hovered button's screen
    ''' rectangle, built from the form's Left and Top plus the control offsets, so dragging off the
    ''' button cancels the click.
    ''' </summary>
    Private Sub pctButtons_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SetButtonState(sender, Balloon.ButtonState.Up)
        mbLabelBtnDown = False

        If MousePosition.X >= (Me.Left + mapctButton(miBtnOver).Left) And MousePosition.X < (Me.Left + mapctButton(miBtnOver).Left + mapctButton(miBtnOver).Width) And MousePosition.Y >= (Me.Top + mapctButton(miBtnOver).Top) And MousePosition.Y < (Me.Top + mapctButton(miBtnOver).Top + mapctButton(miBtnOver).Height) Then
            pctButtons_Click(sender, e)
        End If
    End Sub
    Private Sub pctOptButtons_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SetOptButtonState(sender, Balloon.ButtonState.Up)
    End Sub
    Private Sub pctButtons_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        mbDrawFocus = True
        miCtrlConFoco = sender.TabIndex
        mapctButton(CInt(sender.tag)).Invalidate()
    End Sub
    Private Sub pctButtons_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        mbDrawFocus = False
        mapctButton(CInt(sender.tag)).Invalidate()
    End Sub
    ''' <summary>
    ''' The invalidated area is 1 pixel larger than the frame's width and height, because
    ''' DrawRectangle also paints the far edge. A label at (60,100) sized 150 × 20 gets a frame from
    ''' (59,99) to (210,120), and the repaint covers (59,99) sized 152 × 22.
    ''' </summary>
    Private Sub pctOptButtons_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim iOptIdx As Integer

        mbDrawFocus = False
        iOptIdx = CInt(sender.tag)
        Me.Invalidate(New Rectangle(malblOptButton(iOptIdx).Left - MGN_OBTN_FOCUS, malblOptButton(iOptIdx).top - MGN_OBTN_FOCUS, malblOptButton(iOptIdx).width + MGN_OBTN_FOCUS + 1, malblOptButton(iOptIdx).Height + MGN_OBTN_FOCUS + 1))
    End Sub
    Private Sub pctOptButtons_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim iOptIdx As Integer

        miCtrlConFoco = sender.TabIndex
        mbDrawFocus = True
        iOptIdx = CInt(sender.tag)
        Me.Invalidate(New Rectangle(malblOptButton(iOptIdx).Left - MGN_OBTN_FOCUS, malblOptButton(iOptIdx).top - MGN_OBTN_FOCUS, malblOptButton(iOptIdx).width + MGN_OBTN_FOCUS + 1, malblOptButton(iOptIdx).Height + MGN_OBTN_FOCUS + 1))
    End Sub
    ''' <summary>
    ''' Keeps miCtrlConFoco in step when the text box is clicked or entered, so the Enter key in
    ''' KeyDown knows the text box has focus.
    ''' </summary>
    Private Sub txtTextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If miCtrlConFoco <> CInt(sender.TabIndex) Then
            miCtrlConFoco = sender.TabIndex
        End If
    End Sub
    Private Sub txtTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        If miCtrlConFoco <> CInt(sender.TabIndex) Then
            miCtrlConFoco = sender.TabIndex
        End If
    End Sub
    ''' <summary>
    ''' Forwards each typed character together with the balloon's ID.
    ''' </summary>
    Private Sub txtTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTextBox.KeyPress
        pBalloon.RaiseFrmBlnTextBoxKeyPress(miID, e.KeyChar)
    End Sub
    ''' <summary>
    ''' Stores the 1-based button number and clears the option result, captures the text box
    ''' contents or Nothing, and runs the close effect and hiding before raising the event. Close
    ''' comes last, because Closing clears the collections the event handlers may read.
    ''' </summary>
    Private Sub pctButtons_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        pBalloon.FormBalloon.OptionPressed = 0
        pBalloon.FormBalloon.ButtonPressed = CInt(sender.tag) + 1
        If txtTextBox Is Nothing Then
            pBalloon.FormBalloon.TextBoxText = Nothing
        Else
            pBalloon.FormBalloon.TextBoxText = txtTextBox.Text
        End If
        MakeCloseEffect()
        pBalloon.HideVirtual()
        StopCharAnimation()
        pBalloon.RaiseFrmBlnButtonClick(miID, pBalloon.FormBalloon.ButtonPressed, pBalloon.FormBalloon.TextBoxText)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Mirrors pctButtons_Click for option buttons: the 1-based option number is stored,
    ''' ButtonPressed is set to 0, and the option event is raised instead.
    ''' </summary>
    Private Sub pctOptButtons_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        pBalloon.FormBalloon.OptionPressed = CInt(sender.tag) + 1
        pBalloon.FormBalloon.ButtonPressed = 0
        If txtTextBox Is Nothing Then
            pBalloon.FormBalloon.TextBoxText = Nothing
        Else
            pBalloon.FormBalloon.TextBoxText = txtTextBox.Text
        End If
        MakeCloseEffect()
        pBalloon.HideVirtual()
        StopCharAnimation()
        pBalloon.RaiseFrmBlnOptButtonClick(miID, pBalloon.FormBalloon.OptionPressed, pBalloon.FormBalloon.TextBoxText)
        Me.Close()
    End Sub
End Class
