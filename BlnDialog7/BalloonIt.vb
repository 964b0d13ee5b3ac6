''' <summary>
''' Shows a speech balloon as its own top-level window, clipped to a rounded rectangle with one
''' arrow, either beside a character object or with its arrow tip on a given screen point.
''' InicializarBase copies settings from pBalloon and derives the body size. It then calls
''' MoveToAgent or MoveToPoint, which choose the arrow side, store arrow offsets back on pBalloon
''' and build the window region through CreateFormRegion and its four arrow helpers. ShowMe displays
''' the window last. The outline in mregionPath is shared by the region and the border painting.
''' When gbLayeredWin is set, the Load and Closed handlers play fade or flash effects.
''' </summary>
Public Class BalloonIt
    Inherits System.Windows.Forms.Form

#Region " Variables "

    ''' <summary>
    ''' Must be assigned before InicializarBase runs. Almost every method reads settings from it,
    ''' and the placement code writes ArrowPos, miArrowX and miArrowY back into it.
    ''' </summary>
    Public pBalloon As Balloon
    ''' <summary>
    ''' Width of the balloon body without the arrow margins. InicializarBase derives it and both
    ''' placement methods pass it to CreateFormRegion.
    ''' </summary>
    Private miBalloonWidth As Integer
    Private miShowEffect As Integer
    ''' <summary>
    ''' Copied from pBalloon before SetBackGroundImage runs, because that method and
    ''' OnPaintBackground read this copy rather than pBalloon.
    ''' </summary>
    Private miBGroundStyle As Integer
    ''' <summary>
    ''' Negative client coordinates of the last mouse press, added to the screen cursor position
    ''' while dragging.
    ''' </summary>
    Private mMouseOffset As Point
    ''' <summary>
    ''' Closed outline of the balloon. CreateFormRegion replaces it, it becomes the window Region,
    ''' and DrawBalloonBorder strokes the same path.
    ''' </summary>
    Private mregionPath As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
    Private mpenBorder As New Pen(System.Drawing.Color.Black)
    Friend mPenFocus As New Pen(Drawing.Color.Black)

    ''' <summary>
    ''' Width of the margin kept free on every side of the body for an arrow, and the arrow's
    ''' length: tips lie on the window edge (0 or the far side) while the body starts 17 pixels in.
    ''' </summary>
    Private Const ARR_MGN As Integer = 17
    ''' <summary>
    ''' Base width of an MSOffice arrow. It is also subtracted when InicializarBase derives the body
    ''' size from the window size.
    ''' </summary>
    Private Const ARR_WIDE As Integer = 10
    Private Const ARR_WIDE_XP As Integer = 17
    ''' <summary>
    ''' Half-base of the symmetric MSAgent arrow, which spans from 5 pixels before the tip column to
    ''' 6 after it.
    ''' </summary>
    Private Const VERTEX_W As Integer = 5

#End Region

    Sub New()
        MyBase.New()
        InitializeComponent()
        ' UserPaint with AllPaintingInWmPaint and DoubleBuffer makes background and Paint handlers
        ' draw into one buffer per paint. This limits flicker during the repeated Refresh calls in
        ' the effects.
        Me.SetStyle(ControlStyles.DoubleBuffer Or _
                    ControlStyles.UserPaint Or _
                    ControlStyles.AllPaintingInWmPaint, _
                    True)
    End Sub

#Region " Procedimientos de creación y publicación "

    ''' <summary>
    ''' Entry point once pBalloon is assigned. It copies the settings, sizes the balloon, makes the
    ''' window topmost, starts speech, places the window and shows it. An empty ArrowPoint,
    ''' including 0,0, means placement beside the character.
    ''' </summary>
    Public Sub InicializarBase(ByVal Size As Size, _
                               ByVal Dialog As Boolean, _
                               ByVal TextToSpeak As String, _
                               ByVal ArrowPoint As Point)

        ' Settings are copied first because SetBackGroundImage, the region code and the effects
        ' read these copies.
        Me.BackColor = pBalloon.BackColor
        Me.Opacity = pBalloon.Opacity
        SetPens(pBalloon.BorderColor, pBalloon.FocusFrameColor)
        miShowEffect = pBalloon.ShowEffect
        miBGroundStyle = pBalloon.BackGroundStyle

        ' Subtracts the 17-pixel margins on both sides plus ARR_WIDE. For Size 300x150 this gives
        ' width 254 and height 106. CreateFormRegion adds 2 to the width, so the body runs from x
        ' 17 to 283 and a right arrow tip lands on x 300; the bottom edge sits at 22+106+5=133 and
        ' a down arrow tip at 150.
        miBalloonWidth = Size.Width - ARR_WIDE - 34 - 2
        pBalloon.BalloonHeight = Size.Height - ARR_WIDE - 34
        SetBackGroundImage()

        ' HWND_TOPMOST with NOSIZE, NOMOVE and NOACTIVATE changes only the z-order. Size, position
        ' and the focused window stay as they are.
        SetWindowPos(Me.Handle.ToInt32, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOSIZE Or SWP_NOMOVE Or SWP_NOACTIVATE)
        SpeakText(Nothing, TextToSpeak, pBalloon.CharPitch, pBalloon.CharSpeed)

        If ArrowPoint.IsEmpty Then
            Me.MoveToAgent()
        Else
            Me.MoveToPoint(ArrowPoint)
        End If
        ' Placement runs before showing, so region and location are in place when the window first
        ' appears. With Dialog set, ShowDialog blocks until the balloon closes.
        ShowMe(Dialog)

    End Sub

    ''' <summary>
    ''' With layered windows and no show effect, the window is first shown without activation at
    ''' opacity 0 and painted. It is then hidden and given its real opacity, so the following Show
    ''' or ShowDialog displays an already painted window. With an effect, the Load handler animates
    ''' instead.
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

    Private Sub SpeakText(ByVal BlnText As String, ByVal TxtToSpeak As String, Optional ByVal Pitch As Integer = 0, Optional ByVal Speed As Integer = 0)

        Dim lsPit, lsSpd As String

        ' Comparing a String with Nothing using = is also true for an empty string, so both skip
        ' speech.
        If TxtToSpeak = Nothing Then Exit Sub
        If TxtToSpeak = "\Txt\" Then TxtToSpeak = BlnText
        Try
            lsPit = CType(IIf(Pitch = 0, Nothing, "\Pit=" & Pitch & "\"), String)
            lsSpd = CType(IIf(Speed = 0, Nothing, "\Spd=" & Speed & "\"), String)
            ' The pitch and speed tags are added only when their value is nonzero. The text
            ' becomes the first quoted field of a \Map tag whose second field is empty. Example:
            ' Pitch 120, Speed 0 and "Hi" give \Pit=120\\Map="Hi"=""\. Any exception from the
            ' character object is swallowed, so the balloon still shows without speech.
            pBalloon.moCharacterObj.Speak(lsPit & lsSpd & "\Map=""" & TxtToSpeak & """=""""\")
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Fills outline slots 1 to 3, which lie on the top edge between slot 0 at (22,17) and slot 4
    ''' at (22+iW,17). The base is on y=17 and the tip on y=0, measured from x=17+iArrowX. MSOffice
    ''' and MSWindowsXP make a right triangle 10 or 17 wide, with the vertical side on the left for
    ''' UpLeft and on the right for UpRight. Example: UpLeft, MSWindowsXP, iArrowX 15 gives (32,17),
    ''' (32,0), (49,17).
    ''' </summary>
    Private Sub CreateUpArrowRegion(ByRef regionPoints() As Point, ByVal ArrowPos As Balloon.ArrowPosition, ByVal iArrowX As Integer, ByVal iArrowY As Integer, ByVal iW As Integer, ByVal iH As Integer, ByVal ArrowStyle As Balloon.ArrowStyleConst)

        Select Case ArrowPos

            Case Balloon.ArrowPosition.UpLeft

                Select Case ArrowStyle

                    Case Balloon.ArrowStyleConst.MSAgent
                        regionPoints(1) = New Point(ARR_MGN + iArrowX - VERTEX_W, ARR_MGN)
                        regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
                        regionPoints(3) = New Point(ARR_MGN + iArrowX + VERTEX_W + 1, ARR_MGN)

                    Case Balloon.ArrowStyleConst.MSOffice
                        regionPoints(1) = New Point(ARR_MGN + iArrowX, ARR_MGN)
                        regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
                        regionPoints(3) = New Point(ARR_MGN + iArrowX + ARR_WIDE, ARR_MGN)

                    Case Balloon.ArrowStyleConst.MSWindowsXP
                        regionPoints(1) = New Point(ARR_MGN + iArrowX, ARR_MGN)
                        regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
                        regionPoints(3) = New Point(ARR_MGN + iArrowX + ARR_WIDE_XP, ARR_MGN)

                End Select

            Case Balloon.ArrowPosition.UpRight

                Select Case ArrowStyle

                    Case Balloon.ArrowStyleConst.MSAgent
                        regionPoints(1) = New Point(ARR_MGN + iArrowX - VERTEX_W, ARR_MGN)
                        regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
                        regionPoints(3) = New Point(ARR_MGN + iArrowX + VERTEX_W + 1, ARR_MGN)

                    Case Balloon.ArrowStyleConst.MSOffice
                        regionPoints(1) = New Point(ARR_MGN + iArrowX, ARR_MGN)
                        regionPoints(2) = New Point(ARR_MGN + iArrowX + ARR_WIDE, 0)
                        regionPoints(3) = New Point(ARR_MGN + iArrowX + ARR_WIDE, ARR_MGN)

                    Case Balloon.ArrowStyleConst.MSWindowsXP
                        regionPoints(1) = New Point(ARR_MGN + iArrowX - ARR_WIDE_XP, ARR_MGN)
                        regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
                        regionPoints(3) = New Point(ARR_MGN + iArrowX, ARR_MGN)

                End Select

            ' Any other position puts all three points on the top edge line, so the edge stays
            ' straight and the slot count stays fixed.
            Case Else
                regionPoints(1) = New Point(ARR_MGN + iW + 0, ARR_MGN)
                regionPoints(2) = New Point(ARR_MGN + iW + 0, ARR_MGN)
                regionPoints(3) = New Point(ARR_MGN + iW + 0, ARR_MGN)

        End Select

    End Sub

    ''' <summary>
    ''' Fills slots 25 to 27 on the bottom edge, which the outline walks from right to left between
    ''' slot 24 and slot 28. The base lies on y=27+iH and the tip 17 pixels lower, at 44+iH, in
    ''' column 17+iArrowX.
    ''' </summary>
    Private Sub CreateDownArrowRegion(ByRef regionPoints() As Point, ByVal ArrowPos As Balloon.ArrowPosition, ByVal iArrowX As Integer, ByVal iArrowY As Integer, ByVal iW As Integer, ByVal iH As Integer, ByVal ArrowStyle As Balloon.ArrowStyleConst)

        Select Case ArrowPos

            Case Balloon.ArrowPosition.DownLeft

                Select Case ArrowStyle

                    Case Balloon.ArrowStyleConst.MSAgent
                        regionPoints(25) = New Point(ARR_MGN + iArrowX + VERTEX_W + 1, 22 + iH + 5)
                        regionPoints(26) = New Point(ARR_MGN + iArrowX, 22 + iH + 5 + ARR_MGN)
                        regionPoints(27) = New Point(ARR_MGN + iArrowX - VERTEX_W, 22 + iH + 5)

                    Case Balloon.ArrowStyleConst.MSOffice
                        regionPoints(25) = New Point(ARR_MGN + iArrowX + ARR_WIDE, 22 + iH + 5)
                        regionPoints(26) = New Point(ARR_MGN + iArrowX, 22 + iH + 5 + ARR_MGN)
                        regionPoints(27) = New Point(ARR_MGN + iArrowX, 22 + iH + 5)

                    Case Balloon.ArrowStyleConst.MSWindowsXP
                        regionPoints(25) = New Point(ARR_MGN + iArrowX + ARR_WIDE_XP, 22 + iH + 5)
                        regionPoints(26) = New Point(ARR_MGN + iArrowX, 22 + iH + 5 + ARR_MGN)
                        regionPoints(27) = New Point(ARR_MGN + iArrowX, 22 + iH + 5)

                End Select

            Case Balloon.ArrowPosition.DownRight

                Select Case ArrowStyle

                    Case Balloon.ArrowStyleConst.MSAgent
                        regionPoints(25) = New Point(ARR_MGN + iArrowX + VERTEX_W + 1, 22 + iH + 5)
                        regionPoints(26) = New Point(ARR_MGN + iArrowX, 22 + iH + 5 + ARR_MGN)
                        regionPoints(27) = New Point(ARR_MGN + iArrowX - VERTEX_W, 22 + iH + 5)

                    Case Balloon.ArrowStyleConst.MSOffice
                        regionPoints(25) = New Point(ARR_MGN + iArrowX + ARR_WIDE, 22 + iH + 5)
                        regionPoints(26) = New Point(ARR_MGN + iArrowX + ARR_WIDE, 22 + iH + 5 + ARR_MGN)
                        regionPoints(27) = New Point(ARR_MGN + iArrowX, 22 + iH + 5)

                    Case Balloon.ArrowStyleConst.MSWindowsXP
                        regionPoints(25) = New Point(ARR_MGN + iArrowX, 22 + iH + 5)
                        regionPoints(26) = New Point(ARR_MGN + iArrowX, 22 + iH + 5 + ARR_MGN)
                        regionPoints(27) = New Point(ARR_MGN + iArrowX - ARR_WIDE_XP, 22 + iH + 5)

                End Select


            ' Collapses onto slot 28's point (22, 27+iH), leaving the bottom edge straight.
            Case Else
                regionPoints(25) = New Point(22, 22 + iH + 5)
                regionPoints(26) = New Point(22, 22 + iH + 5)
                regionPoints(27) = New Point(22, 22 + iH + 5)

        End Select

    End Sub

    ''' <summary>
    ''' Fills slots 37 to 39 on the left edge, which the outline walks upward from slot 36 at
    ''' (17,22+iH) to slot 40 at (17,22). The tip is at (0, 17+iArrowY). The MSAgent base spans from
    ''' 5 pixels below the tip row to 6 above it.
    ''' </summary>
    Private Sub CreateLeftArrowRegion(ByRef regionPoints() As Point, ByVal ArrowPos As Balloon.ArrowPosition, ByVal iArrowX As Integer, ByVal iArrowY As Integer, ByVal iW As Integer, ByVal iH As Integer, ByVal ArrowStyle As Balloon.ArrowStyleConst)

        If ArrowPos = Balloon.ArrowPosition.Left Then

            Select Case ArrowStyle

                Case Balloon.ArrowStyleConst.MSAgent
                    regionPoints(37) = New Point(ARR_MGN, ARR_MGN + iArrowY + VERTEX_W)
                    regionPoints(38) = New Point(0, ARR_MGN + iArrowY)
                    regionPoints(39) = New Point(ARR_MGN, ARR_MGN + iArrowY - VERTEX_W - 1)

                Case Balloon.ArrowStyleConst.MSOffice
                    regionPoints(37) = New Point(ARR_MGN, ARR_MGN + iArrowY + ARR_WIDE)
                    regionPoints(38) = New Point(0, ARR_MGN + iArrowY)
                    regionPoints(39) = New Point(ARR_MGN, ARR_MGN + iArrowY)

                Case Balloon.ArrowStyleConst.MSWindowsXP
                    regionPoints(37) = New Point(ARR_MGN, ARR_MGN + iArrowY + ARR_WIDE_XP)
                    regionPoints(38) = New Point(0, ARR_MGN + iArrowY)
                    regionPoints(39) = New Point(ARR_MGN, ARR_MGN + iArrowY)

            End Select

        Else
            ' Collapses onto slot 40's point (17,22), so the left edge stays straight.
            regionPoints(37) = New Point(ARR_MGN, 22)
            regionPoints(38) = New Point(ARR_MGN, 22)
            regionPoints(39) = New Point(ARR_MGN, 22)
        End If

    End Sub

    ''' <summary>
    ''' Fills slots 13 to 15 on the right edge, walked downward between slot 12 at (27+iW,22) and
    ''' slot 16 at (27+iW,22+iH). The tip is 17 pixels to the right, at (44+iW, 17+iArrowY).
    ''' </summary>
    Private Sub CreateRightArrowRegion(ByRef regionPoints() As Point, ByVal ArrowPos As Balloon.ArrowPosition, ByVal iArrowX As Integer, ByVal iArrowY As Integer, ByVal iW As Integer, ByVal iH As Integer, ByVal ArrowStyle As Balloon.ArrowStyleConst)

        If ArrowPos = Balloon.ArrowPosition.Right Then

            Select Case ArrowStyle

                Case Balloon.ArrowStyleConst.MSAgent
                    regionPoints(13) = New Point(22 + iW + 5, ARR_MGN + iArrowY - VERTEX_W - 1)
                    regionPoints(14) = New Point(22 + iW + 5 + ARR_MGN, ARR_MGN + iArrowY)
                    regionPoints(15) = New Point(22 + iW + 5, ARR_MGN + iArrowY + VERTEX_W)

                Case Balloon.ArrowStyleConst.MSOffice
                    regionPoints(13) = New Point(22 + iW + 5, ARR_MGN + iArrowY)
                    regionPoints(14) = New Point(22 + iW + 5 + ARR_MGN, ARR_MGN + iArrowY)
                    regionPoints(15) = New Point(22 + iW + 5, ARR_MGN + iArrowY + ARR_WIDE)

                Case Balloon.ArrowStyleConst.MSWindowsXP
                    regionPoints(13) = New Point(22 + iW + 5, ARR_MGN + iArrowY)
                    regionPoints(14) = New Point(22 + iW + 5 + ARR_MGN, ARR_MGN + iArrowY)
                    regionPoints(15) = New Point(22 + iW + 5, ARR_MGN + iArrowY + ARR_WIDE_XP)

            End Select

        Else
            ' Collapses onto slot 16's point, keeping the right edge straight.
            regionPoints(13) = New Point(22 + iW + 5, 22 + iH + 0)
            regionPoints(14) = New Point(22 + iW + 5, 22 + iH + 0)
            regionPoints(15) = New Point(22 + iW + 5, 22 + iH + 0)

        End If

    End Sub

    ''' <summary>
    ''' Builds a 49-point clockwise polygon: top edge, stepped top-right corner, right edge, stepped
    ''' bottom-right corner, bottom edge, the two left corners and the left edge. Each edge has
    ''' three slots filled by its arrow helper, and only the helper matching ArrowPos makes a real
    ''' triangle. The polygon becomes both mregionPath and the window Region.
    ''' </summary>
    Private Sub CreateFormRegion(ByVal iW As Integer, _
                                ByVal iH As Integer, _
                                ByVal ArrowPos As Balloon.ArrowPosition, _
                                ByVal iArrowX As Integer, _
                                ByVal iArrowY As Integer, _
                                ByVal ArrowStyle As Balloon.ArrowStyleConst)

        Dim ptPoints() As Point
        Dim bytePoints() As Byte
        Dim I As Integer

        ' The helpers write fixed slots up to 39 and the outline ends at 48, so the array size and
        ' slot numbers must stay in step with them.
        ReDim ptPoints(0 To 48), bytePoints(0 To 48)
        ' Widens the body by the 2 pixels InicializarBase subtracted extra, so a right arrow tip
        ' reaches the window's right edge.
        iW += 2
        ptPoints(0) = New Point(22, ARR_MGN)

        CreateUpArrowRegion(ptPoints, ArrowPos, iArrowX, iArrowY, iW, iH, ArrowStyle)

        ' Slots 4 to 12 step out 5 pixels in x and 5 in y in single-pixel stairs, giving a small
        ' rounded corner. The other three corners mirror this pattern.
        ptPoints(4) = New Point(22 + iW + 0, ARR_MGN)
        ptPoints(5) = New Point(22 + iW + 0, 18)
        ptPoints(6) = New Point(22 + iW + 2, 18)
        ptPoints(7) = New Point(22 + iW + 2, 19)
        ptPoints(8) = New Point(22 + iW + 3, 19)
        ptPoints(9) = New Point(22 + iW + 3, 20)
        ptPoints(10) = New Point(22 + iW + 4, 20)
        ptPoints(11) = New Point(22 + iW + 4, 22)
        ptPoints(12) = New Point(22 + iW + 5, 22)

        CreateRightArrowRegion(ptPoints, ArrowPos, iArrowX, iArrowY, iW, iH, ArrowStyle)

        ptPoints(16) = New Point(22 + iW + 5, 22 + iH + 0)
        ' ARR_MGN is used here only as the index 17.
        ptPoints(ARR_MGN) = New Point(22 + iW + 4, 22 + iH + 0)
        ptPoints(18) = New Point(22 + iW + 4, 22 + iH + 2)
        ptPoints(19) = New Point(22 + iW + 3, 22 + iH + 2)
        ptPoints(20) = New Point(22 + iW + 3, 22 + iH + 3)
        ptPoints(21) = New Point(22 + iW + 2, 22 + iH + 3)
        ptPoints(22) = New Point(22 + iW + 2, 22 + iH + 4)
        ptPoints(23) = New Point(22 + iW + 0, 22 + iH + 4)
        ptPoints(24) = New Point(22 + iW + 0, 22 + iH + 5)

        CreateDownArrowRegion(ptPoints, ArrowPos, iArrowX, iArrowY, iW, iH, ArrowStyle)

        ptPoints(28) = New Point(22, 22 + iH + 5)
        ptPoints(29) = New Point(22, 22 + iH + 4)
        ptPoints(30) = New Point(20, 22 + iH + 4)
        ptPoints(31) = New Point(20, 22 + iH + 3)
        ptPoints(32) = New Point(19, 22 + iH + 3)
        ptPoints(33) = New Point(19, 22 + iH + 2)
        ptPoints(34) = New Point(18, 22 + iH + 2)
        ptPoints(35) = New Point(18, 22 + iH + 0)
        ptPoints(36) = New Point(ARR_MGN, 22 + iH + 0)

        CreateLeftArrowRegion(ptPoints, ArrowPos, iArrowX, iArrowY, iW, iH, ArrowStyle)

        ptPoints(40) = New Point(ARR_MGN, 22)
        ptPoints(41) = New Point(18, 22)
        ptPoints(42) = New Point(18, 20)
        ptPoints(43) = New Point(19, 20)
        ptPoints(44) = New Point(19, 19)
        ptPoints(45) = New Point(20, 19)
        ptPoints(46) = New Point(20, 18)
        ptPoints(47) = New Point(22, 18)
        ptPoints(48) = New Point(22, ARR_MGN)

        ' Every point is a straight line segment. Slot 48 equals slot 0, so the outline closes on
        ' itself.
        For I = 0 To 48
            bytePoints(I) = Drawing2D.PathPointType.Line
        Next I
        mregionPath = New System.Drawing.Drawing2D.GraphicsPath(ptPoints, bytePoints)
        ' Pixels outside this region are neither painted nor part of the window, which gives the
        ' balloon its shape.
        Me.Region = New System.Drawing.Region(mregionPath)
        ptPoints = Nothing
        bytePoints = Nothing

    End Sub

    ''' <summary>
    ''' Strokes the current outline with the 2-pixel border pen, so it must run after
    ''' CreateFormRegion has set mregionPath.
    ''' </summary>
    Private Sub DrawBalloonBorder(ByVal e As PaintEventArgs)

        e.Graphics.DrawPath(mpenBorder, mregionPath)

    End Sub

    ''' <summary>
    ''' Design-time aid: builds an arrowless outline from the form's current size, makes it the
    ''' window region and strokes it in black.
    ''' </summary>
    Private Sub DrawBalloonGuidelines(ByVal e As PaintEventArgs)

        Dim I, iW, iH As Integer
        Dim mpath As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        Dim ptPoints(0 To 36) As Point
        Dim bytePoints(0 To 36) As Byte

        ' Derives body size directly from the form: a 300-pixel-wide form gives iW 255, so the
        ' right body edge lands at 282.
        iW = Me.Width - ARR_WIDE - 34 - 1
        iH = Me.Height - ARR_WIDE - 34 - 1

        ptPoints(0) = New Point(22, ARR_MGN)
        ptPoints(1) = New Point(22 + iW + 0, ARR_MGN)
        ptPoints(2) = New Point(22 + iW + 0, 18)
        ptPoints(3) = New Point(22 + iW + 2, 18)
        ptPoints(4) = New Point(22 + iW + 2, 19)
        ptPoints(5) = New Point(22 + iW + 3, 19)
        ptPoints(6) = New Point(22 + iW + 3, 20)
        ptPoints(7) = New Point(22 + iW + 4, 20)
        ptPoints(8) = New Point(22 + iW + 4, 22)
        ptPoints(9) = New Point(22 + iW + 5, 22)

        ptPoints(10) = New Point(22 + iW + 5, 22 + iH + 0)
        ptPoints(11) = New Point(22 + iW + 4, 22 + iH + 0)
        ptPoints(12) = New Point(22 + iW + 4, 22 + iH + 2)
        ptPoints(13) = New Point(22 + iW + 3, 22 + iH + 2)
        ptPoints(14) = New Point(22 + iW + 3, 22 + iH + 3)
        ptPoints(15) = New Point(22 + iW + 2, 22 + iH + 3)
        ptPoints(16) = New Point(22 + iW + 2, 22 + iH + 4)
        ptPoints(ARR_MGN) = New Point(22 + iW + 0, 22 + iH + 4)
        ptPoints(18) = New Point(22 + iW + 0, 22 + iH + 5)

        ptPoints(19) = New Point(22, 22 + iH + 5)
        ptPoints(20) = New Point(22, 22 + iH + 4)
        ptPoints(21) = New Point(20, 22 + iH + 4)
        ptPoints(22) = New Point(20, 22 + iH + 3)
        ptPoints(23) = New Point(19, 22 + iH + 3)
        ptPoints(24) = New Point(19, 22 + iH + 2)
        ptPoints(25) = New Point(18, 22 + iH + 2)
        ptPoints(26) = New Point(18, 22 + iH + 0)
        ptPoints(27) = New Point(ARR_MGN, 22 + iH + 0)

        ptPoints(28) = New Point(ARR_MGN, 22)
        ptPoints(29) = New Point(18, 22)
        ptPoints(30) = New Point(18, 20)
        ptPoints(31) = New Point(19, 20)
        ptPoints(32) = New Point(19, 19)
        ptPoints(33) = New Point(20, 19)
        ptPoints(34) = New Point(20, 18)
        ptPoints(35) = New Point(22, 18)
        ptPoints(36) = New Point(22, ARR_MGN)


        For I = 0 To 36
            bytePoints(I) = Drawing2D.PathPointType.Line
        Next I

        mpath = New System.Drawing.Drawing2D.GraphicsPath(ptPoints, bytePoints)
        ' This replaces the window region with the arrowless shape while in design mode.
        Me.Region = New System.Drawing.Region(mpath)
        ptPoints = Nothing
        bytePoints = Nothing
        e.Graphics.DrawPath(New System.Drawing.Pen(System.Drawing.Color.Black, 2), mpath)
        mpath.Dispose()

    End Sub

    ''' <summary>
    ''' The border pen is 2 pixels wide and solid. The focus pen is 1 pixel wide and dotted; it is
    ''' Friend so other code in the assembly can draw with it. Both use flat caps.
    ''' </summary>
    Private Sub SetPens(ByVal BorderColor As Color, ByVal FocusColor As Color)

        mpenBorder = New Pen(BorderColor)
        mpenBorder.EndCap = Drawing2D.LineCap.Flat
        mpenBorder.StartCap = Drawing2D.LineCap.Flat
        mpenBorder.Width = 2
        mPenFocus = New Pen(FocusColor)
        mPenFocus.EndCap = Drawing2D.LineCap.Flat
        mPenFocus.StartCap = Drawing2D.LineCap.Flat
        mPenFocus.DashStyle = Drawing2D.DashStyle.Dot
        mPenFocus.Width = 1

    End Sub

