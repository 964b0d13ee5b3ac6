' Builds and runs a modal balloon-style message dialog. InicializarForm lays out an optional bold
' title, the message text, an optional input text box and a row of one to three image buttons,
' stacking them downward with the shared miCurrentY cursor, then sizes the form and shows it
' modally. Each button is a PictureBox painted from a vertical strip of state frames, with a child
' Label; the two are kept in the parallel lists mapctButton and malblButton and identified by
' their Tag index. Keyboard focus is tracked by hand in marrCtlFocus and miCtrlConFoco using
' 1-based tab indices, and every click, Enter, access key or Escape ends in pctButtons_Click,
' which writes the result to pBalloon and closes the form.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Resources
Imports System.Threading

Partial Friend Class frmBalloon

    ''' <summary>
    ''' Button layout chosen by the caller. GetCantBotones, ColocarBotones and GetButtonResult all
    ''' switch on it, so the three must agree on the index order of each layout.
    ''' </summary>
    Friend miButtons As Balloon.MessageBalloonButtons
    ''' <summary>
    ''' When set, a text box is added below the message and takes the last tab slot. It gets focus
    ''' on first activation, and its text is copied to pBalloon on close.
    ''' </summary>
    Friend mbInput As Boolean

    ''' <summary>
    ''' Strip holding one frame per button state, stacked vertically; each frame is miBtnWidth by
    ''' miBtnHeight.
    ''' </summary>
    Dim mbitmapButton As Bitmap
    ''' <summary>
    ''' Source Y of the frame drawn for the hovered button: the state value times miBtnHeight.
    ''' </summary>
    Private miBtnStateTop As Int32
    ''' <summary>
    ''' Last state applied by SetButtonState, used with miBtnOver to skip redundant repaints.
    ''' </summary>
    Private miBtnStateAnt As Integer
    Dim miBtnHeight As Int32
    Dim miBtnWidth As Int32
    Dim miBtnCant As Int32
    ''' <summary>
    ''' 1-based tab index of the entry in marrCtlFocus that has focus, matching the TabIndex given
    ''' to the controls in SetCtlFocusProperties.
    ''' </summary>
    Dim miCtrlConFoco, miCtrlConFocoAnt As Integer
    ''' <summary>
    ''' Tag index of the button under the mouse, or -1 for none; only that button is painted with
    ''' the miBtnStateTop frame.
    ''' </summary>
    Dim miBtnOver As Integer = -1
    Private miBtnState As Balloon.ButtonState

    ''' <summary>
    ''' Centred label offsets per button, saved by CenterLabelsButtons so Paint can put a label back
    ''' after it was nudged for the pressed look.
    ''' </summary>
    Private mLabelPos() As structLabelPos
    ''' <summary>
    ''' Set once the pressed label has been shifted, so repeated paints while the button is held do
    ''' not shift it again; MouseUp clears it.
    ''' </summary>
    Private mbLabelBtnDown As Boolean
    ''' <summary>
    ''' False until the first Activated event has set the initial focus; btnCatchFocus_Enter ignores
    ''' focus until then.
    ''' </summary>
    Private mbActivated As Boolean
    Private miSepLinePosY As Integer
    Private mbShiftDown As Boolean
    Private mbDrawFocus As Boolean

    Private miTabIdxTBox As Integer
    ''' <summary>
    ''' Position of the button that Escape clicks. Layouts that don't set it leave it at 0, and
    ''' KeyDown acts only when it is above 0.
    ''' </summary>
    Private miCancelBtnIndex As Integer

    ''' <summary>
    ''' Parallel lists of button picture boxes and their caption labels, indexed by button position
    ''' 0..n-1, which is also each control's Tag.
    ''' </summary>
    Private mapctButton As New ArrayList
    Private malblButton As New ArrayList

    Public Sub New()
        MyBase.New()

        ' El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        ' Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' The call order matters. The image must be loaded before GetWidthConBotonera reads
    ''' miBtnWidth, and the width settled before title and text wrap to it. All content must be
    ''' placed before ColocarBotones reads miCurrentY, and the buttons built before
    ''' SetCtlFocusProperties reads their captions. ShowMe comes last and returns only after the
    ''' dialog closes.
    ''' </summary>
    Public Sub InicializarForm(ByVal text As String, ByVal caption As String, ByVal buttons As Balloon.MessageBalloonButtons, ByVal defaultButton As Balloon.MessageBalloonDefaultButton, ByVal Input As Boolean, ByVal defaultResp As String)
        Dim iMinWidth As Integer

        InicializarBase()

        miButtons = buttons
        mbInput = Input

        miBtnCant = GetCantBotones()

        SetButtonsImage()

        SetFonts()

        iMinWidth = GetWidthConBotonera()

        ' Widens the balloon when the button row is wider than the requested width. Example: three
        ' 75-pixel buttons need 3*81-6 = 237; with miBalloonWidth 200 the width becomes 239.
        miBalloonWidth = IIf(iMinWidth > miBalloonWidth, iMinWidth + 2, miBalloonWidth)

        ColocarTitulo(caption)

        ColocarText(text)

        'einput
        If mbInput Then
            ColocarTextBox(defaultResp)
        End If

        If mIcon.HasIcon Then
            SetSepLinePositionY()
        End If

        ColocarBotones()

        ' Height follows the final cursor position after the buttons, less fixed layout offsets.
        pBalloon.BalloonHeight = miCurrentY - 17 - 6 - 6 + 2

        ' Form size adds fixed margins to the balloon, so a 239-wide balloon gives a 285-pixel
        ' form.
        Me.Width = miBalloonWidth + 10 + 34 + 2
        Me.Height = pBalloon.BalloonHeight + 10 + 34

        SetBackGroundImage()

        'Proiedades del foco
        SetCtlFocusProperties()

        'boton que tiene el foco y es el default
        SetDefaultButton(defaultButton)

        'einput, para que no interfiera con el sonido de que recibe el foco el tbox
        PlayIconSound(piIcon)

        'Hablar el texto
        SpeakText(text, pBalloon.TextToSpeak, pBalloon.CharPitch, pBalloon.CharSpeed, False)

        'Mover el personaje al destino
        MoveToAgent()

        ' ShowDialog is modal, so this call blocks until a button handler closes the form.
        ShowMe()

    End Sub

    ''' <summary>
    ''' With layered windows and no show effect, the form is first shown at zero opacity without
    ''' activation and refreshed, so it is drawn while invisible. It is then hidden and given the
    ''' configured opacity before the modal show. Otherwise ShowDialog is called directly.
    ''' </summary>
    Private Sub ShowMe()
        If gbLayeredWin Then

            If pBalloon.ShowEffect = Balloon.ShowEffectsConst.None Then
                Me.Opacity = 0
                ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
                Me.Refresh()
                Me.Visible = False

                Me.Opacity = pBalloon.Opacity
            End If

            Me.ShowDialog()
        Else
            Me.ShowDialog()
        End If

    End Sub

    Private Sub SetFonts()

        Me.ForeColor = pBalloon.ForeColor
    End Sub

    ''' <summary>
    ''' VB's string = comparison treats Nothing as empty, so an empty caption is skipped too. With
    ''' an icon, the title sits to the icon's right with its bottom lined up with the icon's bottom,
    ''' and miCurrentY is not advanced here.
    ''' </summary>
    Private Sub ColocarTitulo(ByVal caption As String)
        Dim iYTitulo, iXTitulo As Integer
        Dim lblCaption As Label

        If caption = Nothing Then Exit Sub

        lblCaption = New Label
        lblCaption.BackColor = Color.Transparent

        lblCaption.Font = New Font(pBalloon.Font.Name, pBalloon.Font.Size, pBalloon.Font.Style Or FontStyle.Bold)

        Me.Controls.Add(lblCaption)

        'Calcular el alto
        With lblCaption
            .Width = IIf(mIcon.HasIcon, miBalloonWidth - mIcon.Size.Width - 6, miBalloonWidth)

            .Text = caption

            .Height = GetWordWrapHeight(caption, .Width, .Font)

            iXTitulo = IIf(mIcon.HasIcon, 23 + mIcon.Size.Width + 6, 23)
            iYTitulo = IIf(mIcon.HasIcon, 23 + mIcon.Size.Height - .Height, 23)

            .Location = New Point(iXTitulo, iYTitulo)

            If mIcon.HasIcon = False Then
                ' Example: a 16-pixel title moves the cursor to 23+16+6 = 45.
                miCurrentY = 23 + .Height + 6
            End If

        End With

    End Sub

    ''' <summary>
    ''' Starts at the top margin 23 when nothing has moved the cursor yet, otherwise at miCurrentY.
    ''' It then advances the cursor by the wrapped height plus a 6-pixel gap.
    ''' </summary>
    Private Sub ColocarText(ByVal [text] As String)

        'Calcular ultimo Y sin icono
        Dim lblText As Label
        Dim iYTitulo, iXtitulo As Integer

        lblText = New Label
        lblText.BackColor = Color.Transparent
        lblText.Font = pBalloon.Font
        Me.Controls.Add(lblText)

        iXtitulo = 23
        iYTitulo = IIf(miCurrentY = 0, 23, miCurrentY)

        lblText.Width = miBalloonWidth

        lblText.Location = New Point(iXtitulo, iYTitulo)

        lblText.Text = [text]
        lblText.Height = GetWordWrapHeight([text], lblText.Width, pBalloon.Font)
        miCurrentY = IIf(miCurrentY = 0, 23, miCurrentY) + lblText.Height + 6

    End Sub

    ''' <summary>
    ''' Places the input box at the cursor, full balloon width, with the default answer as its text.
    ''' TabStop is off so focus moves only through the hand-kept tab order, and the handlers keep
    ''' miCtrlConFoco on it when it gets focus.
    ''' </summary>
    Private Sub ColocarTextBox(ByVal defaultResp As String)
        Dim iXTBox, iYTBox As Integer
        iXTBox = 23
        iYTBox = IIf(miCurrentY = 0, 23, miCurrentY)
        txtTextBox = New TextBox
        txtTextBox.BorderStyle = BorderStyle.FixedSingle
        txtTextBox.Location = New Point(iXTBox, iYTBox)
        txtTextBox.TabStop = False
        txtTextBox.Font = pBalloon.Font
        txtTextBox.ForeColor = pBalloon.ForeColor
        txtTextBox.Size = New Size(miBalloonWidth, txtTextBox.Height)

        If Len(txtTextBox.Text) Then
            txtTextBox.SelectAll()
        End If

        txtTextBox.Text = defaultResp

        txtTextBox.BackColor = pBalloon.TextBoxColor

        Me.Controls.Add(txtTextBox)

        AddHandler txtTextBox.MouseDown, AddressOf txtTextBox_MouseDown
        AddHandler txtTextBox.Enter, AddressOf txtTextBox_Enter

        miCurrentY = IIf(miCurrentY = 0, 23, miCurrentY) + txtTextBox.Size.Height + 6

    End Sub

    ''' <summary>
    ''' Builds marrCtlFocus so that entry k-1 describes tab index k: buttons get 1..n in order, and
    ''' the text box, if present, gets n+1. A button's picture box and label share TabIndex and Tag,
    ''' so handlers work whichever of the two raised the event. Must run after the buttons exist,
    ''' because it reads each caption for its access key.
    ''' </summary>
    Private Sub SetCtlFocusProperties()
        Dim iCtrlFocusIndex, i As Int32

        ReDim marrCtlFocus(miBtnCant - 1)

        For i = 0 To miBtnCant - 1
            ' The With target is taken before the increment, so entry i receives TabIndex i+1.
            With marrCtlFocus(iCtrlFocusIndex)
                iCtrlFocusIndex = iCtrlFocusIndex + 1
                .Index = i
                .Type = Balloon.ControlType.Button
                .TabIndex = iCtrlFocusIndex
                .KeyCodeAccess = GetKeyCodeAccess(malblButton(i).Text)
            End With

            mapctButton(i).TabIndex() = iCtrlFocusIndex
            mapctButton(i).Tag = i
            ' Native tab stops are off; moving between entries is done in btnCatchFocus_Enter from
            ' the indices set here.
            mapctButton(i).tabstop() = False

            malblButton(i).TabIndex() = iCtrlFocusIndex
            malblButton(i).Tag = i

        Next

        If mbInput Then

            iCtrlFocusIndex = iCtrlFocusIndex + 1

            ReDim Preserve marrCtlFocus(iCtrlFocusIndex - 1)

            With marrCtlFocus(iCtrlFocusIndex - 1)
                ' For the text box, Index holds its tab index rather than a button position;
                ' ChangeFocus does not read Index for this type.
                .Index = iCtrlFocusIndex
                .Type = Balloon.ControlType.TextBox
                .TabIndex = iCtrlFocusIndex
                .KeyCodeAccess = 0
            End With

            txtTextBox.TabIndex() = iCtrlFocusIndex
            txtTextBox.Tag = iCtrlFocusIndex
            txtTextBox.TabStop = False

            miTabIdxTBox = iCtrlFocusIndex
        End If

    End Sub

    ''' <summary>
    ''' Returns the character code of the letter after the first '&amp;', upper-cased, so it can be
    ''' compared with Keys values: '&amp;Yes' gives Asc("Y") = 89, equal to Keys.Y. No '&amp;' gives
    ''' 0. A trailing '&amp;' makes Asc fail on an empty string, which the Catch also turns into 0.
    ''' </summary>
    Private Function GetKeyCodeAccess(ByVal sText As String) As Integer
        Dim iPos As Integer

        Try
            iPos = InStr(sText, "&")
            If iPos = 0 Then
                GetKeyCodeAccess = 0
            Else
                GetKeyCodeAccess = Asc(UCase(Mid(sText, iPos + 1, 1)))
            End If
        Catch
            GetKeyCodeAccess = 0
        End Try

    End Function

    ''' <summary>
    ''' Maps the default-button choice to a 1-based tab index. A choice beyond the button count,
    ''' such as Button3 with OK/Cancel, falls back to 1. The focus rectangle is enabled here only
    ''' without a text box, since Activated later moves focus to the text box in that case.
    ''' </summary>
    Private Sub SetDefaultButton(ByVal defaultButton As Balloon.MessageBalloonDefaultButton)
        Dim iBtnDefault As Integer

        Select Case defaultButton
            Case Balloon.MessageBalloonDefaultButton.Button1
                iBtnDefault = 1
            Case Balloon.MessageBalloonDefaultButton.Button2
                iBtnDefault = 2
            Case Balloon.MessageBalloonDefaultButton.Button3
                iBtnDefault = 3
            Case Else
                iBtnDefault = 1
        End Select

        If iBtnDefault > miBtnCant Then iBtnDefault = 1

        miCtrlConFoco = iBtnDefault

        miCtrlConFocoAnt = iBtnDefault

        miBtnOver = 0

        If mbInput = False Then
            mbDrawFocus = True
        End If

        ChangeFocus(miCtrlConFoco)
    End Sub

    ''' <summary>
    ''' Uses the caller's image if set, otherwise the built-in resource. Frame height is the image
    ''' height divided by CANT_BUT_STATES, rounded when stored into the Int32.
    ''' </summary>
    Private Sub SetButtonsImage()

        mbitmapButton = pBalloon.ButtonImage

        If mbitmapButton Is Nothing Then
            mbitmapButton = CType(gResMan.GetObject(RESB_BUTTON), Bitmap)
        End If

        miBtnHeight = mbitmapButton.Height / CANT_BUT_STATES
        miBtnWidth = mbitmapButton.Width

    End Sub

    ''' <summary>
    ''' Button count per layout. Unknown values count as a single OK, matching the fallback in
    ''' ColocarBotones.
    ''' </summary>
    Private Function GetCantBotones() As Integer

        Select Case miButtons
            Case Balloon.MessageBalloonButtons.OK
                GetCantBotones = 1
            Case Balloon.MessageBalloonButtons.OKCancel
                GetCantBotones = 2
            Case Balloon.MessageBalloonButtons.AbortRetryIgnore
                GetCantBotones = 3
            Case Balloon.MessageBalloonButtons.YesNoCancel
                GetCantBotones = 3
            Case Balloon.MessageBalloonButtons.YesNo
                GetCantBotones = 2
            Case Balloon.MessageBalloonButtons.RetryCancel
                GetCantBotones = 2
            Case Else
                GetCantBotones = 1
        End Select

    End Function

    ''' <summary>
    ''' Total row width is each button plus a 6-pixel gap, less the trailing gap. Example: two
    ''' 75-pixel buttons give 2*81-6 = 156.
    ''' </summary>
    Private Function GetWidthConBotonera() As Integer
        Dim iCantBtn, iBtnWidth, i As Integer

        iCantBtn = miBtnCant
        For i = 1 To iCantBtn
            '6 margen de espacio vertical entre botones
            iBtnWidth = iBtnWidth + miBtnWidth + 6
        Next

        'se elimina el margen sobrante al final
        iBtnWidth = iBtnWidth - 6

        GetWidthConBotonera = iBtnWidth

    End Function

    ''' <summary>
    ''' Creates the buttons for the layout, then places them left to right at the cursor, centred in
    ''' the balloon. Finally it advances the cursor by one button height and a 6-pixel gap.
    ''' </summary>
    Private Sub ColocarBotones()
        Dim i, piXCenter As Integer

        Select Case miButtons
            Case Balloon.MessageBalloonButtons.OK
                CrearBotoneraOkOnly()
            Case Balloon.MessageBalloonButtons.OKCancel
                CrearBotoneraOkCancel()
            Case Balloon.MessageBalloonButtons.AbortRetryIgnore
                CrearBotoneraAbortRetryIgnore()
            Case Balloon.MessageBalloonButtons.YesNoCancel
                CrearBotoneraYesNoCancel()
            Case Balloon.MessageBalloonButtons.YesNo
                CrearBotoneraYesNo()
            Case Balloon.MessageBalloonButtons.RetryCancel
                CrearBotoneraRetryCancel()
            Case Else
                CrearBotoneraOkOnly()
        End Select

        ' Example: with miBalloonWidth 239 and a 237-wide row, 17 + 251/2 - 237/2 = 17 + 125.5 -
        ' 118.5 = 24. The sum is computed in Double and rounded on assignment.
        piXCenter = 17 + ((miBalloonWidth + 10 + 2) / 2) - (Me.GetWidthConBotonera() / 2)

        For i = 0 To miBtnCant - 1
            mapctButton(i).Location = _
                New Point(piXCenter, miCurrentY)
            piXCenter = piXCenter + (mapctButton(i).Width + 6)
        Next

        miCurrentY = miCurrentY + (miBtnHeight + 6) 'boton height + boton botom margen

    End Sub

    ''' <summary>
    ''' Reads the label's width while it is still AutoSize, so the width fits the caption. It then
    ''' fixes the size with one font line of height and centres the label in its picture box. The
    ''' offset goes into mLabelPos, which CrearButtonsArray must already have sized.
    ''' </summary>
    Private Sub CenterLabelsButtons(ByVal Index As Integer)
        Dim iX, iY As Integer, piXborde As Integer

        piXborde = malblButton(Index).Width

        With malblButton(Index)
            .Autosize = False
            .Width = piXborde
            .Height = malblButton(Index).Font.Height
        End With

        iX = (mapctButton(Index).width / 2) - (malblButton(Index).width / 2)
        iY = (mapctButton(Index).Height / 2) - (malblButton(Index).Height / 2)
        malblButton(Index).Location = New Point(iX, iY)

        mLabelPos(Index).X = iX
        mLabelPos(Index).Y = iY

    End Sub

    ''' <summary>
    ''' Each CrearBotonera routine creates its buttons, then sets captions in the same order
    ''' GetButtonResult maps indices to results. Each label is centred after its text is set,
    ''' because centring reads the AutoSize width. Those with a Cancel button record its index for
    ''' Escape.
    ''' </summary>
    Private Sub CrearBotoneraOkOnly()

        CrearButtonsArray(1)
        malblButton(0).text() = GetButtonCaption(Balloon.MessageBalloonResult.OK)
        CenterLabelsButtons(0)

        miCancelBtnIndex = 0

    End Sub

    Private Sub CrearBotoneraOkCancel()

        CrearButtonsArray(2)

        malblButton(0).text() = GetButtonCaption(Balloon.MessageBalloonResult.OK)
        CenterLabelsButtons(0)

        malblButton(1).text() = GetButtonCaption(Balloon.MessageBalloonResult.Cancel)
        CenterLabelsButtons(1)

        miCancelBtnIndex = 1

    End Sub

    ''' <summary>
    ''' No cancel index is set for this layout, so Escape does nothing while miCancelBtnIndex is 0;
    ''' the same holds for YesNo.
    ''' </summary>
    Private Sub CrearBotoneraAbortRetryIgnore()

        CrearButtonsArray(3)

        malblButton(0).text = GetButtonCaption(Balloon.MessageBalloonResult.Abort)
        CenterLabelsButtons(0)

        malblButton(1).text = GetButtonCaption(Balloon.MessageBalloonResult.Retry)
        CenterLabelsButtons(1)

        malblButton(2).text = GetButtonCaption(Balloon.MessageBalloonResult.Ignore)
        CenterLabelsButtons(2)

    End Sub

    Private Sub CrearBotoneraYesNoCancel()

        CrearButtonsArray(3)

        malblButton(0).text() = GetButtonCaption(Balloon.MessageBalloonResult.Yes)
        CenterLabelsButtons(0)


        malblButton(1).text() = GetButtonCaption(Balloon.MessageBalloonResult.No)
        CenterLabelsButtons(1)


        malblButton(2).text() = GetButtonCaption(Balloon.MessageBalloonResult.Cancel)
        CenterLabelsButtons(2)


        miCancelBtnIndex = 2

    End Sub

    Private Sub CrearBotoneraYesNo()

        CrearButtonsArray(2)

        malblButton(0).text() = GetButtonCaption(Balloon.MessageBalloonResult.Yes)
        CenterLabelsButtons(0)

        malblButton(1).text() = GetButtonCaption(Balloon.MessageBalloonResult.No)
        CenterLabelsButtons(1)

    End Sub

    Private Sub CrearBotoneraRetryCancel()

        CrearButtonsArray(2)

        malblButton(0).text() = GetButtonCaption(Balloon.MessageBalloonResult.Retry)
        CenterLabelsButtons(0)

        malblButton(1).text() = GetButtonCaption(Balloon.MessageBalloonResult.Cancel)
        CenterLabelsButtons(1)

        miCancelBtnIndex = 1

    End Sub

    ''' <summary>
    ''' Picks a caption from pBalloon.ButtonsCaptions, a ';'-separated list indexed by the numeric
    ''' value of the result. The list is wrapped in ';' first, then the loop finds the NumBoton-th
    ''' ';' and Mid takes the text up to the next one. Example: 'OK;Cancel' becomes ';OK;Cancel;';
    ''' for value 2 the second ';' is at 4 and the next at 11, giving Mid(s, 5, 6) = 'Cancel'.
    ''' </summary>
    Private Function GetButtonCaption(ByVal NumBoton As Balloon.MessageBalloonResult) As String

        Try

            Dim ipos1, iPos2, i As Integer

            Dim sText As String

            sText = pBalloon.ButtonsCaptions

            If Strings.Left(sText, 1) <> ";" Then sText = ";" & sText
            If Strings.Right(sText, 1) <> ";" Then sText = sText & ";"

            For i = 1 To NumBoton
                ipos1 = InStr(ipos1 + 1, sText, ";")
            Next

            iPos2 = InStr(ipos1 + 1, sText, ";")
            ' With ';OK;' and value 2, ipos1 is 4 and no ';' follows, so iPos2 is 0 and the length
            ' is -5. Mid throws, and the Catch returns "Error".
            GetButtonCaption = Mid(sText, ipos1 + 1, iPos2 - ipos1 - 1)
        Catch
            GetButtonCaption = "Error"
        End Try

    End Function

    ''' <summary>
    ''' Records the state and repaints only the sender's button; the early exit skips work when that
    ''' button is already in this state. The sender may be the picture box or its label, since both
    ''' carry the same Tag.
    ''' </summary>
    Private Sub SetButtonState(ByVal sender As Object, ByVal State As Balloon.ButtonState)


        If miBtnOver = sender.tag And miBtnStateAnt = State Then Exit Sub

        miBtnState = State
        ' Selects the frame in the strip: for a state whose value is 2 and 23-pixel frames,
        ' drawing starts at Y 46.
        miBtnStateTop = State * miBtnHeight
        mapctButton(sender.tag).invalidate()


        miBtnStateAnt = State

    End Sub

    ''' <summary>
    ''' iTabIndex is 1-based and must lie within marrCtlFocus. Both miCtrlConFoco and
    ''' miCtrlConFocoAnt end up on the chosen entry.
    ''' </summary>
    Private Sub ChangeFocus(ByVal iTabIndex As Integer)
        Dim Tipo As Balloon.ControlType


        Tipo = marrCtlFocus(iTabIndex - 1).Type

        Select Case Tipo
            Case Balloon.ControlType.Button
                miCtrlConFoco = marrCtlFocus(iTabIndex - 1).TabIndex
                mapctButton(marrCtlFocus(iTabIndex - 1).Index).focus()

                miCtrlConFocoAnt = marrCtlFocus(iTabIndex - 1).TabIndex
            Case Balloon.ControlType.TextBox
                miCtrlConFoco = marrCtlFocus(iTabIndex - 1).TabIndex
                txtTextBox.Focus()
                miCtrlConFocoAnt = marrCtlFocus(iTabIndex - 1).TabIndex

        End Select

    End Sub

    ''' <summary>
    ''' Turns a button position into its result for the current layout, so the order must match the
    ''' CrearBotonera routines. An index outside the layout leaves the function's default value.
    ''' </summary>
    Private Function GetButtonResult(ByVal iBtnIndex As Integer) As Balloon.MessageBalloonResult

        Select Case miButtons
            Case Balloon.MessageBalloonButtons.OK
                GetButtonResult = Balloon.MessageBalloonResult.OK
            Case Balloon.MessageBalloonButtons.OKCancel
                Select Case iBtnIndex
                    Case 0
                        GetButtonResult = Balloon.MessageBalloonResult.OK
                    Case 1
                        GetButtonResult = Balloon.MessageBalloonResult.Cancel
                End Select
            Case Balloon.MessageBalloonButtons.AbortRetryIgnore
                Select Case iBtnIndex
                    Case 0
                        GetButtonResult = Balloon.MessageBalloonResult.Abort
                    Case 1
                        GetButtonResult = Balloon.MessageBalloonResult.Retry
                    Case 2
                        GetButtonResult = Balloon.MessageBalloonResult.Ignore
                End Select
            Case Balloon.MessageBalloonButtons.YesNoCancel
                Select Case iBtnIndex
                    Case 0
                        GetButtonResult = Balloon.MessageBalloonResult.Yes
                    Case 1
                        GetButtonResult = Balloon.MessageBalloonResult.No
                    Case 2
                        GetButtonResult = Balloon.MessageBalloonResult.Cancel
                End Select
            Case Balloon.MessageBalloonButtons.YesNo
                Select Case iBtnIndex
                    Case 0
                        GetButtonResult = Balloon.MessageBalloonResult.Yes
                    Case 1
                        GetButtonResult = Balloon.MessageBalloonResult.No
                End Select
            Case Balloon.MessageBalloonButtons.RetryCancel
                Select Case iBtnIndex
                    Case 0
                        GetButtonResult = Balloon.MessageBalloonResult.Retry
                    Case 1
                        GetButtonResult = Balloon.MessageBalloonResult.Cancel
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Adds the requested number of buttons and sizes mLabelPos to match. It must run before any
    ''' CenterLabelsButtons call.
    ''' </summary>
    Private Sub CrearButtonsArray(ByVal CantButtons As Integer)
        Dim i As Integer

        For i = 1 To CantButtons

            Me.AddButton()

        Next

        ReDim mLabelPos(CantButtons - 1)
    End Sub

    ''' <summary>
    ''' Each button is a picture box sized to one frame, with a transparent auto-sized label inside.
    ''' Mouse and focus events from both are wired to the same handlers, so hovering or clicking the
    ''' caption behaves like the button.
    ''' </summary>
    Private Sub AddButton()
        Dim picButton As PictureBox, lblButton As Label

        lblButton = New Label
        lblButton.AutoSize = True
        lblButton.BackColor = Color.Transparent
        lblButton.Font = pBalloon.Font
        lblButton.ForeColor = pBalloon.ForeColor

        picButton = New PictureBox
        picButton.Size = New Size(miBtnWidth, miBtnHeight)

        Me.Controls.Add(picButton)
        picButton.Controls.AddRange(New Control() {lblButton})

        mapctButton.Add(picButton)
        malblButton.Add(lblButton)

        AddHandler picButton.Paint, AddressOf pctButtons_Paint
        AddHandler picButton.MouseEnter, AddressOf pctButtons_MouseEnter
        AddHandler lblButton.MouseEnter, AddressOf pctButtons_MouseEnter

        AddHandler picButton.MouseLeave, AddressOf pctButtons_MouseLeave
        AddHandler lblButton.MouseLeave, AddressOf pctButtons_MouseLeave

        AddHandler picButton.MouseDown, AddressOf pctButtons_MouseDown
        AddHandler lblButton.MouseDown, AddressOf pctButtons_MouseDown

        AddHandler picButton.MouseUp, AddressOf pctButtons_MouseUp
        AddHandler lblButton.MouseUp, AddressOf pctButtons_MouseUp

        AddHandler picButton.Enter, AddressOf pctButtons_Enter
        AddHandler lblButton.Enter, AddressOf pctButtons_Enter

        AddHandler picButton.Leave, AddressOf pctButtons_Leave
        AddHandler lblButton.Leave, AddressOf pctButtons_Leave

    End Sub

    ''' <summary>
    ''' Keeps Shift tracked so btnCatchFocus_Enter can step backward instead of forward.
    ''' </summary>
    Private Sub frmBalloon_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        mbShiftDown = e.Shift
    End Sub

    ''' <summary>
    ''' Enter clicks the focused button, or button 0 when the text box has focus. With Alt, the
    ''' first entry whose access key matches gets focus, and it is clicked if it is a button.
    ''' Without Alt, a plain access letter clicks its button unless the text box has focus, so
    ''' typing there is not taken as a shortcut.
    ''' </summary>
    Private Sub frmBalloon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Dim Tipo As Balloon.ControlType

        mbShiftDown = e.Shift

        If e.KeyCode = Keys.Enter Then

            Tipo = marrCtlFocus(miCtrlConFoco - 1).Type

            Select Case Tipo
                Case Balloon.ControlType.Button
                    pctButtons_Click(mapctButton(marrCtlFocus(miCtrlConFoco - 1).Index), e)
                Case Balloon.ControlType.TextBox
                    pctButtons_Click(mapctButton(0), e)
            End Select

        Else
            Dim i As Integer
            Dim Tipo1 As Balloon.ControlType

            If e.Alt Then
                For i = 0 To marrCtlFocus.GetLength(0) - 1
                    If marrCtlFocus(i).KeyCodeAccess = e.KeyCode Then
                        ChangeFocus(marrCtlFocus(i).TabIndex)

                        Tipo1 = marrCtlFocus(i).Type

                        Select Case Tipo1
                            Case Balloon.ControlType.Button
                                pctButtons_Click(mapctButton(marrCtlFocus(i).Index), e)

                        End Select

                        Exit For
                    End If
                Next i
            Else
                If marrCtlFocus(miCtrlConFoco - 1).Type <> Balloon.ControlType.TextBox Then

                    'Hace click si la tecla de acceso es la que se tipeo
                    For i = 0 To marrCtlFocus.GetLength(0) - 1
                        If marrCtlFocus(i).Type = Balloon.ControlType.Button And marrCtlFocus(i).KeyCodeAccess = e.KeyCode Then
                            ChangeFocus(marrCtlFocus(i).TabIndex)

                            pctButtons_Click(mapctButton(marrCtlFocus(i).Index), e)

                            Exit For

                        End If
                    Next i
                End If

                'Setear el foco con esc
                If e.KeyCode = Keys.Escape Then
                    ' Index 0 is never clicked by Escape, so OK-only and layouts without a Cancel
                    ' button ignore it.
                    If miCancelBtnIndex > 0 Then
                        pctButtons_Click(mapctButton(miCancelBtnIndex), e)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub btnCatchFocus_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCatchFocus.Enter

        If mbActivated = False Then
            'el dotnet asigna el foco al btnCatchFocus en el nuevo thread,
            'si salgo antes porque no se activo entonces la proxima vez que se active
            'va a tener el foco, si no hago esto, cada vez que se active el frm, el foco
            'quedaria en el btnCatchFocus

            Exit Sub
        End If

        ' Steps miCtrlConFoco back when Shift is held and forward otherwise, wrapping between 1
        ' and the entry count, then moves focus to that entry.
        If mbShiftDown Then
            miCtrlConFoco = miCtrlConFoco - 1
            If miCtrlConFoco = 0 Then miCtrlConFoco = marrCtlFocus.GetLength(0)
        Else
            miCtrlConFoco = miCtrlConFoco + 1
            ' Example: with three entries, stepping forward from 3 wraps to 1, and stepping back
            ' from 1 wraps to 3.
            If miCtrlConFoco > marrCtlFocus.GetLength(0) Then miCtrlConFoco = 1
        End If

        ChangeFocus(miCtrlConFoco)

    End Sub

    ''' <summary>
    ''' Each activation also activates pBalloon's character object when there is one. Only the first
    ''' sets initial focus: the text box when input is shown, otherwise the default button chosen by
    ''' SetDefaultButton.
    ''' </summary>
    Private Sub frmBalloon_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not (pBalloon.CharacterObject Is Nothing) Then
            pBalloon.CharacterObject.Activate()
        End If

        If mbActivated Then
            'el dotnet asigna el foco al btnCatchFocus en el nuevo thread
            Exit Sub
        End If

        If mbInput Then
            miCtrlConFoco = miTabIdxTBox
        End If

        ChangeFocus(miCtrlConFoco)
        mbActivated = True

    End Sub

    ''' <summary>
    ''' Draws the part of the form background under this picture box first, using the box's position
    ''' as the source rectangle, so the button image blends with the balloon. The hovered button
    ''' uses the frame at miBtnStateTop and the others use the first frame, both through
    ''' pBalloon.mimageAttr.
    ''' </summary>
    Private Sub pctButtons_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim indexBoton As Integer

        indexBoton = sender.tag

        If Not Me.BackgroundImage Is Nothing Then
            e.Graphics.DrawImage _
            (Me.BackgroundImage, _
            0, 0, _
            New RectangleF(CType(mapctButton(indexBoton).left, Single), CType(mapctButton(indexBoton).top, Single), miBtnWidth, miBtnHeight), _
            GraphicsUnit.Pixel)
        End If

        If indexBoton = miBtnOver Then
            e.Graphics.DrawImage _
            (mbitmapButton, _
            New Rectangle(0, 0, miBtnWidth, miBtnHeight), _
            0, _
            miBtnStateTop, _
            miBtnWidth, _
            miBtnHeight, _
            GraphicsUnit.Pixel, _
            pBalloon.mimageAttr)
        Else
            e.Graphics.DrawImage _
            (mbitmapButton, _
            New Rectangle(0, 0, miBtnWidth, miBtnHeight), _
            0, _
            0, _
            miBtnWidth, _
            miBtnHeight, _
            GraphicsUnit.Pixel, _
            pBalloon.mimageAttr)
        End If

        ' While a button is pressed, its label moves one pixel down and right, once. At other
        ' times it goes back to its saved centre.
        If Not mbLabelBtnDown Then

            If miBtnOver = indexBoton Then
                Select Case miBtnState
                    Case Balloon.ButtonState.Flat, Balloon.ButtonState.Up, Balloon.ButtonState.Disabled
                        malblButton(miBtnOver).Location = New Point(mLabelPos(miBtnOver).X, mLabelPos(miBtnOver).Y)
                    Case Balloon.ButtonState.Down
                        malblButton(miBtnOver).Location = New Point(mLabelPos(miBtnOver).X + 1, mLabelPos(miBtnOver).Y + 1)
                        mbLabelBtnDown = True
                End Select

            Else
                malblButton(indexBoton).Location = New Point(mLabelPos(indexBoton).X, mLabelPos(indexBoton).Y)
            End If

        End If

        ' The focus rectangle surrounds the label of the button whose TabIndex matches
        ' miCtrlConFoco. It is drawn only while focus drawing is on both in pBalloon and for this
        ' dialog.
        If pBalloon.DrawFocus And mbDrawFocus And sender.TabIndex() = miCtrlConFoco Then
            e.Graphics.DrawRectangle(mPenFocus, _
            mLabelPos(indexBoton).X - 1, _
            mLabelPos(indexBoton).Y - 1, _
            malblButton(indexBoton).width, _
            malblButton(indexBoton).Height + 1)

        End If
    End Sub

    ''' <summary>
    ''' The sender can be the label or the picture box; both share the Tag, so hovering either marks
    ''' the same button.
    ''' </summary>
    Private Sub pctButtons_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        miBtnOver = sender.tag

        SetButtonState(sender, Balloon.ButtonState.Up)

    End Sub

    Private Sub pctButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Leaving the picture box for its own label also raises MouseLeave. The hover state is
        ' dropped only when the cursor is outside the hovered button's bounds, measured from the
        ' form position. Under X a button can hear of the same leave twice, the second time with no
        ' button under the mouse.
        If miBtnOver = -1 Then Exit Sub
        If Not (MousePosition.X >= Me.Left + mapctButton(miBtnOver).Left And _
                MousePosition.X < Me.Left + mapctButton(miBtnOver).Left + mapctButton(miBtnOver).Width And _
                MousePosition.Y >= Me.Top + mapctButton(miBtnOver).Top And _
                MousePosition.Y < Me.Top + mapctButton(miBtnOver).Top + mapctButton(miBtnOver).Height) Then

            SetButtonState(sender, Balloon.ButtonState.Flat)

            miBtnOver = -1

        End If

    End Sub

    ''' <summary>
    ''' On press, tracked focus moves to this button if it was elsewhere, then the pressed frame is
    ''' shown; the click itself waits for MouseUp.
    ''' </summary>
    Private Sub pctButtons_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Not miCtrlConFoco = sender.TabIndex Then
            miCtrlConFoco = sender.TabIndex
            mapctButton(sender.tag).focus()
        End If

        SetButtonState(sender, Balloon.ButtonState.Down)

    End Sub

    ''' <summary>
    ''' Fires the click only if the cursor is still within the hovered button, measured from the
    ''' form position plus the button offset, so releasing after dragging off does nothing.
    ''' </summary>
    Private Sub pctButtons_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        SetButtonState(sender, Balloon.ButtonState.Up)

        mbLabelBtnDown = False

        If MousePosition.X >= Me.Left + mapctButton(miBtnOver).Left And _
            MousePosition.X < Me.Left + mapctButton(miBtnOver).Left + mapctButton(miBtnOver).Width And _
            MousePosition.Y >= Me.Top + mapctButton(miBtnOver).Top And _
            MousePosition.Y < Me.Top + mapctButton(miBtnOver).Top + mapctButton(miBtnOver).Height Then

            pctButtons_Click(sender, e)

        End If

    End Sub

    ''' <summary>
    ''' Keeps miCtrlConFoco in step with whichever button gains focus and repaints it to draw the
    ''' focus rectangle; Leave turns the rectangle off again.
    ''' </summary>
    Private Sub pctButtons_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        mbDrawFocus = True
        miCtrlConFoco = sender.TabIndex
        mapctButton(sender.tag).Invalidate()

    End Sub

    Private Sub pctButtons_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        mbDrawFocus = False
        mapctButton(sender.tag).Invalidate()

    End Sub

    ''' <summary>
    ''' Common exit for mouse, Enter, access keys and Escape. The sender's Tag selects the result
    ''' and the input text is copied when present. The balloon is then marked not visible and the
    ''' character animation stopped before closing, which ends ShowDialog.
    ''' </summary>
    Private Sub pctButtons_Click(ByVal sender As Object, ByVal e As System.EventArgs)


        pBalloon.miResult = GetButtonResult(sender.tag)

        If mbInput Then
            pBalloon.msTextResult = Me.txtTextBox.Text
        End If

        pBalloon.miVisibleBalloon = Balloon.VisibleBalloonConst.NoneVisible
        StopCharAnimation()

        Me.Close()

    End Sub

    'einput
    Private Sub txtTextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Keeps the tracked focus on the text box when it is clicked or entered, so Enter then
        ' clicks button 0 and typed letters are not taken as access keys.
        If Not miCtrlConFoco = sender.TabIndex Then
            miCtrlConFoco = sender.TabIndex
        End If

    End Sub

    Private Sub txtTextBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not miCtrlConFoco = sender.TabIndex Then
            miCtrlConFoco = sender.TabIndex
        End If

    End Sub

End Class
