' Builds and runs a modal message balloon. InicializarForm stacks an optional bold title, the
' message, an optional input box and a centred row of one to three image buttons from top to
' bottom, using miCurrentY as a running vertical cursor. It then sizes the form and shows it with
' ShowDialog. Each button is a PictureBox painted from one slice of a stacked state bitmap, with a
' child Label for its caption; both share a Tag holding the button's index into the parallel lists
' mapctButton, malblButton and mLabelPos. Keyboard focus is tracked by hand through marrCtlFocus,
' a 1-based table of the buttons followed by the text box. A click or key stores the result, and
' any typed text, on pBalloon and closes the form, which ends ShowDialog.
Partial Friend Class frmBalloon
    Inherits frmBlnBase

#Region "private Declarations"
    ''' <summary>
    ''' Created only when mbInput is True and stays Nothing otherwise, so every read of it must sit
    ''' behind an mbInput check.
    ''' </summary>
    Private WithEvents txtTextBox As TextBox
    '--------------------------CONFIGURACION DE PROPIEDADES--------------------------

    Friend miButtons As Balloon.MessageBalloonButtons
    ''' <summary>
    ''' When True, a text box is laid out under the message, takes the initial focus, and its text
    ''' is copied to pBalloon.msTextResult on close.
    ''' </summary>
    Friend mbInput As Boolean

    ' BITMAP DE ORIGEN DEL QUE SACAS LOS ESTADOS DEL BOTON
    Private mbitmapButton As Bitmap

    ' USADAS PARA TOMAR LA PARTE INFERIOR DEL BITMAP QUE SE VISUALIZA
    Private miBtnStateTop As Integer
    ''' <summary>
    ''' The last state passed to SetButtonState, used to skip repaints when the same state repeats
    ''' on the hovered button.
    ''' </summary>
    Private miBtnStateAnt As Integer

    ' TAMANO NORMAL DEL BOTON (EL TAMANO DEL BITMAP ES 4 VECES ESTE TAMANO)
    Private miBtnHeight As Integer
    Private miBtnWidth As Integer

    ''' <summary>
    ''' Set from GetCantBotones, so it is always 1, 2 or 3; the width and layout arithmetic relies
    ''' on it never being 0.
    ''' </summary>
    Private miBtnCant As Integer

    ' USADOS PARA CONTROLAR EL FOCO
    Private miCtrlConFoco, miCtrlConFocoAnt As Integer

    ''' <summary>
    ''' Index of the button under the mouse, or -1 for none; Paint draws only this button from the
    ''' miBtnStateTop slice.
    ''' </summary>
    Private miBtnOver As Integer = -1
    Private miBtnState As Balloon.ButtonState

    ' UTILZIADAS PARA ALMACENAR LAS COORDENADAS DEL TEXTO SIN BORDE
    Private mLabelPos() As structLabelPos

    ' UTILIZADAS PARA CONTROLAR EL BORDE DEL TEXTO
    Private mbLabelBtnDown As Boolean

    ' UTILIZADO PARA CONTROLAR EL EVENTO FOCUS EN EL FORMULARIO
    Private mbActivated As Boolean
    Private miSepLinePosY As Integer

    ' GUARDAN EL ESTADO DEL SHIF PARA EL EVENTO KEYENTER
    Private mbShiftDown As Boolean

    ' GUARDA EL ESTADO DE VISUALIZACION DE MARCOS ALREDEDOR DE LOS BOTONES
    Private mbDrawFocus As Boolean

    ' INFORMACION PARA ACTIVAR EL TEXTBOX
    Private miTabIdxTBox As Integer

    ''' <summary>
    ''' Stays 0 for OK, YesNo and AbortRetryIgnore; because Escape acts only when this is above 0,
    ''' those sets ignore Escape.
    ''' </summary>
    Private miCancelBtnIndex As Integer
    Private mapctButton As New ArrayList
    ''' <summary>
    ''' Parallel to mapctButton: entry i is the caption label that lives inside picture box i.
    ''' </summary>
    Private malblButton As New ArrayList

#End Region

    Public Sub New()
        MyBase.New()

        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

    End Sub

#Region " FORM METHODS "

    Public Sub InicializarForm(ByVal text As String, ByVal caption As String, ByVal buttons As Balloon.MessageBalloonButtons, _
                                ByVal defaultButton As Balloon.MessageBalloonDefaultButton, ByVal Input As Boolean, ByVal defaultResp As String)

        ' The order below matters: the button count and bitmap size must be known before the width
        ' is computed, and content must be placed top to bottom because each Colocar step reads
        ' and advances miCurrentY.
        InicializarBase()
        miButtons = buttons
        mbInput = Input

        miBtnCant = GetCantBotones()

        ' SETEAR LA IMAGEN DE LOS BOTONES
        SetButtonsImage()

        ' SETEAR LAS FUENTES
        SetFonts()

        ' OBTENER CANTIDAD DE CARACTARES A COLOCAR EN BASE AL ANCHO DE LA BOTONERA
        Dim iBtnWidth As Integer = GetWidthConBotonera()

        ' AGRANDAR EL ANCHO DEL BALLON EN CASO DE SER NECESARIO
        miBalloonWidth = IIf(iBtnWidth > miBalloonWidth, iBtnWidth + 2, miBalloonWidth)

        ' COLOCAR TITULO
        ColocarTitulo(caption)

        ' COLOCAR TEXTO
        ColocarText(text)

        ' COLOCAR TEXTBOX
        If mbInput Then ColocarTextBox(defaultResp)

        If mIcon.HasIcon Then SetSepLinePositionY()

        ' COLOCAR BOTONES
        ColocarBotones()

        ' SETEAR EL ALTO Y ANCHO DEL BALLON (SIN LOS BORDES)
        pBalloon.BalloonHeight = miCurrentY - 17 - 6 - 6 + 2
        Width = miBalloonWidth + 10 + 34 + 2
        Height = pBalloon.BalloonHeight + 10 + 34

        ' SETEAR IMAGEN DE FONDO Y DE BORDE
        SetBackGroundImage()
        ' SETEAR LAS PROPIEDADES DE LOS CONTROLES QUE GENERAN EL EVENTO ENTER
        SetCtlFocusProperties()

        ' SETEAR EL BOTON POR DEFAULT
        SetDefaultButton(defaultButton)

        ' REPRODUCIR EL SONIDO DEL ICONO
        PlayIconSound(piIcon)

        SpeakText(text, pBalloon.TextToSpeak, pBalloon.CharPitch, pBalloon.CharSpeed, False)

        ' MOVER AL AGENTE EN CASO DE SER NECESARIO
        MoveToAgent()

        ' ShowMe blocks in ShowDialog, so this method returns only after a button handler closes
        ' the form.
        ShowMe()

    End Sub

    Private Sub ShowMe()
        If gbLayeredWin Then
            ' OCULTAR EL FORMULARIO
            ' PARA VISUALIZARLO POR PRIMERA VEZ CON EL FADE-IN
            If pBalloon.ShowEffect = Balloon.ShowEffectsConst.None Then
                Opacity = 0
                ShowWindow(Handle.ToInt32, SW_SHOWNOACTIVATE)
                Refresh()
                ' ShowDialog cannot show a form that is already visible. The form is first shown
                ' at opacity 0 (SW_SHOWNOACTIVATE shows it without activating) so it gets
                ' created and painted unseen. It is then hidden, and its opacity is restored
                ' before the dialog opens.
                Visible = False
                Opacity = pBalloon.Opacity
            End If
            ShowDialog()
        Else
            ShowDialog()
        End If


    End Sub

    Private Sub SetFonts()
        ForeColor = pBalloon.ForeColor
    End Sub

    Private Sub ColocarTitulo(ByVal caption As String)
        Dim oLabel As Label
        Dim x As Integer
        Dim y As Integer

        ' In Visual Basic an empty string also equals Nothing, so both a missing and an empty
        ' caption leave out the title.
        If caption = Nothing Then Exit Sub

        oLabel = New Label
        oLabel.BackColor = Color.Transparent
        oLabel.Font = New Font(pBalloon.Font.Name, pBalloon.Font.Size, pBalloon.Font.Style Or FontStyle.Bold)

        Controls.Add(oLabel)

        With oLabel
            .Width = IIf(mIcon.HasIcon, miBalloonWidth - mIcon.Size.Width - 6, miBalloonWidth)
            .Text = caption
            .Height = GetWordWrapHeight(caption, .Width, .Font)

            x = IIf(mIcon.HasIcon, 23 + mIcon.Size.Width + 6, 23)
            ' With an icon, the title's bottom edge lines up with the icon's bottom; for example,
            ' a 32-pixel icon and a 13-pixel label give y = 23 + 32 - 13 = 42.
            y = IIf(mIcon.HasIcon, 23 + mIcon.Size.Height - .Height, 23)

            .Location = New Point(x, y)

            ' Beside an icon the cursor is not advanced here, so the next element starts at
            ' whatever miCurrentY already holds.
            If Not mIcon.HasIcon Then
                miCurrentY = 23 + .Height + 6
            End If


        End With
    End Sub

    Private Sub ColocarText(ByVal text As String)
        Dim oLabel As Label
        Dim x As Integer
        Dim y As Integer

        oLabel = New Label
        oLabel.BackColor = Color.Transparent
        oLabel.Font = pBalloon.Font

        Controls.Add(oLabel)

        x = 23
        ' A cursor of 0 means nothing has been placed yet, so content starts at the 23-pixel top
        ' margin.
        y = IIf(miCurrentY = 0, 23, miCurrentY)

        oLabel.Width = miBalloonWidth
        oLabel.Location = New Point(x, y)
        oLabel.Text = text
        oLabel.Height = GetWordWrapHeight(text, oLabel.Width, pBalloon.Font)

        ' Moves the cursor below the label and adds a 6-pixel gap; for example, from 23 with a
        ' 26-pixel label it becomes 55.
        miCurrentY = IIf(miCurrentY = 0, 23, miCurrentY) + oLabel.Height + 6



    End Sub


    Private Sub ColocarTextBox(ByVal defaultResp As String)
        Dim x As Integer
        Dim y As Integer

        x = 23
        y = IIf(miCurrentY = 0, 23, miCurrentY)

        txtTextBox = New TextBox
        txtTextBox.BorderStyle = BorderStyle.FixedSingle
        txtTextBox.Location = New Point(x, y)
        ' Tab stops are turned off on every focusable control; Tab movement is done by
        ' btnCatchFocus_Enter through marrCtlFocus instead.
        txtTextBox.TabStop = False
        txtTextBox.Font = pBalloon.Font
        txtTextBox.ForeColor = pBalloon.ForeColor
        txtTextBox.Size = New Size(miBalloonWidth, txtTextBox.Height)

        If Len(txtTextBox.Text) <> 0 Then
            txtTextBox.SelectAll()
        End If

        txtTextBox.Text = defaultResp

        ' COLOCAR EL COLOR DEL FONDO DEL TEXTBOX CON EL DEL BALLON
        txtTextBox.BackColor = pBalloon.TextBoxColor

        Controls.Add(txtTextBox)

        AddHandler txtTextBox.MouseDown, AddressOf txtTextBox_MouseDown
        AddHandler txtTextBox.Enter, AddressOf txtTextBox_Enter

        ' Same cursor rule as the message label: start at 23 when empty, then add the box height
        ' and a 6-pixel gap.
        miCurrentY = IIf(miCurrentY = 0, 23, miCurrentY) + txtTextBox.Size.Height + 6


    End Sub

    Private Sub SetCtlFocusProperties()
        Dim i As Integer
        Dim iIndex As Integer

        ' Entries are 1-based by TabIndex: button i goes in slot i with TabIndex i + 1, and the
        ' text box, when present, is appended last.
        ReDim marrCtlFocus(miBtnCant - 1)

        For i = 0 To miBtnCant - 1

            iIndex = iIndex + 1
            marrCtlFocus(iIndex - 1).Index = i
            marrCtlFocus(iIndex - 1).Type = Balloon.ControlType.Button
            marrCtlFocus(iIndex - 1).TabIndex = iIndex
            ' GUARDAR EL KEYCODE QUE SE USA PARA SELECCIONAR EL BOTON
            marrCtlFocus(iIndex - 1).KeyCodeAccess = GetKeyCodeAccess(malblButton(i).Text)

            mapctButton(i).TabIndex = iIndex
            ' The picture box and its label get the same Tag so that every shared handler can
            ' resolve either sender to the same button index.
            mapctButton(i).Tag = i
            mapctButton(i).tabstop = False

            malblButton(i).TabIndex = iIndex
            malblButton(i).Tag = i

        Next

        ' SI ESTE PRESENTE TEXTBOX
        If mbInput Then

            iIndex = iIndex + 1
            ReDim Preserve marrCtlFocus(iIndex - 1)

            ' This Index is not a button index; ChangeFocus focuses txtTextBox directly for this
            ' entry type.
            marrCtlFocus(iIndex - 1).Index = iIndex
            marrCtlFocus(iIndex - 1).Type = Balloon.ControlType.TextBox
            marrCtlFocus(iIndex - 1).TabIndex = iIndex
            marrCtlFocus(iIndex - 1).KeyCodeAccess = 0

            txtTextBox.TabIndex = iIndex
            txtTextBox.Tag = iIndex
            txtTextBox.TabStop = False

            ' Remembered so that the first Activated event can put focus on the text box.
            miTabIdxTBox = iIndex

        End If

    End Sub

    Private Function GetKeyCodeAccess(ByVal sText As String) As Integer
        Dim iPos As Integer
        Try
            ' Returns the key code of the character after the first "&", upper-cased so it matches
            ' Keys values; for example, "&Yes" gives Asc("Y") = 89, the value of Keys.Y.
            iPos = InStr(sText, "&")

            If iPos = 0 Then
                Return 0
            End If

            ' When "&" is the last character, Mid returns an empty string, Asc throws, and the
            ' Catch returns 0, meaning no access key.
            Return Asc(UCase(Mid(sText, iPos + 1, 1)))
        Catch
            Return 0
        End Try


    End Function

    Private Sub SetDefaultButton(ByVal defaultButton As Balloon.MessageBalloonDefaultButton)
        Dim iBtn As Integer

        Select Case defaultButton
            Case Balloon.MessageBalloonDefaultButton.Button1
                iBtn = 1
            Case Balloon.MessageBalloonDefaultButton.Button2
                iBtn = 2
            Case Balloon.MessageBalloonDefaultButton.Button3
                iBtn = 3
            Case Else
                iBtn = 1

        End Select

        ' A default beyond the available buttons falls back to the first one; for example, Button3
        ' with OKCancel gives 1.
        If iBtn > miBtnCant Then iBtn = 1

        miCtrlConFoco = iBtn
        miCtrlConFocoAnt = iBtn
        ' Button 0 counts as hovered until a mouse event changes miBtnOver.
        miBtnOver = 0
        ' With an input box the focus rectangle stays off, because Activated moves focus to the
        ' text box.
        If Not mbInput Then mbDrawFocus = True
        ' HACER ENTER AL CONTROL PARA SETEAR EL FOCO
        ChangeFocus(miCtrlConFoco)


    End Sub
    Private Sub SetButtonsImage()
        mbitmapButton = pBalloon.ButtonImage

        If mbitmapButton Is Nothing Then
            mbitmapButton = CType(gResMan.GetObject(RESB_BUTTON), Bitmap)
        End If

        ' The bitmap holds CANT_BUT_STATES button images stacked vertically, so one state is one
        ' horizontal slice of this height.
        miBtnHeight = mbitmapButton.Height / CANT_BUT_STATES
        miBtnWidth = mbitmapButton.Width

    End Sub

    Private Function GetCantBotones() As Integer


        ' The counts must match what the Crear* method chosen in ColocarBotones creates, since
        ' later loops index both lists up to miBtnCant - 1.
        Select Case miButtons

            Case Balloon.MessageBalloonButtons.OK
                Return 1
            Case Balloon.MessageBalloonButtons.OKCancel
                Return 2
            Case Balloon.MessageBalloonButtons.AbortRetryIgnore
                Return 3
            Case Balloon.MessageBalloonButtons.YesNoCancel
                Return 3
            Case Balloon.MessageBalloonButtons.YesNo
                Return 2
            Case Balloon.MessageBalloonButtons.RetryCancel
                Return 2
            Case Else
                Return 1

        End Select

    End Function

    Private Function GetWidthConBotonera() As Integer
        Dim i As Integer
        ' CALCULAR EL ANCHO DE LA BOTONERA
        For i = 1 To miBtnCant
            ' The function name serves as the accumulator, starting at 0. Each button adds its
            ' width plus a 6-pixel gap, and the extra trailing gap is removed below: n * width +
            ' (n - 1) * 6.
            GetWidthConBotonera = GetWidthConBotonera + (miBtnWidth + 6)
        Next
        GetWidthConBotonera = GetWidthConBotonera - 6

    End Function

    Private Sub ColocarBotones()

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

        Dim i As Integer
        Dim x As Integer

        ' CALCULAR POSICION INICIAL DE LOS BOTONES
        x = 17 + ((miBalloonWidth + 10 + 2) / 2) - (GetWidthConBotonera() / 2)

        For i = 0 To miBtnCant - 1
            mapctButton(i).Location = New Point(x, miCurrentY)
            ' OBTENER LA POSICION X DEL SIGUIENTE BOTON
            x = x + (mapctButton(i).Width + 6)
        Next

        ' OBTENER LA POSICION Y DEL PROXIMO CONTROL QUE SE AGREGUE
        miCurrentY = miCurrentY + (miBtnHeight + 6)

    End Sub

    Private Sub CenterLabelsButtons(ByVal Index As Integer)
        Dim iX As Integer
        Dim iY As Integer
        Dim iLabWidth As Integer

        ' GUARDAR EL ANCHO DEL LABEL PARA SETEARLO AL AUTOSIZE EN FALSE
        iLabWidth = malblButton(Index).Width

        malblButton(Index).Autosize = False

        ' SETEAR
        malblButton(Index).Width = iLabWidth
        malblButton(Index).Height = malblButton(Index).Font.Height

        ' CENTRAR EL LABEL CON RESPECTO AL BOTO
        iX = (mapctButton(Index).width / 2) - (malblButton(Index).width / 2)
        iY = (mapctButton(Index).Height / 2) - (malblButton(Index).Height / 2)
        malblButton(Index).Location = New Point(iX, iY)

        ' GUARDAR LAS COORDENADAS DEL LABEL PARA CENTRARLO POR MOUSEEVENT
        mLabelPos(Index).X = iX
        mLabelPos(Index).Y = iY


    End Sub


#Region " CODEDOM "
    Private Sub CrearBotoneraOkOnly()
        ' Buttons are appended to the lists, so index 0 is the leftmost button only if the lists
        ' start empty.
        CrearButtonsArray(1)

        malblButton(0).text = GetButtonCaption(Balloon.MessageBalloonResult.OK)
        CenterLabelsButtons(0)

        miCancelBtnIndex = 0

    End Sub
    Private Sub CrearBotoneraOkCancel()
        CrearButtonsArray(2)

        malblButton(0).text = GetButtonCaption(Balloon.MessageBalloonResult.OK)
        CenterLabelsButtons(0)

        malblButton(1).text = GetButtonCaption(Balloon.MessageBalloonResult.Cancel)
        CenterLabelsButtons(1)

        miCancelBtnIndex = 1

    End Sub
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

        malblButton(0).text = GetButtonCaption(Balloon.MessageBalloonResult.Yes)
        CenterLabelsButtons(0)

        malblButton(1).text = GetButtonCaption(Balloon.MessageBalloonResult.No)
        CenterLabelsButtons(1)

        malblButton(2).text = GetButtonCaption(Balloon.MessageBalloonResult.Cancel)
        CenterLabelsButtons(2)

        miCancelBtnIndex = 2

    End Sub
    Private Sub CrearBotoneraYesNo()
        CrearButtonsArray(2)

        malblButton(0).text = GetButtonCaption(Balloon.MessageBalloonResult.Yes)
        CenterLabelsButtons(0)

        malblButton(1).text = GetButtonCaption(Balloon.MessageBalloonResult.No)
        CenterLabelsButtons(1)

    End Sub

    Private Sub CrearBotoneraRetryCancel()
        CrearButtonsArray(2)

        malblButton(0).text = GetButtonCaption(Balloon.MessageBalloonResult.Retry)
        CenterLabelsButtons(0)

        malblButton(1).text = GetButtonCaption(Balloon.MessageBalloonResult.Cancel)
        CenterLabelsButtons(1)

        miCancelBtnIndex = 1

    End Sub
#End Region

    Private Function GetButtonCaption(ByVal NumBoton As Balloon.MessageBalloonResult) As String
        ' NumBoton = Button Index, comienza desde "1"
        Dim i As Integer
        Dim IniPos As Integer
        Dim EndPos As Integer
        Dim sAuxBtnCaptions As String

        Try

            sAuxBtnCaptions = pBalloon.ButtonsCaptions

            ' Wrapping the list in ";" puts every caption between two delimiters; for example,
            ' "A;B;C" becomes ";A;B;C;".
            If Strings.Left(sAuxBtnCaptions, 1) <> ";" Then
                sAuxBtnCaptions = ";" & sAuxBtnCaptions
            End If

            If Strings.Right(sAuxBtnCaptions, 1) <> ";" Then
                sAuxBtnCaptions = sAuxBtnCaptions & ";"
            End If

            ' The enum's numeric value is used as the caption's position: the loop finds the
            ' NumBoton-th ";". For ";A;B;C;" and 2, IniPos goes 1 then 3, EndPos is 5, and Mid
            ' returns "B".
            For i = 1 To NumBoton
                IniPos = InStr(IniPos + 1, sAuxBtnCaptions, ";")
            Next

            EndPos = InStr(IniPos + 1, sAuxBtnCaptions, ";")

            ' If the list has too few captions, EndPos is 0, the length turns negative, Mid
            ' throws, and the Catch returns "Error".
            Return Mid(sAuxBtnCaptions, IniPos + 1, EndPos - IniPos - 1)
        Catch
            Return "Error"
        End Try

    End Function

    Private Sub SetButtonState(ByVal sender As Object, ByVal State As Balloon.ButtonState)

        ' Skips the repaint when the hovered button is already in this state.
        If miBtnOver = CInt(sender.tag) And miBtnStateAnt = State Then Exit Sub

        miBtnState = State
        ' The y offset of the state's slice in the strip; Paint copies from this row for the
        ' hovered button only.
        miBtnStateTop = State * miBtnHeight
        mapctButton(sender.tag).invalidate()
        miBtnStateAnt = State


    End Sub

    Private Sub ChangeFocus(ByVal iTabIndex As Integer)

        ' iTabIndex is 1-based, so entry iTabIndex - 1 describes the control; OptButton entries
        ' have no case and change nothing.
        Select Case marrCtlFocus(iTabIndex - 1).Type

            Case Balloon.ControlType.Button
                miCtrlConFoco = marrCtlFocus(iTabIndex - 1).TabIndex
                ' Focus can raise pctButtons_Enter, which also writes miCtrlConFoco from the
                ' sender's TabIndex; that equals the entry's TabIndex, so the values agree.
                mapctButton(marrCtlFocus(iTabIndex - 1).Index).focus()
                miCtrlConFocoAnt = marrCtlFocus(iTabIndex - 1).TabIndex

            Case Balloon.ControlType.TextBox
                miCtrlConFoco = marrCtlFocus(iTabIndex - 1).TabIndex
                txtTextBox.Focus()
                miCtrlConFocoAnt = marrCtlFocus(iTabIndex - 1).TabIndex

        End Select

    End Sub

    Private Function GetButtonResult(ByVal iBtnIndex As Integer) As Balloon.MessageBalloonResult

        ' An index the chosen set does not cover reaches End Function and yields the enum's
        ' default value.
        Select Case miButtons

            Case Balloon.MessageBalloonButtons.OK
                Return Balloon.MessageBalloonResult.OK

            Case Balloon.MessageBalloonButtons.OKCancel
                Select Case iBtnIndex
                    Case 0
                        Return Balloon.MessageBalloonResult.OK
                    Case 1
                        Return Balloon.MessageBalloonResult.Cancel
                End Select
            Case Balloon.MessageBalloonButtons.AbortRetryIgnore
                Select Case iBtnIndex
                    Case 0
                        Return Balloon.MessageBalloonResult.Abort
                    Case 1
                        Return Balloon.MessageBalloonResult.Retry
                    Case 2
                        Return Balloon.MessageBalloonResult.Ignore
                End Select
            Case Balloon.MessageBalloonButtons.YesNoCancel
                Select Case iBtnIndex
                    Case 0
                        Return Balloon.MessageBalloonResult.Yes
                    Case 1
                        Return Balloon.MessageBalloonResult.No
                    Case 2
                        Return Balloon.MessageBalloonResult.Cancel
                End Select
            Case Balloon.MessageBalloonButtons.YesNo
                Select Case iBtnIndex
                    Case 0
                        Return Balloon.MessageBalloonResult.Yes
                    Case 1
                        Return Balloon.MessageBalloonResult.No
                End Select
            Case Balloon.MessageBalloonButtons.RetryCancel
                Select Case iBtnIndex
                    Case 0
                        Return Balloon.MessageBalloonResult.Retry
                    Case 1
                        Return Balloon.MessageBalloonResult.Cancel
                End Select
        End Select

    End Function

#End Region

#Region " CONTROLES ADICIONALES "
    Private Sub CrearButtonsArray(ByVal CantButtons As Integer)
        Dim i As Integer

        For i = 1 To CantButtons
            AddButton()
        Next

        ' Sized after the buttons exist and before any CenterLabelsButtons call writes into it.
        ReDim mLabelPos(CantButtons - 1)

    End Sub


    Private Sub AddButton()
        Dim lLabel As Label
        Dim pBtn As PictureBox

        lLabel = New Label
        pBtn = New PictureBox

        With lLabel
            ' AutoSize lets CenterLabelsButtons read the caption's natural width before fixing the
            ' label's size.
            .AutoSize = True
            .BackColor = Color.Transparent
            .Font = pBalloon.Font
            .ForeColor = pBalloon.ForeColor
        End With

        With pBtn
            ' Each button is the size of one state slice of the bitmap.
            .Size = New Size(miBtnWidth, miBtnHeight)
            Controls.Add(pBtn)
            .Controls.AddRange(New Control() {lLabel})
        End With

        mapctButton.Add(pBtn)
        malblButton.Add(lLabel)

        ' ASIGNARLE LOS EVENTOS AL BOTON Y EL LABEL
        AddHandler pBtn.Paint, AddressOf pctButtons_Paint
        AddHandler pBtn.MouseEnter, AddressOf pctButtons_MouseEnter
        ' The label covers much of the button, so it gets the same handlers; they tell the two
        ' apart only through Tag, which both share.
        AddHandler lLabel.MouseEnter, AddressOf pctButtons_MouseEnter
        AddHandler pBtn.MouseLeave, AddressOf pctButtons_MouseLeave
        AddHandler lLabel.MouseLeave, AddressOf pctButtons_MouseLeave
        AddHandler pBtn.MouseDown, AddressOf pctButtons_MouseDown
        AddHandler lLabel.MouseDown, AddressOf pctButtons_MouseDown
        AddHandler pBtn.MouseUp, AddressOf pctButtons_MouseUp
        AddHandler lLabel.MouseUp, AddressOf pctButtons_MouseUp
        AddHandler pBtn.Enter, AddressOf pctButtons_Enter
        AddHandler lLabel.Enter, AddressOf pctButtons_Enter
        AddHandler pBtn.Leave, AddressOf pctButtons_Leave
        AddHandler lLabel.Leave, AddressOf pctButtons_Leave


    End Sub

    Private Sub frmBalloon_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' Keeps the Shift state so btnCatchFocus_Enter knows whether to move focus backwards.
        mbShiftDown = e.Shift
    End Sub

    Private Sub frmBalloon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim i As Integer

        mbShiftDown = e.Shift

        Select Case e.KeyCode
            Case Keys.Enter

                Select Case Me.marrCtlFocus(miCtrlConFoco - 1).Type

                    Case Balloon.ControlType.Button

                        pctButtons_Click(mapctButton(Me.marrCtlFocus(miCtrlConFoco - 1).Index), e)

                    Case Balloon.ControlType.TextBox

                        ' Enter inside the text box clicks the first button.
                        pctButtons_Click(mapctButton(0), e)

                    Case Balloon.ControlType.OptButton

                End Select

            Case Else
                Select Case True

                    ' ALT Y KEYCODE
                    Case e.Alt
                        ' Alt plus a key searches every entry, the text box included, focuses the
                        ' first match and clicks it when it is a button.
                        For i = 0 To Me.marrCtlFocus.GetLength(0) - 1
                            If Me.marrCtlFocus(i).KeyCodeAccess = e.KeyCode Then

                                ChangeFocus(Me.marrCtlFocus(i).TabIndex)

                                Select Case Me.marrCtlFocus(i).Type

                                    Case Balloon.ControlType.Button

                                        pctButtons_Click(mapctButton(Me.marrCtlFocus(i).Index), e)

                                End Select
                                Exit For
                            End If
                        Next

                    ' SOLO KEYCODE
                    Case Else
                        ' Without Alt, letters typed in the text box must not trigger buttons, so
                        ' plain access keys work only while focus is off the text box.
                        If Me.marrCtlFocus(miCtrlConFoco - 1).Type <> Balloon.ControlType.TextBox Then

                            For i = 0 To Me.marrCtlFocus.GetLength(0) - 1
                                If (Me.marrCtlFocus(i).Type = Balloon.ControlType.Button) And (Me.marrCtlFocus(i).KeyCodeAccess = e.KeyCode) Then

                                    ChangeFocus(Me.marrCtlFocus(i).TabIndex)
                                    pctButtons_Click(mapctButton(Me.marrCtlFocus(i).Index), e)
                                    Exit For

                                End If
                            Next

                        End If

                        If e.KeyCode = Keys.Escape Then
                            ' Button 0 is never a cancel button in these sets, so 0 means Escape
                            ' does nothing.
                            If miCancelBtnIndex > 0 Then
                                pctButtons_Click(mapctButton(miCancelBtnIndex), e)
                            End If
                        End If

                End Select

        End Select

    End Sub

    Private Sub btnCatchFocus_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCatchFocus.Enter

        ' Ignores focus arriving before the first Activated event, when the table and initial
        ' focus are not yet settled.
        If Not mbActivated Then Exit Sub

        If mbShiftDown Then
            miCtrlConFoco = miCtrlConFoco - 1
            ' Moves backwards with wrap-around; for example, with three entries, 1 becomes 0 and
            ' then 3.
            If miCtrlConFoco = 0 Then miCtrlConFoco = Me.marrCtlFocus.GetLength(0)

        Else
            miCtrlConFoco = miCtrlConFoco + 1
            ' Moves forwards with wrap-around; for example, with three entries, 3 becomes 4 and
            ' then 1.
            If miCtrlConFoco > Me.marrCtlFocus.GetLength(0) Then miCtrlConFoco = 1

        End If

        ChangeFocus(miCtrlConFoco)

    End Sub
#End Region

#Region " EVENTOS DEL FORMULARIO "
    Private Sub frmBalloon_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' ACTIVAR LA ANIMACION DEL PERSONAJE
        If pBalloon.CharacterObject IsNot Nothing Then
            pBalloon.CharacterObject.Activate()
        End If

        ' The character is activated on every activation, but initial focus is set only once.
        If mbActivated Then Exit Sub

        If mbInput Then
            ' With an input box the text box gets the first focus instead of the default button
            ' chosen in SetDefaultButton.
            miCtrlConFoco = miTabIdxTBox
        End If

        ChangeFocus(miCtrlConFoco)
        mbActivated = True

    End Sub
#End Region

#Region " EVENTOS DE LOS CONTROLES ADICIONALES "
    Private Sub pctButtons_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim iButton As Integer

        iButton = sender.tag

        If Not (Me.BackgroundImage Is Nothing) Then
            ' Copies the matching patch of the form's background under the button first, so the
            ' areas the button bitmap leaves clear show the balloon behind them.
            e.Graphics.DrawImage(Me.BackgroundImage, 0, 0, _
            New RectangleF(mapctButton(iButton).left, mapctButton(iButton).top, miBtnWidth, miBtnHeight), _
             GraphicsUnit.Pixel)
        End If

        If iButton = miBtnOver Then
            e.Graphics.DrawImage(mbitmapButton, _
                New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, miBtnStateTop, _
                miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)
        Else
            ' Buttons that are not hovered always draw the slice at y = 0.
            e.Graphics.DrawImage(mbitmapButton, _
                New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, 0, _
                miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, pBalloon.mimageAttr)

        End If


        ' SETEAR LA POSICION CON RESPECTO AL ESTADO DEL MOUSE
        If Not mbLabelBtnDown Then

            ' Once the label has been shifted for Down, mbLabelBtnDown stops further shifts until
            ' MouseUp clears it.
            If miBtnOver = iButton Then
                Select Case miBtnState
                    Case Balloon.ButtonState.Disabled, Balloon.ButtonState.Up, Balloon.ButtonState.Flat
                        malblButton(miBtnOver).Location = New Point(mLabelPos(miBtnOver).X, mLabelPos(miBtnOver).Y)
                    Case Balloon.ButtonState.Down

                        malblButton(miBtnOver).Location = New Point(mLabelPos(miBtnOver).X + 1, mLabelPos(miBtnOver).Y + 1)
                        mbLabelBtnDown = True

                End Select
            Else
                malblButton(iButton).Location = New Point(mLabelPos(iButton).X, mLabelPos(iButton).Y)

            End If

        End If

        ' The rectangle is drawn only on the button whose TabIndex is the tracked focus, and only
        ' while focus drawing is on.
        If pBalloon.DrawFocus And mbDrawFocus And (CInt(sender.TabIndex) = miCtrlConFoco) Then
            e.Graphics.DrawRectangle(mPenFocus, mLabelPos(iButton).X - 1, mLabelPos(iButton).Y - 1, malblButton(iButton).width, malblButton(iButton).Height + 1)
        End If

    End Sub

    Private Sub pctButtons_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        miBtnOver = sender.tag
        ' Hovering uses the Up slice, and leaving uses Flat.
        SetButtonState(sender, Balloon.ButtonState.Up)

    End Sub
    Private Sub pctButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bMouseIn As Boolean

        ' MouseLeave also fires when the pointer moves from a button onto its own child label. The
        ' screen-coordinate test keeps the hover in that case. Under X a button can hear of the same
        ' leave twice, the second time with no button under the mouse.
        If miBtnOver = -1 Then Exit Sub
        ' Compares the screen mouse position against the hovered button's rectangle, shifted by
        ' the form's Left and Top, with exclusive right and bottom edges.
        bMouseIn = (MousePosition.X >= Left + mapctButton(miBtnOver).Left) And _
                   (MousePosition.X < Left + mapctButton(miBtnOver).Left + mapctButton(miBtnOver).Width) And _
                   (MousePosition.Y >= Top + mapctButton(miBtnOver).Top) And _
                   (MousePosition.Y < Top + mapctButton(miBtnOver).Top + mapctButton(miBtnOver).Height)

        If Not bMouseIn Then
            SetButtonState(sender, Balloon.ButtonState.Flat)
            ' Clearing the hover makes Paint draw this button from the y = 0 slice again.
            miBtnOver = -1
        End If


    End Sub
    Private Sub pctButtons_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Moves focus to the pressed button when it is not the tracked one, so the focus rectangle
        ' and Enter key follow the mouse.
        If miCtrlConFoco <> CInt(sender.TabIndex) Then
            miCtrlConFoco = sender.TabIndex
            mapctButton(sender.tag).focus()
        End If
        SetButtonState(sender, Balloon.ButtonState.Down)

    End Sub

    Private Sub pctButtons_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim bMouseIn As Boolean

        SetButtonState(sender, Balloon.ButtonState.Up)

        mbLabelBtnDown = False

        ' Clicks only if the pointer is still over the hovered button, so releasing elsewhere
        ' cancels the press.
        bMouseIn = (MousePosition.X >= Left + mapctButton(miBtnOver).Left) And _
                  (MousePosition.X < Left + mapctButton(miBtnOver).Left + mapctButton(miBtnOver).Width) And _
                  (MousePosition.Y >= Top + mapctButton(miBtnOver).Top) And _
                  (MousePosition.Y < Top + mapctButton(miBtnOver).Top + mapctButton(miBtnOver).Height)

        If bMouseIn Then
            ' The result comes from the sender's Tag, which is the same for the button and its
            ' label.
            pctButtons_Click(sender, e)
        End If

    End Sub

    Private Sub pctButtons_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Also raised when ChangeFocus focuses a button, which keeps miCtrlConFoco and the focus
        ' rectangle in sync.
        mbDrawFocus = True
        miCtrlConFoco = sender.TabIndex
        mapctButton(sender.Tag).Invalidate()

    End Sub

    Private Sub pctButtons_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' PORQUE KEYDOWN SE EJECUTA ANTES QUE ENTER
        mbDrawFocus = False
        mapctButton(sender.Tag).Invalidate()

    End Sub
    Private Sub pctButtons_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The caller reads the answer from pBalloon after ShowDialog returns.
        pBalloon.miResult = GetButtonResult(sender.tag)
        If mbInput Then pBalloon.msTextResult = txtTextBox.Text
        pBalloon.miVisibleBalloon = Balloon.VisibleBalloonConst.NoneVisible
        StopCharAnimation()
        ' Closing ends the ShowDialog in ShowMe, which lets InicializarForm return.
        Close()
    End Sub

#End Region

#Region " EVENTOS DEL TEXTBOX "
    Private Sub txtTextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Keeps the tracked focus on the text box when it is clicked, so Enter and plain-key
        ' handling see the TextBox entry.
        If miCtrlConFoco <> CInt(sender.TabIndex) Then
            miCtrlConFoco = sender.TabIndex
        End If
    End Sub
    Private Sub txtTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' CUANDO SE PRODUCE ALGUN EVENTO DE ENTER, INCEPTAR ESTE METODO PARA DESVIAR EL FOCO AL TEXTBOX
        ' PERDIENDO EL MANEJO DEL ESTRUCTURADO EN EL MISMO EVENTO
        If miCtrlConFoco <> CInt(sender.TabIndex) Then
            miCtrlConFoco = sender.TabIndex

        End If
    End Sub

#End Region

End Class