#End Region

#Region " Agent "

    ''' <summary>
    ''' Returns the character's left, top and width through ByRef parameters. Values come from the
    ''' live character object where possible and from the copies stored on pBalloon otherwise.
    ''' </summary>
    Private Sub GetCharacterData(ByRef iAgentLeft As Integer, ByRef iAgentTop As Integer, ByRef iAgentWidth As Integer)

        Dim ltype As Balloon.AgentObjectTypeConst

        ' A missing character object forces the None branch, so the stored values are used without
        ' touching the object.
        ltype = If(pBalloon.moCharacterObj Is Nothing, Balloon.AgentObjectTypeConst.None, pBalloon.AgentObjectType)

        Try
            Select Case ltype
                Case Balloon.AgentObjectTypeConst.IAgentCtlCharacterEx
                    iAgentLeft = pBalloon.moCharacterObj.Left
                    iAgentWidth = pBalloon.moCharacterObj.Width
                    iAgentTop = pBalloon.moCharacterObj.Top
                Case Balloon.AgentObjectTypeConst.IAgentCharacterEx
                    ' GetPosition fills left and top by reference. The width still comes from the
                    ' stored copy.
                    pBalloon.moCharacterObj.GetPosition(iAgentLeft, iAgentTop)
                    iAgentWidth = pBalloon.miCharWidth
                Case Balloon.AgentObjectTypeConst.None
                    iAgentLeft = pBalloon.miCharLeft
                    iAgentWidth = pBalloon.miCharWidth
                    iAgentTop = pBalloon.miCharTop
                ' An unlisted object type leaves all three outputs at whatever the caller passed
                ' in.
                Case Else
            End Select
        Catch
            ' Any failure while reading the live object falls back to the stored position and
            ' width.
            iAgentLeft = pBalloon.miCharLeft
            iAgentWidth = pBalloon.miCharWidth
            iAgentTop = pBalloon.miCharTop
        End Try

    End Sub

    ''' <summary>
    ''' Places the balloon relative to the character. When there is too little room above the
    ''' character, the balloon goes to its side with a Left or Right arrow; otherwise it goes above
    ''' with a down arrow centred on the character where the screen allows. It then rebuilds the
    ''' region and moves the window.
    ''' </summary>
    Public Sub MoveToAgent()

        Dim iW, iH As Integer
        Dim iO, iJ, iLft, iTop, iWdth, iScW, iScH, iIgnoreH, iDstX, iDstY, iArrowX As Integer

        iScW = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        iScH = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        iW = Me.Width
        iH = Me.Height
        iDstX = pBalloon.BalloonDistanceX
        iDstY = pBalloon.BalloonDistanceY

        '' Get Character's positon
        Me.GetCharacterData(iLft, iTop, iWdth)


        ''* set position
        Dim iNoLat As Integer
        ' Height needed above the character for the balloon plus the vertical distance. A
        ' character top below this value means the balloon fits above it.
        iNoLat = iH - ARR_WIDE_XP + iDstY

        '' AGENTE SOBRE EL TEXTO
        If iTop < iNoLat Then

            ' Beside the character. If aligning with its top would push the window past the screen
            ' bottom, the window is pinned so its 17-pixel bottom margin hangs off-screen, and the
            ' arrow moves near the body's bottom.
            If (iTop + iH) + iDstY > iScH Then
                '* abajo
                iJ = iScH - iH + ARR_WIDE_XP
                pBalloon.miArrowY = pBalloon.BalloonHeight - 20 - 5
            Else
                '* arriba
                iJ = iTop - ARR_WIDE_XP - iDstY
                ' Normal case: the window top is 17 pixels above the character top minus the
                ' distance, and the arrow sits 25 pixels into the body.
                pBalloon.miArrowY = 25
            End If

            '* ajusta que no sobrepase el extremo de arriba
            If (iTop - iDstY) < 0 Then
                ' Lets the 17-pixel top margin go off-screen so the body starts at the screen's
                ' top edge.
                iJ = -ARR_MGN
            End If

            '* a la derecha o izquierda de personaje
            If (iLft + iWdth + iW + iDstX - ARR_MGN) > iScW Then
                iO = iLft - iW - iDstX
                pBalloon.ArrowPos = Balloon.ArrowPosition.Right
            Else
                iO = iLft + iWdth + iDstX
                pBalloon.ArrowPos = Balloon.ArrowPosition.Left
            End If

            '' AGENTE BAJO EL TEXTO
        Else

            ' iArrowX is the character's centre column; the / yields a Double that is rounded back
            ' into the Integer. iIgnoreH is the arrow offset that puts the tip at half the window
            ' width.
            pBalloon.ArrowPos = Balloon.ArrowPosition.DownLeft

            '' coor X de la flecha la centra con el agente
            iArrowX = iLft + (iWdth / 2)

            '' centra el BLN con respecto a la: agente - flecha
            iIgnoreH = (iW / 2) - ARR_WIDE_XP

            '' set Top position
            iJ = iTop - iH - iDstY

            ' Too close to the left edge: the window is pinned with its left margin off-screen.
            ' Since iO is -17, miArrowX equals iArrowX. Example: a centre at x 40 gives 40, which
            ' is raised to the minimum of 60.
            If iArrowX < iIgnoreH Then

                '' evita que se salga por la izq
                iO = -ARR_MGN
                pBalloon.miArrowX = iArrowX - iO - ARR_WIDE_XP

                ''permanece centrado cusndo la resolución de pantalla lo permite
                If pBalloon.miArrowX < 60 Then
                    pBalloon.miArrowX = 60
                End If

            ElseIf ((iScW - iArrowX) < iIgnoreH) Then

                '* evita que se salga por la der
                iO = (iScW - iW) + ARR_WIDE_XP
                ' Too close to the right edge: the window's right margin hangs off-screen and the
                ' offset is capped at the window width minus 94. The arrow switches to DownRight.
                pBalloon.miArrowX = iArrowX - iO - ARR_WIDE_XP
                '* permanece centrado cusndo la resolución de pantalla lo permite
                If pBalloon.miArrowX > (iW - 34 - 60) Then
                    pBalloon.miArrowX = (iW - 34 - 60)
                End If
                pBalloon.ArrowPos = Balloon.ArrowPosition.DownRight

            Else

                '** centra X: referiendo globo al agente:  agente - flecha
                iO = iArrowX - iIgnoreH - ARR_WIDE_XP
                ' Centred: the tip sits at 17+iIgnoreH = iW/2 inside the window. Example: iW 300
                ' and centre 550 give iO = 550-133-17 = 400, so the tip lands at 400+150 = 550.
                pBalloon.miArrowX = iIgnoreH

            End If
        End If

        ' Only the arrow offset for the chosen side matters. The other one keeps its previous
        ' value on pBalloon and is ignored by the helpers.
        Call CreateFormRegion(miBalloonWidth, pBalloon.BalloonHeight, pBalloon.ArrowPos, pBalloon.miArrowX, pBalloon.miArrowY, pBalloon.ArrowStyle)

        Me.Refresh()
        ' The new shape is painted before the window moves to its new place.
        Me.Location = New Point(iO, iJ)

    End Sub

    ''' <summary>
    ''' Places the balloon so its arrow tip lands exactly on ArrowPoint. It starts from
    ''' pBalloon.NotiOrientation and switches to a mirrored orientation whenever the body would
    ''' leave the primary screen. The region is always built in the MSWindowsXP arrow style,
    ''' whatever pBalloon.ArrowStyle holds.
    ''' </summary>
    Private Sub MoveToPoint(ByVal ArrowPoint As Point)

        Dim iX, iY, iLft, iTop, iH, iW, iScW, iScH, iDstX, iDstY As Integer
        Dim lOrient As Balloon.NotiOrientationConst

        iScW = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        iScH = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        iW = Me.Width
        iH = Me.Height
        iDstX = pBalloon.BalloonDistanceX
        iDstY = pBalloon.BalloonDistanceY
        ' Despite their names, iLft and iTop hold the form's width and height minus 34, which both
        ' offsets and overflow checks are based on.
        iLft = Me.Width - 34
        iTop = Me.Height - 34

        lOrient = pBalloon.NotiOrientation

        ' Each orientation computes a location and arrow offset, then tests for screen overflow.
        ' If both sides overflow it moves to the diagonal opposite, if only the horizontal side
        ' overflows it mirrors horizontally, if it fits it exits, and otherwise it mirrors
        ' vertically.
        Do
            Select Case lOrient
                Case Balloon.NotiOrientationConst.DownLeft
                    pBalloon.ArrowPos = Balloon.ArrowPosition.UpRight
                    ' Trace for width W: iX = X - W + 32 and miArrowX = W - 49. The UpRight tip
                    ' sits at 17 + W - 49 = W - 32 inside the window, so on screen it lands at X.
                    iX = ArrowPoint.X - iLft + 15 - ARR_MGN
                    iY = ArrowPoint.Y
                    pBalloon.miArrowX = (ARR_MGN + iLft - ARR_MGN - 15)

                    Select Case True
                        Case ((iX + ARR_MGN < 0) And (ArrowPoint.Y + iTop + ARR_MGN > iScH))
                            lOrient = Balloon.NotiOrientationConst.UpRight
                        Case (iX + ARR_MGN < 0)
                            lOrient = Balloon.NotiOrientationConst.DownRight
                        Case (ArrowPoint.Y + iTop + ARR_MGN <= iScH)
                            Exit Do
                        Case Else
                            lOrient = Balloon.NotiOrientationConst.UpLeft
                    End Select

                Case Balloon.NotiOrientationConst.UpLeft
                    pBalloon.ArrowPos = Balloon.ArrowPosition.DownRight
                    iX = ArrowPoint.X - iLft + 15 - ARR_MGN
                    ' Puts the window bottom, where the down arrow's tip is, on ArrowPoint.Y.
                    iY = ArrowPoint.Y - ARR_MGN - (iH - ARR_MGN)
                    pBalloon.miArrowX = (ARR_MGN + iLft - ARR_MGN - 15)

                    Select Case True
                        Case (((iX + ARR_MGN) < 0) And ((ArrowPoint.Y - iTop - ARR_MGN) < 0))
                            lOrient = Balloon.NotiOrientationConst.DownRight
                        Case (iX + ARR_MGN < 0)
                            lOrient = Balloon.NotiOrientationConst.UpRight
                        Case (ArrowPoint.Y - iTop - ARR_MGN >= 0)
                            Exit Do
                        Case Else
                            lOrient = Balloon.NotiOrientationConst.DownLeft
                    End Select

                Case Balloon.NotiOrientationConst.DownRight
                    pBalloon.ArrowPos = Balloon.ArrowPosition.UpLeft
                    ' The UpLeft tip is at 17 + 15 = 32 inside the window, and iX is X - 32, so
                    ' the tip lands on ArrowPoint.X.
                    iX = ArrowPoint.X - ARR_MGN - 15
                    iY = ArrowPoint.Y
                    pBalloon.miArrowX = (15)

                    Select Case True
                        Case (((iX + ARR_MGN + iLft) > iScW) And (ArrowPoint.Y + iTop + ARR_MGN) > iScH)
                            lOrient = Balloon.NotiOrientationConst.UpRight
                        Case ((iX + ARR_MGN + iLft) > iScW)
                            lOrient = Balloon.NotiOrientationConst.DownLeft
                        Case (ArrowPoint.Y + iTop + ARR_MGN <= iScH)
                            Exit Do
                        Case Else
                            lOrient = Balloon.NotiOrientationConst.UpRight
                    End Select

                Case Balloon.NotiOrientationConst.UpRight
                    pBalloon.ArrowPos = Balloon.ArrowPosition.DownLeft
                    iX = ArrowPoint.X - ARR_MGN - 15
                    iY = ArrowPoint.Y - ARR_MGN - (iH - ARR_MGN)
                    pBalloon.miArrowX = (15)

                    Select Case True
                        Case (((iX + ARR_MGN + iLft) > iScW) And (ArrowPoint.Y - iTop - ARR_MGN < 0))
                            lOrient = Balloon.NotiOrientationConst.DownLeft
                        Case ((iX + ARR_MGN + iLft) > iScW)
                            lOrient = Balloon.NotiOrientationConst.UpLeft
                        Case (ArrowPoint.Y - iTop - ARR_MGN >= 0)
                            Exit Do
                        Case Else
                            lOrient = Balloon.NotiOrientationConst.DownRight
                    End Select

                Case Balloon.NotiOrientationConst.LeftUp
                    pBalloon.ArrowPos = Balloon.ArrowPosition.Right
                    ' A Right arrow tip is on the window's right edge, so the window's left is
                    ' ArrowPoint.X minus the width.
                    iX = ArrowPoint.X - iW
                    ' The right arrow tip sits 17 + miArrowY from the top. This shift together
                    ' with miArrowY = iTop - 32 lands the tip on ArrowPoint.Y.
                    iY = ArrowPoint.Y - iTop + 15
                    pBalloon.miArrowY = (iTop - ARR_MGN - 15)

                    Select Case True
                        Case ((iX + ARR_MGN < 0) And (iY + ARR_MGN < 0))
                            lOrient = Balloon.NotiOrientationConst.RightDown
                        Case (iX + ARR_MGN < 0)
                            lOrient = Balloon.NotiOrientationConst.RightUp
                        Case (iY + ARR_MGN >= 0)
                            Exit Do
                        Case Else
                            lOrient = Balloon.NotiOrientationConst.LeftDown
                    End Select

                Case Balloon.NotiOrientationConst.LeftDown
                    pBalloon.ArrowPos = Balloon.ArrowPosition.Right
                    iX = ArrowPoint.X - iW
                    ' With miArrowY 15 the side arrow tip is 32 pixels below the window top,
                    ' matching this 32-pixel shift.
                    iY = ArrowPoint.Y - ARR_MGN - 15
                    pBalloon.miArrowY = (15)

                    Select Case True
                        Case ((iX + ARR_MGN < 0) And ((iY + iTop + ARR_MGN) > iScH))
                            lOrient = Balloon.NotiOrientationConst.RightUp
                        Case (iX + ARR_MGN < 0)
                            lOrient = Balloon.NotiOrientationConst.RightDown
                        Case ((iY + iTop + ARR_MGN) <= iScH)
                            Exit Do
                        Case Else
                            lOrient = Balloon.NotiOrientationConst.LeftUp
                    End Select

                Case Balloon.NotiOrientationConst.RightUp
                    pBalloon.ArrowPos = Balloon.ArrowPosition.Left
                    ' A Left arrow tip is on the window's left edge, so the window starts at
                    ' ArrowPoint.X.
                    iX = ArrowPoint.X
                    iY = ArrowPoint.Y - iTop + 15
                    pBalloon.miArrowY = (iTop - ARR_MGN - 15)

                    Select Case True
                        Case (((iX + iLft + ARR_MGN) > iScW) And (iY + ARR_MGN < 0))
                            lOrient = Balloon.NotiOrientationConst.LeftDown
                        Case ((ArrowPoint.X + iLft + ARR_MGN) > iScW)
                            lOrient = Balloon.NotiOrientationConst.LeftUp
                        Case (iY + ARR_MGN >= 0)
                            Exit Do
                        Case Else
                            lOrient = Balloon.NotiOrientationConst.RightDown
                    End Select

                Case Balloon.NotiOrientationConst.RightDown
                    pBalloon.ArrowPos = Balloon.ArrowPosition.Left
                    iX = ArrowPoint.X
                    iY = ArrowPoint.Y - ARR_MGN - 15
                    pBalloon.miArrowY = (15)

                    Select Case True
                        Case (((iX + iLft + ARR_MGN) > iScW) And ((iY + iTop + ARR_MGN) > iScH))
                            lOrient = Balloon.NotiOrientationConst.LeftUp
                        Case ((iX + iLft + ARR_MGN) > iScW)
                            lOrient = Balloon.NotiOrientationConst.LeftDown
                        Case ((iY + iTop + ARR_MGN) <= iScH)
                            Exit Do
                        Case Else
                            lOrient = Balloon.NotiOrientationConst.RightUp
                    End Select

                ' An unknown orientation leaves iX and iY at 0, and ArrowPos keeps its previous
                ' value.
                Case Else
                    Exit Do

            End Select
        Loop

        Me.CreateFormRegion(miBalloonWidth, pBalloon.BalloonHeight, pBalloon.ArrowPos, pBalloon.miArrowX, pBalloon.miArrowY, Balloon.ArrowStyleConst.MSWindowsXP)
        Me.Refresh()
        ' The region is rebuilt and painted before the window moves.
        Me.Location = New Point(iX, iY)

    End Sub

