' A button control drawn from a bitmap of four equal-height frames stacked vertically, painted
' over the matching slice of the parent form's background, with an optional auto-centered Label
' carrying its text. Mouse handlers move the button between Flat, Up and Down through
' SetButtonState, which picks the frame's source row and invalidates; Paint then draws that frame
' and shifts the label one pixel while pressed. ButtonImage fixes the control's size to one frame,
' and CenterLabelsButtons must rerun after any image, font or text change so Paint's stored label
' position stays valid. Click is raised on release inside the bounds, on Enter, or through
' CheckMnemonicKey for Alt plus the letter after "&". A skin resource file can override font,
' focus colour, image and transparency palette.
Option Explicit On 

Imports System.ComponentModel
Imports System.Drawing.Imaging

<DefaultEvent("Click")> _
Public Class BDButton

    Public Event Click(ByVal sender As Object, ByVal e As System.EventArgs)

    Private msButtonText As String, mbitmapButtonImage As Bitmap
    Private mbDrawFocus As Boolean, mcolorFocusFrameColor As Color
    Private mbitmapTranspKeyPal As Bitmap, msSkinFile As String
    ''' <summary>
    ''' miBtnStateTop is the Y offset of the current frame inside the bitmap; miBtnStateAnt is the
    ''' last state applied, so repeated moves in the same state skip repainting.
    ''' </summary>
    Private miBtnStateTop As Integer, miBtnStateAnt As Integer
    Private miBtnHeight As Integer, miBtnWidth As Integer
    Private mbBtnOver As Boolean, miBtnState As Balloon.ButtonState

    Private Structure structLabelPos
        Public X As Integer
        Public Y As Integer
    End Structure
    ''' <summary>
    ''' mLabelPos is the centered label position from CenterLabelsButtons; mbLabelBtnDown records
    ''' that the label is already shifted for Down, so Paint leaves it alone until MouseUp clears
    ''' the flag.
    ''' </summary>
    Private mLabelPos As structLabelPos, mbLabelBtnDown As Boolean

    Private mimageAttr As New ImageAttributes
    Private mlblButton As Label, mPenFocus As New Pen(Color.Black)
    Private mbButtonConFoco As Boolean, miKeyCode As Integer
    ''' <summary>
    ''' The button image is split into this many rows of equal height, one per state.
    ''' </summary>
    Private Const CANT_BUT_STATES As Integer = 4

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ResetProperties()
    End Sub

    ''' <summary>
    ''' Meant to be attached to a form's KeyDown. A text of "&amp;Accept" gives miKeyCode 65, which
    ''' equals Keys.A, so Alt+A raises Click.
    ''' </summary>
    Public Sub CheckMnemonicKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Alt And miKeyCode = e.KeyCode Then
            RaiseEvent Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' InStr is 1-based, so the character after the first "&amp;" is read with Mid at iLoc + 1. A
    ''' trailing "&amp;" makes Mid return an empty string, Asc throws, and the Catch returns 0.
    ''' </summary>
    Private Function GetKeyCodeAccess(ByVal sText As String) As Integer
        Try
            Dim iLoc As Integer
            iLoc = InStr(sText, "&")
            If iLoc = 0 Then
                GetKeyCodeAccess = 0
            Else
                GetKeyCodeAccess = Asc(UCase(Mid(sText, iLoc + 1, 1)))
            End If
        Catch
            GetKeyCodeAccess = 0
        End Try
    End Function

    ''' <summary>
    ''' An existing label is reused; handlers are attached only when it is new so they are not
    ''' doubled. Through them, pointer and focus events over the label act as if on the button
    ''' itself.
    ''' </summary>
    Private Sub AddLabel(ByVal text As String)
        Dim bNewLabel As Boolean = mlblButton Is Nothing
        If bNewLabel Then mlblButton = New Label
        mlblButton.AutoSize = True
        mlblButton.Text = text
        mlblButton.BackColor = Color.Transparent
        mlblButton.Font = Me.Font
        mlblButton.ForeColor = Me.ForeColor
        Me.Controls.Add(mlblButton)
        CenterLabelsButtons()

        If bNewLabel Then
            AddHandler mlblButton.MouseEnter, AddressOf Me.BDButton_MouseEnter
            AddHandler mlblButton.MouseLeave, AddressOf Me.BDButton_MouseLeave
            AddHandler mlblButton.MouseDown, AddressOf Me.BDButton_MouseDown
            AddHandler mlblButton.MouseUp, AddressOf Me.BDButton_MouseUp
            AddHandler mlblButton.Enter, AddressOf Me.BDButton_Enter
            AddHandler mlblButton.Leave, AddressOf Me.BDButton_Leave
        End If
    End Sub

    ''' <summary>
    ''' Clearing the field lets a later AddLabel build a fresh label and attach its handlers again.
    ''' </summary>
    Private Sub RemoveLabel()
        If mlblButton IsNot Nothing Then mlblButton.Dispose()
        mlblButton = Nothing
    End Sub

    Private Sub CenterLabelsButtons()
        If mlblButton Is Nothing Then Exit Sub
        ' Width is read with AutoSize on, then fixed. Example: an 80x24 frame and a
        ' 50x13 label give X = 15, Y = CInt(5.5) = 6. Paint restores this position after the
        ' pressed offset.
        mlblButton.AutoSize = True
        Dim iX, iY As Integer, iW As Integer = mlblButton.Width
        mlblButton.AutoSize = False
        mlblButton.Width = iW
        mlblButton.Height = mlblButton.Font.Height
        iX = CInt(miBtnWidth / 2 - mlblButton.Width / 2)
        iY = CInt(miBtnHeight / 2 - mlblButton.Height / 2)
        mlblButton.Location = New System.Drawing.Point(iX, iY)
        mLabelPos.X = iX
        mLabelPos.Y = iY
    End Sub

    ''' <summary>
    ''' If a resource is missing, the ButtonImage setter throws on its Height, and the swallowed
    ''' exception leaves the properties after it at their previous values.
    ''' </summary>
    Private Sub ResetProperties()
        Try
            Dim myResources As Resources.ResourceManager
            myResources = New Resources.ResourceManager("BlnDialog7.Resources", Me.GetType().Assembly)

            msButtonText = Nothing
            Me.FocusFrameColor = Color.Gray
            Me.ButtonImage = myResources.GetObject(RESB_BUTTON)
            mbDrawFocus = True
            Me.Font = New Font("Verdana", 8.25)
            Me.ForeColor = Color.Black
            Me.TransparencyKeyPalette = myResources.GetObject(RESB_TRANSPPALETTE)

            myResources.ReleaseAllResources()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The row offset is the state's numeric value times the frame height; with 24-pixel frames a
    ''' state of value 2 starts the source rectangle at Y = 48.
    ''' </summary>
    Private Sub SetButtonState(ByVal sender As Object, ByVal State As Balloon.ButtonState)
        If mbBtnOver And miBtnStateAnt = State Then Exit Sub
        miBtnState = State
        miBtnStateTop = State * miBtnHeight
        Me.Invalidate()
        miBtnStateAnt = State
    End Sub

    ''' <summary>
    ''' Reads the whole file, then walks its resource entries; unknown keys are ignored. Font is
    ''' stored as "name;size;style". On any exception sSkinPath is set to Nothing through ByRef,
    ''' while properties applied before the failure stay in effect.
    ''' </summary>
    Private Sub SetSkin(ByRef sSkinPath As String)
        Dim rrResourceReader As Resources.ResourceReader, deRecord As DictionaryEntry
        Try
            Dim bSkin() As Byte = IO.File.ReadAllBytes(sSkinPath)
            CheckSkin(bSkin)
            rrResourceReader = New Resources.ResourceReader(New IO.MemoryStream(bSkin))
            Dim sVal() As String, recKey
            Dim RecEnum As System.Collections.IDictionaryEnumerator = rrResourceReader.GetEnumerator()
            Do While RecEnum.MoveNext()
                deRecord = CType(RecEnum.Current, DictionaryEntry)
                recKey = deRecord.Key
                Select Case recKey
                    Case "DrawFocus"
                        mbDrawFocus = deRecord.Value
                    Case "Font"
                        sVal = Split(deRecord.Value, ";")
                        Me.Font = New Font(sVal(0), CSng(sVal(1)), CInt(sVal(2)), GraphicsUnit.Point, 0)
                    Case "FocusFrameColor"
                        Me.FocusFrameColor = Color.FromArgb(deRecord.Value)
                    Case "ButtonImage"
                        Me.ButtonImage = deRecord.Value
                    Case "TranspPalette"
                        Me.TransparencyKeyPalette = deRecord.Value
                End Select
            Loop
            rrResourceReader.Close()
        Catch ex As Exception
            sSkinPath = Nothing
        Finally
            If rrResourceReader IsNot Nothing Then rrResourceReader.Close()
        End Try
    End Sub

    <Description("The image used in the button."), Category("Appearance")> _
    Public Property ButtonImage() As Bitmap
        Get
            ButtonImage = mbitmapButtonImage
        End Get
        Set(ByVal image As Bitmap)
            mbitmapButtonImage = image
            ' A 96-pixel-tall image gives 24-pixel frames. The control is then sized to one frame,
            ' which the Resize handler keeps enforcing.
            miBtnHeight = CInt(mbitmapButtonImage.Height / CANT_BUT_STATES)
            miBtnWidth = mbitmapButtonImage.Width
            Me.Invalidate()
            Me.Size = New Size(miBtnWidth, miBtnHeight)
            CenterLabelsButtons()
        End Set
    End Property

    <Description("The DrawFocus determines if it draws a dotted frame over the button when it " & _
    " has the focus."), Category("Appearance")> _
    <DefaultValue(True)> _
    Public Property DrawFocus() As Boolean
        Get
            DrawFocus = mbDrawFocus
        End Get
        Set(ByVal bvalue As Boolean)
            mbDrawFocus = bvalue
        End Set
    End Property

    <Description("The color of the frame when a Button or OptionButton has the focus."), Category("Appearance")> _
    <DefaultValue(GetType(Color), "Gray")> _
    Public Property FocusFrameColor() As Color
        Get
            FocusFrameColor = mcolorFocusFrameColor
        End Get
        Set(ByVal Value As Color)
            mcolorFocusFrameColor = Value
            ' The previous pen is disposed before a new 1-pixel dotted pen replaces it for the
            ' focus frame.
            mPenFocus.Dispose()
            mPenFocus = New Pen(mcolorFocusFrameColor)
            mPenFocus.EndCap = Drawing2D.LineCap.Flat
            mPenFocus.StartCap = Drawing2D.LineCap.Flat
            mPenFocus.DashStyle = Drawing2D.DashStyle.Dot
            mPenFocus.Width = 1
        End Set
    End Property

    <Description("The bitmap palette used to get the trasparent color for the images painted in the button."), Category("Behavior")> _
    Public Property TransparencyKeyPalette() As Bitmap
        Get
            TransparencyKeyPalette = mbitmapTranspKeyPal
        End Get
        Set(ByVal bitmap As Bitmap)
            mbitmapTranspKeyPal = bitmap
            If mbitmapTranspKeyPal Is Nothing Then
                mimageAttr.ClearColorKey()
            Else
                Dim col As Color
                ' The top-left pixel of the palette bitmap becomes the colour key, so every pixel
                ' of exactly that colour in the button image is drawn transparent.
                col = mbitmapTranspKeyPal.GetPixel(0, 0)
                mimageAttr.SetColorKey(col, col, ColorAdjustType.Default)
            End If
        End Set
    End Property

    ''' <summary>
    ''' BackColor and BackgroundImage are hidden and ignored, since Paint paints the parent form's
    ''' background itself.
    ''' </summary>
    <Browsable(False)> _
    Public Overrides Property BackColor() As Color
        Get
        End Get
        Set(ByVal Value As Color)
        End Set
    End Property

    <Description("The text contained in the button.")> _
    Public Property ButtonText() As String
        Get
            ButtonText = msButtonText
        End Get
        Set(ByVal Value As String)
            msButtonText = Value
            ' In VB an empty string compares equal to Nothing, so both "" and Nothing remove the
            ' label.
            If msButtonText = Nothing Then
                RemoveLabel()
            Else
                AddLabel(msButtonText)
            End If
            miKeyCode = GetKeyCodeAccess(msButtonText)
        End Set
    End Property

    <Browsable(False)> _
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
        End Get
        Set(ByVal Value As System.Drawing.Image)
        End Set
    End Property

    <EditorAttribute(GetType(SkinFileVEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Description("The path to load the skin."), Category("Appearance")> _
    <DefaultValue(CType(Nothing, String))> _
    Public Property SkinFile() As String
        Get
            SkinFile = msSkinFile
        End Get
        Set(ByVal Value As String)
            ' SetSkin may reset Value to Nothing on failure, so after a bad file SkinFile reads
            ' back Nothing.
            SetSkin(Value)
            msSkinFile = Value
        End Set
    End Property

    Private Sub BDButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Needs a ParentForm. The form's background image slice at this control's Left and Top is
        ' copied in so the button seems to sit on the form.
        e.Graphics.Clear(Me.ParentForm.BackColor)
        If Me.ParentForm.BackgroundImage IsNot Nothing Then
            e.Graphics.DrawImage(Me.ParentForm.BackgroundImage, 0, 0, New RectangleF(Me.Left, Me.Top, miBtnWidth, miBtnHeight), GraphicsUnit.Pixel)
        Else
            e.Graphics.Clear(Me.ParentForm.BackColor)
        End If

        ' Without the pointer over the button, the first row is drawn whatever miBtnState holds.
        If mbBtnOver Then
            e.Graphics.DrawImage(mbitmapButtonImage, New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, miBtnStateTop, miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, mimageAttr)
        Else
            e.Graphics.DrawImage(mbitmapButtonImage, New Rectangle(0, 0, miBtnWidth, miBtnHeight), 0, 0, miBtnWidth, miBtnHeight, GraphicsUnit.Pixel, mimageAttr)
        End If

        ' The Down offset is applied once per press; Flat, Up and Disabled, or no hover, restore
        ' the centered position.
        If mbLabelBtnDown = False Then
            If Not mlblButton Is Nothing Then
                If mbBtnOver And Not mlblButton Is Nothing Then
                    Select Case miBtnState
                        Case _
                        Balloon.ButtonState.Flat, _
                        Balloon.ButtonState.Up, _
                        Balloon.ButtonState.Disabled
                            mlblButton.Location = New System.Drawing.Point(mLabelPos.X, mLabelPos.Y)
                        Case Balloon.ButtonState.Down
                            mlblButton.Location = New System.Drawing.Point(mLabelPos.X + 1, mLabelPos.Y + 1)
                            mbLabelBtnDown = True
                    End Select
                Else
                    mlblButton.Location = New System.Drawing.Point(mLabelPos.X, mLabelPos.Y)
                End If
            End If
        End If
        ' The dotted frame surrounds the label only, so a button with no text shows no focus mark.
        If mbDrawFocus And mbButtonConFoco And Not mlblButton Is Nothing Then
            e.Graphics.DrawRectangle(mPenFocus, mLabelPos.X - 1, mLabelPos.Y - 1, mlblButton.Width, mlblButton.Height + 1)
        End If
    End Sub

    Private Sub BDButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Any resize attempt, from the designer or a layout, snaps back to one frame's size.
        Me.Size = New Size(miBtnWidth, miBtnHeight)
    End Sub

    Private Sub BDButton_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseEnter
        mbBtnOver = True
        SetButtonState(sender, Balloon.ButtonState.Up)
    End Sub

    Private Sub BDButton_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
        ' Si Se "Cae" De La Instancia(UserControl)
        Dim bInsideControl As Boolean
        ' MouseLeave also fires on moving onto the label, so the button goes flat only outside
        ' bounds computed from the form's client area position plus the control offset.
        With Me.ParentForm.RectangleToScreen(Me.ParentForm.ClientRectangle)
            bInsideControl = (MousePosition.X >= .Left + Me.Left) And (MousePosition.X < .Left + Me.Left + Me.Width) And _
                                (MousePosition.Y >= .Top + Me.Top) And (MousePosition.Y < .Top + Me.Top + Me.Height)
        End With
        If Not bInsideControl Then
            SetButtonState(sender, Balloon.ButtonState.Flat)
            mbBtnOver = False
        End If
    End Sub

    Private Sub BDButton_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
        ' Taking focus here fires Enter, so the focus frame shows and the Enter key raises Click.
        Me.Focus()
        SetButtonState(sender, Balloon.ButtonState.Down)
    End Sub

    Private Sub BDButton_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp
        ' State and label offset are restored before the bounds test, so a release outside still
        ' repaints as Up without raising Click.
        SetButtonState(sender, Balloon.ButtonState.Up)
        mbLabelBtnDown = False
        If Me.ParentForm Is Nothing Then Exit Sub
        ' Si Se Suelta El Botón Dentro De La Instancia(UserControl)
        Dim bInsideControl As Boolean
        With Me.ParentForm.RectangleToScreen(Me.ParentForm.ClientRectangle)
            bInsideControl = (MousePosition.X >= .Left + Me.Left) And (MousePosition.X < .Left + Me.Left + Me.Width) And _
                                    (MousePosition.Y >= .Top + Me.Top) And (MousePosition.Y < .Top + Me.Top + Me.Height)
        End With
        If bInsideControl Then
            RaiseEvent Click(sender, e)
        End If
    End Sub

    Private Sub BDButton_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            RaiseEvent Click(sender, e)
            Exit Sub
        End If
    End Sub

    Private Sub BDButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        ' Paint reads this flag to decide whether to draw the focus frame.
        mbButtonConFoco = True
        Me.Invalidate()
    End Sub

    Private Sub BDButton_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        mbButtonConFoco = False
        Me.Invalidate()
    End Sub

    Private Sub BDButton_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ForeColorChanged
        If Not mlblButton Is Nothing Then mlblButton.ForeColor = Me.ForeColor
    End Sub

    Private Sub BDButton_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged
        ' The label's height follows its font, so it must be re-centered after a font change.
        If Not mlblButton Is Nothing Then
            mlblButton.Font = Me.Font
            Me.CenterLabelsButtons()
        End If
    End Sub


End Class