#End Region

#Region " Tamaño "

    ''' <summary>
    ''' Estimates the pixel height of sText wrapped to iMaxWidth, measured with an auto-sized Label
    ''' in fontFont. The result is the font height times the sum of wrapped lines and carriage
    ''' returns. sText must not be Nothing, since it is split directly.
    ''' </summary>
    Private Function GetWordWrapHeight(ByVal sText As String, ByVal iMaxWidth As Integer, ByVal fontFont As Font) As Integer

        Dim lbl As New Label
        Dim lwid As Integer
        Dim luH, luV, luH_ As Integer
        Dim lftTmpWord As String
        Dim sSep As String
        Dim sTmp As String = Nothing
        Dim sTmp_ As String = Nothing
        Dim achar As Char

        lwid = 1
        lbl.AutoSize = True
        lbl.Font = fontFont
        lbl.Text = Nothing

        ' First pass: each word wider than iMaxWidth is cut into space-separated chunks.
        ' Characters are added to a chunk until the label grows too wide, and the character that
        ' overflowed starts the next chunk.
        For Each lftTmpWord In sText.Split(CChar(" "))
            lbl.Text = lftTmpWord
            If lbl.PreferredWidth > iMaxWidth Then

                lbl.Text = Nothing
                sTmp_ = Nothing

                For luH_ = 1 To lftTmpWord.Length
                    achar = CType(Mid(lftTmpWord, luH_, 1), Char)
                    lbl.Text += achar
                    If lbl.PreferredWidth > iMaxWidth Then

                        sTmp += sTmp_ & " "
                        sTmp_ = CStr(achar)
                        lbl.Text = CStr(achar)
                    Else
                        sTmp_ += achar
                    End If
                Next luH_
                sTmp += sTmp_ & " "
            Else
                sTmp += lftTmpWord & " "

            End If

        Next
        ''
        '' count LineBreaks
        sText = RTrim(sTmp)

        ' Counts carriage returns: InStr returns 0 when nothing more is found, which ends the
        ' loop.
        Do
            luV = InStr(luV + 1, sText, vbCr)
            If luV Then
                luH += 1
            End If
        Loop Until luV = 0

        ''
        lbl.Text = Nothing
        ' Second pass: words are added to the label one by one, separated by a space unless it is
        ' empty. When it grows wider than iMaxWidth, the word starts a new line and the line count
        ' rises from its start value of 1.
        For Each lftTmpWord In sText.Split(CChar(" "))

            sSep = CType(IIf(lbl.PreferredWidth = 0, Nothing, " "), String)

            lbl.Text += sSep & lftTmpWord

            If lbl.Width > iMaxWidth Then
                lbl.Text = lftTmpWord
                lwid += 1
            End If
        Next
        lbl = Nothing
        ' Example: three wrapped lines and one carriage return with a 13-pixel font give 13 * (3 +
        ' 1) = 52.
        Return (fontFont.Height * (lwid + luH))

    End Function

#End Region

#Region " Generales "

    ''' <summary>
    ''' Prepares Me.BackgroundImage from pBalloon's image according to the copied background style.
    ''' Nothing is done when no image is set.
    ''' </summary>
    Private Sub SetBackGroundImage()

        Dim iareaY, jareaX, caY, caX As Integer
        Dim bmp As Bitmap
        Dim grp As Graphics
        Dim iW, iH As Integer
        Dim bmp2 As Bitmap
        Dim grp2 As Graphics

        If pBalloon.BackgroundImage Is Nothing Then Exit Sub

        Select Case miBGroundStyle

            Case Balloon.BackGroundStyleConst.UpLeftCorner
                Me.BackgroundImage = pBalloon.BackgroundImage

            Case Balloon.BackGroundStyleConst.Stretch
                ' Scales the image to the form's current size, so the form must already have its
                ' final size.
                Me.BackgroundImage = New Bitmap(pBalloon.BackgroundImage, Me.Width, Me.Height)

            Case Balloon.BackGroundStyleConst.IconSectorCorner

                ' A small icon size skips the top 16 rows of the source image; any other size
                ' keeps all rows. Example: a 100x64 image with a small icon gives a 100x48 copy of
                ' rows 16 to 63.
                caY = CInt(IIf(pBalloon.IconSize = Balloon.IconSizeConst.Small_16x16px, 16, 0))

                iareaY = pBalloon.BackgroundImage.Width
                jareaX = pBalloon.BackgroundImage.Height - caY

                bmp2 = New Bitmap(iareaY, jareaX)
                '' BitMap Original (bmp) con la imagen orgiinal
                grp2 = Graphics.FromImage(bmp2)

                ' Drawn through pBalloon's image attributes, so any colour adjustment they hold
                ' applies to the copy.
                grp2.DrawImage(pBalloon.BackgroundImage, New Rectangle(0, 0, iareaY, jareaX), 0, caY, iareaY, jareaX, GraphicsUnit.Pixel, pBalloon.mimageAttr)

                ' A copy is taken because bmp2 is disposed right after.
                Me.BackgroundImage = New Bitmap(bmp2)
                '' BackgroundImage( bmp2) se convierte hasta aqui

                grp2.Dispose()
                bmp2.Dispose()

            Case Balloon.BackGroundStyleConst.Tile

                bmp = New Bitmap(Me.Width, Me.Height)
                grp = Graphics.FromImage(bmp)

                iW = pBalloon.BackgroundImage.Width
                iH = pBalloon.BackgroundImage.Height

                ' Tiles the image from the top-left in rows, resetting the column at the end of
                ' each row. Tiles crossing the right or bottom edge are cut off by the form-sized
                ' bitmap.
                Do While caY < Me.Height
                    Do While caX < Me.Width

                        grp.DrawImage(pBalloon.BackgroundImage, New Rectangle(caX, caY, iW, iH), 0, 0, iW, iH, GraphicsUnit.Pixel, pBalloon.mimageAttr)
                        caX += iW

                    Loop
                    caX = 0
                    caY += iH
                Loop

                Me.BackgroundImage = New Bitmap(bmp)
                grp.Dispose()
                bmp.Dispose()

        End Select

    End Sub

    ''' <summary>
    ''' Only FadeInOut has a closing animation.
    ''' </summary>
    Private Sub MakeCloseEffect()

        Select Case miShowEffect
            Case Balloon.ShowEffectsConst.FadeInOut
                Call EffectFadeOut()
        End Select

    End Sub

    ''' <summary>
    ''' UpLeftCorner and IconSectorCorner draw the image once at its own size over BackColor. Stretch and Tile
    ''' images are already form-sized and go through base painting.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)

        ' Without an image the background is just cleared to BackColor.
        If Not Me.BackgroundImage Is Nothing Then
            If miBGroundStyle = Balloon.BackGroundStyleConst.UpLeftCorner Or miBGroundStyle = Balloon.BackGroundStyleConst.IconSectorCorner Then
                pevent.Graphics.Clear(Me.BackColor)
                pevent.Graphics.DrawImage(Me.BackgroundImage, 0, 0, Me.BackgroundImage.Width, Me.BackgroundImage.Height)
            Else
                MyBase.OnPaintBackground(pevent)
            End If
        Else
            pevent.Graphics.Clear(Me.BackColor)
        End If

    End Sub

#End Region

#Region " Efectos "

    ''' <summary>
    ''' Raises opacity from 0 toward the balloon's opacity in 0.1 steps, repainting and sleeping 1
    ''' ms per step on the calling thread.
    ''' </summary>
    Private Sub EffectFadeIn()

        Dim ii As Single

        Me.Opacity = 0
        Me.Visible = True
        ' Single steps of 0.1 may not land exactly on the balloon's opacity, so the loop can end
        ' below it. The lines after the loop set it.
        For ii = 0 To pBalloon.Opacity Step 0.1
            Me.Opacity = ii
            Me.Refresh()
            System.Threading.Thread.Sleep(1)
        Next

        Me.Opacity = pBalloon.Opacity
        Me.Refresh()

    End Sub

    Private Sub EffectFadeOut()

        Dim ii As Single

        ' Goes from fully opaque to transparent in 0.1 steps, repainting at each one. The form is
        ' not made opaque again afterwards.
        For ii = 1 To 0 Step -0.1
            Me.Opacity = ii
            Me.Refresh()
            System.Threading.Thread.Sleep(1)
        Next

    End Sub

    ''' <summary>
    ''' Shows the window without activating it at opacity 0, then makes it visible at the balloon's
    ''' opacity. After that it blinks off and on twice; the loop runs for 0 and 1. That makes five
    ''' 100 ms sleeps, blocking for about half a second.
    ''' </summary>
    Private Sub EffectFlashing()

        Dim liSpd As Integer
        Dim sng As Single

        liSpd = 100

        Me.Opacity = 0
        ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
        Me.Refresh()
        Me.Visible = False
        Me.Opacity = pBalloon.Opacity
        Me.Visible = True
        Me.Refresh()
        System.Threading.Thread.Sleep(liSpd)

        For sng = 0 To 1
            Me.Opacity = 0
            Me.Refresh()
            System.Threading.Thread.Sleep(liSpd)

            Me.Opacity = pBalloon.Opacity
            Me.Refresh()
            System.Threading.Thread.Sleep(liSpd)
        Next

    End Sub

#End Region

#Region " Efectos sin Transparencia"

    ''' <summary>
    ''' Same fade-in as EffectFadeIn without the Visible toggle.
    ''' </summary>
    Private Sub EffectFadeIn_SW()

        Dim ii As Single

        Me.Opacity = 0
        For ii = 0 To pBalloon.Opacity Step 0.1
            Me.Opacity = ii
            Me.Refresh()
            System.Threading.Thread.Sleep(1)
        Next

        Me.Opacity = pBalloon.Opacity
        Me.Refresh()

    End Sub

    Private Sub EffectFadeOut_SW()

        Dim ii As Single

        For ii = 1 To 0 Step -0.1
            Me.Opacity = ii
            Me.Refresh()
            System.Threading.Thread.Sleep(1)
        Next

    End Sub

    ''' <summary>
    ''' Same as EffectFlashing but without the hide and show around the first paint.
    ''' </summary>
    Private Sub EffectFlashing_SW()

        Dim liSpd As Integer
        Dim sng As Single

        liSpd = 100

        Me.Opacity = 0
        ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
        Me.Refresh()
        Me.Opacity = pBalloon.Opacity
        Me.Refresh()
        System.Threading.Thread.Sleep(liSpd)

        For sng = 0 To 1
            Me.Opacity = 0
            Me.Refresh()
            System.Threading.Thread.Sleep(liSpd)

            Me.Opacity = pBalloon.Opacity
            Me.Refresh()
            System.Threading.Thread.Sleep(liSpd)
        Next

    End Sub

    ''' <summary>
    ''' FadeIn and FadeInOut both fade in on open; FadeInOut only differs on close.
    ''' </summary>
    Private Sub MakeOpenEffect_SW()

        Select Case miShowEffect
            Case Balloon.ShowEffectsConst.FadeIn, Balloon.ShowEffectsConst.FadeInOut
                EffectFadeIn_SW()
            Case Balloon.ShowEffectsConst.Flashing
                EffectFlashing_SW()
            Case Else
        End Select

    End Sub

    Private Sub MakeCloseEffect_SW()

        Select Case miShowEffect
            Case Balloon.ShowEffectsConst.FadeInOut
                EffectFadeOut_SW()

            Case Else
        End Select

    End Sub

#End Region

#Region " Eventos "

    ''' <summary>
    ''' In design mode the arrowless guidelines are drawn and replace the region as well. At run
    ''' time only the border is stroked.
    ''' </summary>
    Private Sub frmBalloonIt_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If Me.DesignMode Then
            Me.DrawBalloonBorder(e)
            Me.DrawBalloonGuidelines(e)
        Else
            Me.DrawBalloonBorder(e)
        End If

    End Sub

    ' mouse mueve la burbuja
    Private Sub frmBalloonIt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        ' Dragging happens only when pBalloon allows user moves and the left button is held.
        If pBalloon.UserMove Then

            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim p As Point = MousePosition
                ' Adding the negative press offset keeps the grabbed pixel under the cursor.
                ' Example: pressed at client (40,30), cursor at screen (500,400) moves the window
                ' to (460,370).
                p.Offset(mMouseOffset.X, mMouseOffset.Y)
                Me.Location = p
            End If
        End If

    End Sub

    ' boton mouse abajo
    Private Sub frmBalloonIt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Recorded for any button; MouseMove uses it only while the left button is down.
        mMouseOffset = New Point(-e.X, -e.Y)
    End Sub

    ' formulario Cargado ()
    Private Sub frmBalloonIt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load runs during Show or ShowDialog, so the effect plays as the window opens. Any error
        ' during it is ignored and the window opens normally.
        If gbLayeredWin Then
            Try

                Select Case miShowEffect
                    Case Balloon.ShowEffectsConst.FadeIn, Balloon.ShowEffectsConst.FadeInOut
                        Me.Visible = False
                        EffectFadeIn()
                    Case Balloon.ShowEffectsConst.Flashing
                        EffectFlashing()
                End Select
            Catch
            End Try
        End If

    End Sub

    ' formulario Cerrado ()
    Private Sub frmBalloonIt_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        ' The fade-out runs after the window has closed and only with layered windows.
        If gbLayeredWin Then
            Select Case miShowEffect
                Case Balloon.ShowEffectsConst.FadeInOut
                    Call EffectFadeOut()
            End Select
        End If
        Try
            ' The character's animation is stopped only when a character exists and StopAniOnClose
            ' is set. Errors from Stop are swallowed.
            If (Not pBalloon.moCharacterObj Is Nothing) And pBalloon.StopAniOnClose Then pBalloon.moCharacterObj.Stop()
        Catch
        End Try

    End Sub

    ' formulario Cerrando ()
    Private Sub frmBalloonIt_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Runs before Closed, so the balloon is marked as not visible before any fade-out plays.
        pBalloon.miVisibleBalloon = Balloon.VisibleBalloonConst.NoneVisible
    End Sub

    Private Sub frmBalloonIt_Resize(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Repaints only in design mode so the guidelines follow the new size.
        If Me.DesignMode Then Me.Invalidate()

    End Sub

#End Region

End Class
