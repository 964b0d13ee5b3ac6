Option Explicit On

Imports System.Drawing.Drawing2D

Friend Class frmBlnBase

' * Global control variables and objects
Public pBalloon As Balloon
Public piIcon As Balloon.MessageBalloonIcon

' * Form variables
Friend miBalloonWidth As Integer
Private miShowEffect As Integer           ' 1-FadeIN, 2-FadeInOut, 3-Flashing
Private miBGroundStyle As Integer
Private mMouseOffset As Point             ' Used to save the mouse positon for user move
Private mregionPath As New GraphicsPath(FillMode.Winding)
' * Pens
Private mpenBorder As New Pen(Color.Black)
Friend mPenFocus As New Pen(Color.Black)
' * Icon
Friend mIcon As structIcon
' * Separator line
Private miSepLinePosY As Integer
Friend mbSepLine As Boolean

' * Other form elements
Friend miCurrentY As Integer          ' Actual Y position of a new form element (Label, ProgressBar or CommandButtons)
Friend marrCtlFocus() As structCtlFocus   ' Contain the controls pressent in the Balloon
' * Commnad Buttons and control focus KeyCode access constants
Friend Const ARR_MGN As Integer = 17   ' MSAgent balloon arrows margin
Friend Const ARR_WIDE As Integer = 10  ' MSOffice arrow width
Friend Const ARR_WIDE_XP As Integer = 17 ' MSWindowsXP arrow width
''' <summary>
''' The MSAgent arrow base runs VERTEX_W px left of the tip and VERTEX_W + 1 px right of it, so the
''' base is 11 px wide.
''' </summary>
Friend Const VERTEX_W As Integer = 5  ' 5 pixels from verte end in MSAgen ballons
Friend Const SEP As Integer = 6                   ' Separation between form elements (CommandButtons, message text...)
Friend Const CANT_BUT_STATES As Integer = 4       ' Elements of first column of a command button


Friend Enum IconType
  System
  CustomSystem
  Custom
End Enum

Friend Structure structIcon
  Public SysIcon As Icon        ' Handle to the System Icon structure
  Public DestRect As Rectangle  ' Form drawing rectangle
  Public SrcRect As Rectangle   ' Custom Sylstem icon
  Public HasIcon As Boolean
  Public Size As Size           ' To store the Icon dimensions
  Public Type As IconType
  Public SourceX As Integer
  Public SourceY As Integer
End Structure

Friend Structure structCtlFocus
  ' Tset this collection to call a user defined funtion when a
  ' keycode is pressed
  Public KeyCodeAccess As Integer
  Public Type As Balloon.ControlType
  Public Index As Integer
  Public TabIndex As Integer
End Structure

Friend Structure structLabelPos
  Public X As Integer
  Public Y As Integer
End Structure


Public Sub New()
  MyBase.New()

  InitializeComponent()

  ' Together with OnPaintBackground and the Paint handler, these styles draw the whole form in one
  ' buffered pass.
  Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
End Sub

''' <summary>
''' pBalloon and piIcon must be set before this runs, because every setting is read from them.
''' </summary>
Friend Sub InicializarBase()
  ' Reset globals
  BackColor = pBalloon.BackColor
  ' Solo en W98 el control de opacidad funciona???
  ' En All Win. si, solo que bloqea el thread en EffectFlasing???
  Opacity = pBalloon.Opacity
  SetPens(pBalloon.BorderColor, pBalloon.FocusFrameColor)
  SetIcon(piIcon)

  miBalloonWidth = pBalloon.BalloonWidth
  miShowEffect = pBalloon.ShowEffect
  miBGroundStyle = pBalloon.BackGroundStyle

  ' Set balloon at TOPMOST
  SetWindowPos(Me.Handle.ToInt32, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE _
                      Or SWP_NOSIZE Or SWP_NOACTIVATE)
End Sub

''' <summary>
''' The per-icon sound setting decides what plays. None stays silent, Custom plays CustomSoundFile,
''' and any other setting plays the system sound alias chosen by the icon.
''' </summary>
Friend Sub PlayIconSound(ByVal IcoNumber As Balloon.MessageBalloonIcon)
  Dim uSnd As Balloon.IconSoundsConst
  Dim sSndFile As String

  ' Play Icon Sound
  Select Case IcoNumber
    ' No icon
    Case Balloon.MessageBalloonIcon.None
      uSnd = pBalloon.IconNoneSound
      sSndFile = SND_SDEFAULT
      ' Error Message
    Case Balloon.MessageBalloonIcon.IcoError
      uSnd = pBalloon.IconStopSound
      sSndFile = SND_SHAND
      ' Query
    Case Balloon.MessageBalloonIcon.IcoQuestion
      uSnd = pBalloon.IconQuestionSound
      sSndFile = SND_SQUESTION
      ' Warning
    Case Balloon.MessageBalloonIcon.IcoWarning
      uSnd = pBalloon.IconExclamationSound
      sSndFile = SND_SEXCLAMATION
      ' Info
    Case Balloon.MessageBalloonIcon.IcoAsterisk
      uSnd = pBalloon.IconInformationSound
      sSndFile = SND_SASTERISK
      ' Custom
    Case Balloon.MessageBalloonIcon.IcoCustom
      uSnd = pBalloon.IconCustomSound
  End Select

  Select Case uSnd
      ' No icon
    Case Balloon.IconSoundsConst.None
      Exit Sub
      ' Custom
    Case Balloon.IconSoundsConst.Custom
      sSndFile = pBalloon.CustomSoundFile
  End Select

  ' Failures from PlaySound are ignored, so a missing sound never stops the balloon.
  Try
    ' Play the sound defined by Pallete or by Icon
    PlaySound(sSndFile, 0, SND_ASYNC)
  Catch
  End Try
End Sub  'PlayIconSound


' Say the TXT with Microsoft Speech Ex
Friend Sub SpeakText(ByVal BlnText As String, ByVal TxtToSpeak As String, Optional ByVal Pitch As Integer = 0, _
                                Optional ByVal Speed As Integer = 0, Optional ByVal WithRequest As Boolean = False)
  ' For a String, "= Nothing" is also true for "", so empty text speaks nothing and TextToSpeak is
  ' not reset.
  If TxtToSpeak = Nothing Then Exit Sub

  ' "\Txt\" is the placeholder meaning "speak the balloon text". TextToSpeak is reset to it after
  ' speaking.
  If TxtToSpeak = "\Txt\" Then
    TxtToSpeak = BlnText
  End If

  Try
    ' Antes de hablar el texto, asigno las variables Pit y Spd con el valor correspondiente
    Dim TxtPitch As String = IIf(Pitch = Nothing, Nothing, "\Pit=" & Pitch & "\")
    Dim TxtSpeed As String = IIf(Speed = Nothing, Nothing, "\Spd=" & Speed & "\")

    ' The doubled quotes produce \Map="text"=""\, with the text in the first quoted part and an
    ' empty second part.
    TxtToSpeak = TxtPitch & TxtSpeed & "\Map=""" & TxtToSpeak & """=""""\"

    ' If Speak throws, the Catch below ignores it and TextToSpeak keeps its value. With
    ' WithRequest, the returned request object is kept in moRequestSpeak.
    If WithRequest Then
      pBalloon.moRequestSpeak = pBalloon.moCharacterObj.Speak(TxtToSpeak)
    Else
      pBalloon.moCharacterObj.Speak(TxtToSpeak)
    End If

    ' Reset to default the property
    pBalloon.TextToSpeak = "\Txt\"
  Catch
  End Try
End Sub

''' <summary>
''' Fills points 1-3 on the top edge (y = ARR_MGN), with the tip at x = ARR_MGN + iArrowX, y = 0.
''' </summary>
Private Sub CreateUpArrowRegion(ByRef regionPoints() As Point, ByVal ArrowPos As Balloon.ArrowPosition, _
              ByVal iArrowX As Integer, ByVal iArrowY As Integer, _
              ByVal iW As Integer, ByVal iH As Integer, _
              ByVal ArrowStyle As Balloon.ArrowStyleConst)

  ' 1 to 3 = Upper AGEN arrow
  '  1 = Base left
  '  2 = Base right
  '  3 = Upper vertex
  Select Case ArrowPos
    Case Balloon.ArrowPosition.UpLeft
      ' * M$-Agent ballons
      ' The upper vertex must be 5 points from the margen.
      ' The arrow base must be 5 pixels wide (not necessary)
      Select Case ArrowStyle
        Case Balloon.ArrowStyleConst.MSAgent
          regionPoints(1) = New Point(ARR_MGN + iArrowX - VERTEX_W, ARR_MGN)
          regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
          regionPoints(3) = New Point(ARR_MGN + iArrowX + VERTEX_W + 1, ARR_MGN)
          ' * M$-Office M2000 ballons
        Case Balloon.ArrowStyleConst.MSOffice
          regionPoints(1) = New Point(ARR_MGN + iArrowX, ARR_MGN)
          regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
          regionPoints(3) = New Point(ARR_MGN + iArrowX + ARR_WIDE, ARR_MGN)
          ' * M$-WhindowsXP ballons
        Case Balloon.ArrowStyleConst.MSWindowsXP
          regionPoints(1) = New Point(ARR_MGN + iArrowX, ARR_MGN)
          regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
          regionPoints(3) = New Point(ARR_MGN + iArrowX + ARR_WIDE_XP, ARR_MGN)
      End Select

    Case Balloon.ArrowPosition.UpRight
      Select Case ArrowStyle
        ' * M$-Agent ballons
        Case Balloon.ArrowStyleConst.MSAgent
          regionPoints(1) = New Point(ARR_MGN + iArrowX - VERTEX_W, ARR_MGN)
          regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
          regionPoints(3) = New Point(ARR_MGN + iArrowX + VERTEX_W + 1, ARR_MGN)
          ' * M$-Office M2000 ballons
        Case Balloon.ArrowStyleConst.MSOffice
          regionPoints(1) = New Point(ARR_MGN + iArrowX, ARR_MGN)
          regionPoints(2) = New Point(ARR_MGN + iArrowX + ARR_WIDE, 0)
          regionPoints(3) = New Point(ARR_MGN + iArrowX + ARR_WIDE, ARR_MGN)
          ' * M$-WhindowsXP ballons
        Case Balloon.ArrowStyleConst.MSWindowsXP
          regionPoints(1) = New Point(ARR_MGN + iArrowX - ARR_WIDE_XP, ARR_MGN)
          regionPoints(2) = New Point(ARR_MGN + iArrowX, 0)
          regionPoints(3) = New Point(ARR_MGN + iArrowX, ARR_MGN)
      End Select

    ' All three points collapse onto one spot on the top edge, between point 0 and point 4, so the
    ' edge stays straight with no spike.
    Case Else
      ' No arrow region
      regionPoints(1) = New Point(ARR_MGN + iW + 0, ARR_MGN)
      regionPoints(2) = New Point(ARR_MGN + iW + 0, ARR_MGN)
      regionPoints(3) = New Point(ARR_MGN + iW + 0, ARR_MGN)

  End Select
End Sub


''' <summary>
''' Fills points 25-27, which run right to left along the bottom edge. Without a bottom arrow they
''' coincide with point 28.
''' </summary>
Private Sub CreateDownArrowRegion(ByRef regionPoints() As Point, ByVal ArrowPos As Balloon.ArrowPosition, _
              ByVal iArrowX As Integer, ByVal iArrowY As Integer, _
              ByVal iW As Integer, ByVal iH As Integer, _
              ByVal ArrowStyle As Balloon.ArrowStyleConst)
  ' 25 to 27 = Lower AGEN arrow
  '  25 = Base right
  '  26 = Lower vertex
  '  27 = Base left

  Select Case ArrowPos
    Case Balloon.ArrowPosition.DownLeft
      ' * M$-Agent ballons
      Select Case ArrowStyle
        Case Balloon.ArrowStyleConst.MSAgent
          regionPoints(25) = New Point(ARR_MGN + iArrowX + VERTEX_W + 1, (22 + iH + 5))
          regionPoints(26) = New Point(ARR_MGN + iArrowX, (22 + iH + 5 + ARR_MGN))
          regionPoints(27) = New Point(ARR_MGN + iArrowX - VERTEX_W, (22 + iH + 5))
          ' * M$-Office M2000 ballons
        Case Balloon.ArrowStyleConst.MSOffice
          regionPoints(25) = New Point(ARR_MGN + iArrowX + ARR_WIDE, (22 + iH + 5))
          regionPoints(26) = New Point(ARR_MGN + iArrowX, (22 + iH + 5 + ARR_MGN))
          regionPoints(27) = New Point(ARR_MGN + iArrowX, (22 + iH + 5))
          ' * M$-WhindowsXP ballons
        Case Balloon.ArrowStyleConst.MSWindowsXP
          regionPoints(25) = New Point(ARR_MGN + iArrowX + ARR_WIDE_XP, (22 + iH + 5))
          regionPoints(26) = New Point(ARR_MGN + iArrowX, (22 + iH + 5 + ARR_MGN))
          regionPoints(27) = New Point(ARR_MGN + iArrowX, (22 + iH + 5))
      End Select

    Case Balloon.ArrowPosition.DownRight
      Select Case ArrowStyle
        ' * M$-Agent ballons
        Case Balloon.ArrowStyleConst.MSAgent
          regionPoints(25) = New Point(ARR_MGN + iArrowX + VERTEX_W + 1, (22 + iH + 5))
          regionPoints(26) = New Point(ARR_MGN + iArrowX, (22 + iH + 5 + ARR_MGN))
          regionPoints(27) = New Point(ARR_MGN + iArrowX - VERTEX_W, (22 + iH + 5))
          ' * M$-Office M2000 ballons
        Case Balloon.ArrowStyleConst.MSOffice
          regionPoints(25) = New Point(ARR_MGN + iArrowX + ARR_WIDE, (22 + iH + 5))
          regionPoints(26) = New Point(ARR_MGN + iArrowX + ARR_WIDE, (22 + iH + 5 + ARR_MGN))
          regionPoints(27) = New Point(ARR_MGN + iArrowX, (22 + iH + 5))
          ' * M$-WhindowsXP ballons
        Case Balloon.ArrowStyleConst.MSWindowsXP
          regionPoints(25) = New Point(ARR_MGN + iArrowX, (22 + iH + 5))
          regionPoints(26) = New Point(ARR_MGN + iArrowX, (22 + iH + 5 + ARR_MGN))
          regionPoints(27) = New Point(ARR_MGN + iArrowX - ARR_WIDE_XP, (22 + iH + 5))
      End Select

    Case Else
      ' No AGEN arrow
      regionPoints(25) = New Point(22, (22 + iH + 5))
      regionPoints(26) = New Point(22, (22 + iH + 5))
      regionPoints(27) = New Point(22, (22 + iH + 5))
  End Select
End Sub

''' <summary>
''' Fills points 37-39, which run bottom to top along the left edge at x = ARR_MGN, with the tip at
''' x = 0, y = ARR_MGN + iArrowY. Without a left arrow they coincide with point 40.
''' </summary>
Private Sub CreateLeftArrowRegion(ByRef regionPoints() As Point, ByVal ArrowPos As Balloon.ArrowPosition, _
              ByVal iArrowX As Integer, ByVal iArrowY As Integer, _
              ByVal iW As Integer, ByVal iH As Integer, _
              ByVal ArrowStyle As Balloon.ArrowStyleConst)
  'Left AGEN arrow
  '  37 = Base lower
  '  38 = Left vertex
  '  39 = Base upper
  If ArrowPos = Balloon.ArrowPosition.Left Then
    Select Case ArrowStyle
      ' * M$-Agent ballons
      Case Balloon.ArrowStyleConst.MSAgent
        regionPoints(37) = New Point(ARR_MGN, ARR_MGN + iArrowY + VERTEX_W)
        regionPoints(38) = New Point(0, ARR_MGN + iArrowY)
        regionPoints(39) = New Point(ARR_MGN, ARR_MGN + iArrowY - VERTEX_W - 1)
        ' * M$-Office M2000 ballons
      Case Balloon.ArrowStyleConst.MSOffice
        regionPoints(37) = New Point(ARR_MGN, (ARR_MGN + iArrowY + ARR_WIDE))
        regionPoints(38) = New Point(0, (ARR_MGN + iArrowY))
        regionPoints(39) = New Point(ARR_MGN, (ARR_MGN + iArrowY))
        ' * M$-WhindowsXP ballons
      Case Balloon.ArrowStyleConst.MSWindowsXP
        regionPoints(37) = New Point(ARR_MGN, (ARR_MGN + iArrowY + ARR_MGN))
        regionPoints(38) = New Point(0, (ARR_MGN + iArrowY))
        regionPoints(39) = New Point(ARR_MGN, (ARR_MGN + iArrowY))
    End Select
  Else
    ' No AGEN arrow
    regionPoints(37) = New Point(ARR_MGN, 22)
    regionPoints(38) = New Point(ARR_MGN, 22)
    regionPoints(39) = New Point(ARR_MGN, 22)
  End If
End Sub

''' <summary>
''' Fills points 13-15 down the right edge at x = 22 + iW + 5. Without a right arrow they coincide
''' with point 16.
''' </summary>
Private Sub CreateRightArrowRegion(ByRef regionPoints() As Point, ByVal ArrowPos As Balloon.ArrowPosition, _
               ByVal iArrowX As Integer, ByVal iArrowY As Integer, _
               ByVal iW As Integer, ByVal iH As Integer, _
               ByVal ArrowStyle As Balloon.ArrowStyleConst)
  'Rigth AGEN arrow
  '  13 = Base upper
  '  14 = Right vertex
  '  15 = Base lower
  If ArrowPos = Balloon.ArrowPosition.Right Then
    Select Case ArrowStyle
      ' * M$-Agent ballons
      Case Balloon.ArrowStyleConst.MSAgent
        regionPoints(13) = New Point(22 + iW + 5, (ARR_MGN + iArrowY - VERTEX_W - 1))
        regionPoints(14) = New Point(22 + iW + 5 + ARR_MGN, (ARR_MGN + iArrowY))
        regionPoints(15) = New Point(22 + iW + 5, (ARR_MGN + iArrowY + VERTEX_W))
        ' * M$-Office M2000 ballons
      Case Balloon.ArrowStyleConst.MSOffice
        regionPoints(13) = New Point(22 + iW + 5, (ARR_MGN + iArrowY))
        regionPoints(14) = New Point(22 + iW + 5 + ARR_MGN, (ARR_MGN + iArrowY))
        regionPoints(15) = New Point(22 + iW + 5, (ARR_MGN + iArrowY + ARR_WIDE))
        ' * M$-WhindowsXP ballons
      Case Balloon.ArrowStyleConst.MSWindowsXP
        regionPoints(13) = New Point(22 + iW + 5, (ARR_MGN + iArrowY))
        regionPoints(14) = New Point(22 + iW + 5 + ARR_MGN, (ARR_MGN + iArrowY))
        regionPoints(15) = New Point(22 + iW + 5, (ARR_MGN + iArrowY + ARR_MGN))
    End Select
  Else
    ' No AGEN arrow
    regionPoints(13) = New Point(22 + iW + 5, (22 + iH + 0))
    regionPoints(14) = New Point(22 + iW + 5, (22 + iH + 0))
    regionPoints(15) = New Point(22 + iW + 5, (22 + iH + 0))
  End If
End Sub

Friend Sub CreateFormRegion(ByVal iW As Integer, ByVal iH As Integer, _
              ByVal ArrowPos As Balloon.ArrowPosition, _
              ByVal iArrowX As Integer, ByVal iArrowY As Integer, _
              ByVal ArrowStyle As Balloon.ArrowStyleConst)
  Dim iCont As Integer
  Dim rPoints() As Point
  Dim iTypes() As Byte

  ' The outline is a fixed list of 49 points (0 to 48) going clockwise: 1-3 top arrow, 4-12
  ' top-right corner steps, 13-15 right arrow, 16-24 bottom-right corner, 25-27 bottom arrow,
  ' 28-36 bottom-left corner, 37-39 left arrow, 40-47 top-left corner, and 48 repeats point 0 to
  ' close the shape. Each arrow helper must fill its three slots on every call. When a side has no
  ' arrow, all three slots are set to one point on that edge. A slot left unset stays at (0,0) and
  ' would pull the outline to the form's corner.
  Const LAST_POINT As Integer = 48
  Const ZERO_POINT As Integer = 0

  ReDim rPoints(LAST_POINT)
  ReDim iTypes(LAST_POINT)

  ' Count the margin too
  iW += 2

  ' The first point
  rPoints(ZERO_POINT) = New Point(22, ARR_MGN)

  ' Top side form, arrow if any and top-right corner
  '********************************************************
  ' Create a region for a top balloon arrow
  CreateUpArrowRegion(rPoints, ArrowPos, iArrowX, iArrowY, iW, iH, ArrowStyle)

  ' Top-right corner
  rPoints(4) = New Point(22 + iW + 0, ARR_MGN)
  ' iW already includes the 2 px added above. With BalloonWidth 200, the top-right corner starts
  ' at x = 22 + 202 = 224, the right edge is at 229, and a right arrow tip is at 229 + 17 = 246.
  rPoints(5) = New Point(22 + iW + 0, ARR_MGN + 1)
  rPoints(6) = New Point(22 + iW + 2, ARR_MGN + 1)
  rPoints(7) = New Point(22 + iW + 2, ARR_MGN + 2)
  rPoints(8) = New Point(22 + iW + 3, ARR_MGN + 2)
  rPoints(9) = New Point(22 + iW + 3, ARR_MGN + 3)
  rPoints(10) = New Point(22 + iW + 4, ARR_MGN + 3)
  rPoints(11) = New Point(22 + iW + 4, ARR_MGN + 5)
  rPoints(12) = New Point(22 + iW + 5, ARR_MGN + 5)

  ' Right side from corner to arrow begins
  '********************************************************
  CreateRightArrowRegion(rPoints, ArrowPos, iArrowX, iArrowY, iW, iH, ArrowStyle)

  ' Bottom-right corner
  rPoints(16) = New Point(22 + iW + 5, (22 + iH + 0))
  rPoints(17) = New Point(22 + iW + 4, (22 + iH + 0))
  rPoints(18) = New Point(22 + iW + 4, (22 + iH + 2))

  rPoints(19) = New Point(22 + iW + 3, (22 + iH + 2))
  rPoints(20) = New Point(22 + iW + 3, (22 + iH + 3))
  rPoints(21) = New Point(22 + iW + 2, (22 + iH + 3))
  rPoints(22) = New Point(22 + iW + 2, (22 + iH + 4))
  rPoints(23) = New Point(22 + iW + 0, (22 + iH + 4))
  rPoints(24) = New Point(22 + iW + 0, (22 + iH + 5))

  ' Down Side rectangle, arrow and down-left vertex
  '********************************************************
  CreateDownArrowRegion(rPoints, ArrowPos, iArrowX, iArrowY, iW, iH, ArrowStyle)

  ' The bottom edge is at y = 22 + iH + 5, and a bottom arrow tip lies ARR_MGN below it. With
  ' BalloonHeight 100 the edge is at 127 and the tip at 144.
  rPoints(28) = New Point(22, (22 + iH + 5))
  rPoints(29) = New Point(22, (22 + iH + 4))
  rPoints(30) = New Point(ARR_MGN + 3, (22 + iH + 4))
  rPoints(31) = New Point(ARR_MGN + 3, (22 + iH + 3))
  rPoints(32) = New Point(ARR_MGN + 2, (22 + iH + 3))
  rPoints(33) = New Point(ARR_MGN + 2, (22 + iH + 2))
  rPoints(34) = New Point(ARR_MGN + 1, (22 + iH + 2))
  rPoints(35) = New Point(ARR_MGN + 1, (22 + iH + 0))
  rPoints(36) = New Point(ARR_MGN, (22 + iH + 0))

  ' Left Side from left margin to Up-left corner
  '********************************************************
  CreateLeftArrowRegion(rPoints, ArrowPos, iArrowX, iArrowY, iW, iH, ArrowStyle)

  rPoints(40) = New Point(ARR_MGN, 22)
  rPoints(41) = New Point(ARR_MGN + 1, 22)
  rPoints(42) = New Point(ARR_MGN + 1, 20)
  rPoints(43) = New Point(ARR_MGN + 2, 20)
  rPoints(44) = New Point(ARR_MGN + 2, 19)
  rPoints(45) = New Point(ARR_MGN + 3, 19)
  rPoints(46) = New Point(ARR_MGN + 3, 18)
  rPoints(47) = New Point(22, 18)
  ' Re-first point
  rPoints(48) = New Point(22, ARR_MGN)

  ' Every point is joined with a line
  For iCont = ZERO_POINT To LAST_POINT
    ' Every segment is straight. The rounded look of the corners comes from the one-pixel steps in
    ' the corner points.
    iTypes(iCont) = CByte(Drawing2D.PathPointType.Line)
  Next

  ' Creating the path object, in place of the last one
  mregionPath.Dispose()
  mregionPath = New GraphicsPath(rPoints, iTypes)

  ' Applying the region to the form, in place of the last one
  Dim oldRegion As Region = Me.Region
  Me.Region = New Region(mregionPath)
  If oldRegion IsNot Nothing Then oldRegion.Dispose()

  ' Free resources
  rPoints = Nothing
  iTypes = Nothing
End Sub

Private Sub DrawBalloonBorder(ByVal e As System.Windows.Forms.PaintEventArgs)
  e.Graphics.DrawPath(mpenBorder, mregionPath)
End Sub

Private Sub DrawIcon(ByVal e As System.Windows.Forms.PaintEventArgs)
  Select Case mIcon.Type
    Case IconType.System
      e.Graphics.DrawIcon(mIcon.SysIcon, mIcon.DestRect)

      ' From file with one icon
    Case IconType.Custom
      If Not pBalloon.CustomIcon Is Nothing Then
        e.Graphics.DrawImage(pBalloon.CustomIcon, mIcon.DestRect, _
                      0, 0, mIcon.Size.Width, mIcon.Size.Height, _
                      GraphicsUnit.Pixel, _
                      pBalloon.mimageAttr)
      End If

      ' From file with the icon collection
    Case IconType.CustomSystem
      If Not pBalloon.CustomSysIcons Is Nothing Then
        e.Graphics.DrawImage(pBalloon.CustomSysIcons, mIcon.DestRect, _
                      mIcon.SourceX, mIcon.SourceY, mIcon.Size.Width, mIcon.Size.Height, _
                      GraphicsUnit.Pixel, _
                      pBalloon.mimageAttr)
      End If
  End Select
End Sub

''' <summary>
''' Records the line at the current Y and moves miCurrentY down by SEP + 1 (7 px), so the next
''' element starts below the line.
''' </summary>
Friend Sub SetSepLinePositionY()
  ' Show Separator Line
  miSepLinePosY = miCurrentY
  mbSepLine = True
  miCurrentY += SEP + 1
End Sub

Private Sub DrawSepLine(ByVal e As System.Windows.Forms.PaintEventArgs)
  Using penLine As New Pen(pBalloon.LineColor)
    e.Graphics.DrawLine(penLine, _
                        24, miSepLinePosY, _
                        21 + miBalloonWidth, miSepLinePosY)
  End Using
End Sub


Friend Sub SetPens(ByVal BorderColor As Color, ByVal FocusColor As Color)
  ' Working pens
  ' * Border
  mpenBorder = New Pen(BorderColor)
  ' No Ending caps
  mpenBorder.EndCap = Drawing2D.LineCap.Flat
  mpenBorder.StartCap = Drawing2D.LineCap.Flat
  mpenBorder.Width = 2

  ' * Top-left control focus
  mPenFocus = New Pen(FocusColor)
  mPenFocus.EndCap = Drawing2D.LineCap.Flat
  mPenFocus.StartCap = Drawing2D.LineCap.Flat
  mPenFocus.DashStyle = Drawing2D.DashStyle.Dot
  mPenFocus.Width = 1
End Sub

''' <summary>
''' Uses Me.Width and Me.Height, so it belongs after the form has its final size. It does nothing
''' without pBalloon.BackgroundImage.
''' </summary>
Friend Sub SetBackGroundImage()
  ' Paint the background image (see balloon BackGroundStyle property)
  Dim iX As Integer
  Dim iY As Integer
  If pBalloon.BackgroundImage Is Nothing Then Exit Sub
  Dim bmpCrop As Bitmap
  Dim grCrop As Graphics
  Dim iCropH, iCropW, iOffsetY As Integer
  Dim bmpTile As Bitmap
  Dim grTile As Graphics
  Dim iTileH, iTileW As Integer

  Select Case miBGroundStyle
    Case Balloon.BackGroundStyleConst.UpLeftCorner
      ' Use the image as it is
      Me.BackgroundImage = pBalloon.BackgroundImage

    Case Balloon.BackGroundStyleConst.Stretch
      ' Stretch
      Me.BackgroundImage = New Bitmap(pBalloon.BackgroundImage, Me.Width, Me.Height)

    Case Balloon.BackGroundStyleConst.IconSectorCorner
      ' Copy the image without its top strip when small icons are used
      iOffsetY = IIf(pBalloon.IconSize = Balloon.IconSizeConst.Small_16x16px, 16, 0)
      iCropW = pBalloon.BackgroundImage.Width
      iCropH = pBalloon.BackgroundImage.Height - iOffsetY
      bmpCrop = New Bitmap(iCropW, iCropH)
      grCrop = Graphics.FromImage(bmpCrop)
      grCrop.DrawImage(pBalloon.BackgroundImage, New Rectangle(0, 0, iCropW, iCropH), _
                      0, iOffsetY, iCropW, iCropH, GraphicsUnit.Pixel, pBalloon.mimageAttr)
      ' The crop is copied before it is disposed, so the form keeps an image of its own.
      Me.BackgroundImage = New Bitmap(bmpCrop)
      grCrop.Dispose()
      bmpCrop.Dispose()

    Case Balloon.BackGroundStyleConst.Tile
      ' Repeat the image over the whole balloon starting at left-top corner
      bmpTile = New Bitmap(Me.Width, Me.Height)
      grTile = Graphics.FromImage(bmpTile)
      iTileW = pBalloon.BackgroundImage.Width
      iTileH = pBalloon.BackgroundImage.Height
      ' iX and iY start at 0, so tiles begin at the top-left corner. The last row and column are
      ' cut at the bitmap edge.
      Do While iY < Me.Height
        Do While iX < Me.Width
          grTile.DrawImage(pBalloon.BackgroundImage, New Rectangle(iX, iY, iTileW, iTileH), _
                          0, 0, iTileW, iTileH, GraphicsUnit.Pixel, pBalloon.mimageAttr)
          iX += iTileW
        Loop
        iX = 0
        iY += iTileH
      Loop
      Me.BackgroundImage = New Bitmap(bmpTile)
      grTile.Dispose()
      bmpTile.Dispose()
  End Select
End Sub

''' <summary>
''' Resets miCurrentY to just below the icon, so calling it after elements were placed moves the
''' layout start back. Text starts SEP below the icon: with a 32 px icon, miCurrentY = 17 + 6 + 32 +
''' 6 = 61.
''' </summary>
Friend Sub SetIcon(ByVal IcoNumber As Balloon.MessageBalloonIcon)
  ' Set the Form icon and its parameters
  If IcoNumber = Balloon.MessageBalloonIcon.None Then
    ' No icon
    mIcon.HasIcon = False
    mIcon.Type = IconType.System
    mIcon.Size = New Size(0, 0)
    mIcon.SysIcon = Nothing
    Exit Sub
  End If

  mIcon.HasIcon = True

  ' With large or small icons, each one in its own file or
  ' with a unique collection the icons per line or column
  If pBalloon.IconType = Balloon.IconTypeConst.DefaultSystem Then
    mIcon.Type = IconType.System
  Else
    ' Customs own-system icons
    mIcon.Type = IconType.CustomSystem
  End If

  ' Large or small icons
  If pBalloon.IconSize = Balloon.IconSizeConst.Normal_32x32px Then
    mIcon.Size = New Size(32, 32)
    mIcon.SourceX = 0
  Else
    mIcon.Size = New Size(16, 16)
    ' In a custom icon strip, small icons sit in the column starting at x = 32 and large ones at x
    ' = 0.
    mIcon.SourceX = 32
  End If

  ' Destination position in the form
  mIcon.DestRect = New Rectangle(ARR_MGN + SEP, ARR_MGN + SEP, mIcon.Size.Width, mIcon.Size.Height)

  Select Case IcoNumber
    ' M$ Icons only
    Case Balloon.MessageBalloonIcon.IcoError, _
         Balloon.MessageBalloonIcon.IcoStop, _
         Balloon.MessageBalloonIcon.IcoHand
      mIcon.SysIcon = SystemIcons.Error
      ' SourceY picks the strip row: Error 0, Question 1, Warning 2, Information 3, each one icon
      ' tall. A small Question icon is read from (32, 16).
      mIcon.SourceY = 0

    Case Balloon.MessageBalloonIcon.IcoQuestion
      mIcon.SysIcon = SystemIcons.Question
      mIcon.SourceY = 1 * mIcon.Size.Height

    Case Balloon.MessageBalloonIcon.IcoWarning, _
         Balloon.MessageBalloonIcon.IcoExclamation
      mIcon.SysIcon = SystemIcons.Exclamation
      mIcon.SourceY = 2 * mIcon.Size.Height

    Case Balloon.MessageBalloonIcon.IcoAsterisk, _
         Balloon.MessageBalloonIcon.IcoInformation
      mIcon.SysIcon = SystemIcons.Information
      mIcon.SourceY = 3 * mIcon.Size.Height

      ' Custom
    Case Balloon.MessageBalloonIcon.IcoCustom
      ' Own File = One icon or One collection of icons
      mIcon.Type = IconType.Custom
      ' The Custom type replaces the type chosen above. Its size is the image size, or the 32 or
      ' 16 px size set above when CustomIcon is Nothing.
      If Not pBalloon.CustomIcon Is Nothing Then
        mIcon.Size = New Size(pBalloon.CustomIcon.Width, pBalloon.CustomIcon.Height)
      End If
      mIcon.DestRect = New Rectangle(ARR_MGN + SEP, ARR_MGN + SEP, mIcon.Size.Width, mIcon.Size.Height)
  End Select

  ' Main Text Y position
  miCurrentY = ARR_MGN + SEP + mIcon.Size.Height + SEP
End Sub


''' <summary>
''' Uses the live character object when there is one. If there is none, or any call throws, it falls
''' back to miCharLeft, miCharTop and miCharWidth stored on the Balloon.
''' </summary>
Private Sub GetCharacterData(ByRef iAgentLeft As Integer, ByRef iAgentTop As Integer, ByRef iAgentWidth As Integer)
  Dim iAType As Balloon.AgentObjectTypeConst

  ' Si existe un objeto Agent. con la ultima version
  ' debo usar el servicio GetPosition para obtener
  ' la posición del agente corregida por M$
  If pBalloon.moCharacterObj Is Nothing Then
    iAType = Balloon.AgentObjectTypeConst.None
  Else
    iAType = pBalloon.AgentObjectType
  End If

  Try
    Select Case iAType
      Case Balloon.AgentObjectTypeConst.IAgentCtlCharacterEx
        iAgentLeft = pBalloon.moCharacterObj.Left
        iAgentWidth = pBalloon.moCharacterObj.Width
        iAgentTop = pBalloon.moCharacterObj.Top

      Case Balloon.AgentObjectTypeConst.IAgentCharacterEx
        pBalloon.moCharacterObj.GetPosition(iAgentLeft, iAgentTop)

        ' GetPosition gives only left and top, so the width always comes from miCharWidth.
        iAgentWidth = pBalloon.miCharWidth

      Case Balloon.AgentObjectTypeConst.None
        ' Los valores que deben tomarse sin corregir x Agent
        iAgentLeft = pBalloon.miCharLeft
        iAgentWidth = pBalloon.miCharWidth
        iAgentTop = pBalloon.miCharTop
    End Select
  Catch
    ' Valores sin corregir
    iAgentLeft = pBalloon.miCharLeft
    iAgentWidth = pBalloon.miCharWidth
    iAgentTop = pBalloon.miCharTop
  End Try
End Sub

''' <summary>
''' Puts the balloon above the character when it fits there, otherwise beside it. It then builds the
''' region for the chosen arrow and moves the form. Only the primary screen's bounds are used.
''' </summary>
Public Sub MoveToAgent()
  ' ******************************************************************
  ' Crea la region de la ventana y la posiciona para que NO NOS TAPE
  ' EL AGENTE, permaneciendo dentro de los limites de la pantalla.
  ' la flecha siempre la apunta, y se sustituye por una esquina cuando
  ' ambos colisionan por falta de espacio.
  ' ******************************************************************
  Dim iAgentCenterX, iAgentLeft, iAgentTop, iAgentWidth As Integer
  ' Current form size dependin o the message text
  Dim iFormW, iFormH, iFormCorrH As Integer
  ' Balloon location X,Y
  Dim iFormX, iFormY As Integer
  ' Screen width and height
  Dim iScrW, iScrH As Integer
  ' Balloon - margins distances - Agent
  Dim iBDX As Integer, iBDY As Integer

  ' Form W,H, angulation corrected
  iFormW = Me.Width
  iFormH = Me.Height
  ' Balloon - Agent distances
  iBDX = pBalloon.BalloonDistanceX
  iBDY = pBalloon.BalloonDistanceY
  ' Screen width and height
  iScrW = Screen.PrimaryScreen.Bounds.Width

  iScrH = Screen.PrimaryScreen.Bounds.Height

  ' **************************************
  ' Ajusto el arrow y el recorte segun este el globo arriba o debajo del agente
  ' **************************************
  ' Agent rect. coordinates
  GetCharacterData(iAgentLeft, iAgentTop, iAgentWidth)

  ' The balloon coordinates are the upper-left corner
  ' Is there room for the balloon above the Agent ???
  If iAgentTop < (iFormH - ARR_MGN + iBDY) Then
    ' No, the balloon goes beside the Agent

    ' Is there enough space below the Agent for the Balloon???
    If (iAgentTop + iFormH + iBDY) > iScrH Then
      ' NO, we are down the sreen
      ' esta es la nueva Y del balloon
      iFormY = iScrH - iFormH + ARR_MGN
      ' * Padding a la derecha restando pixeles de padding
      pBalloon.miArrowY = pBalloon.BalloonHeight - 20 - 5
    Else
      ' Beside the character, the body's top edge lines up with iAgentTop - iBDY; the form itself
      ' starts ARR_MGN higher. An arrow Y of 25 keeps the arrow near the top.
      iFormY = iAgentTop - ARR_MGN - iBDY

      ' * Pading a la izquierda para no recortar la flecha superior
      pBalloon.miArrowY = 25
    End If


    ' This overrides either Y chosen above. A form top of -ARR_MGN puts the body's top edge
    ' exactly at the screen top.
    If (iAgentTop - iBDY) < 0 Then
      ' * Pading a la izquierda para no recortar la flecha superior
      iFormY = -ARR_MGN
    End If

    ' Determine if the balloon goes at the right or at the left of the Agent
    If (iAgentLeft + iAgentWidth + iFormW + iBDX - ARR_MGN) > iScrW Then
      ' If the balloon would pass the right screen edge, it goes to the character's left and the
      ' arrow moves to its right side.
      iFormX = iAgentLeft - iFormW - iBDX
      pBalloon.ArrowPos = Balloon.ArrowPosition.Right
    Else
      iFormX = iAgentLeft + iAgentWidth + iBDX
      pBalloon.ArrowPos = Balloon.ArrowPosition.Left
    End If

  Else

    ' Reached when iAgentTop >= iFormH - ARR_MGN + iBDY, so the form top (iAgentTop - iFormH -
    ' iBDY) is at most ARR_MGN above the screen. That strip holds no arrow in this layout, so it
    ' may be off screen.
    pBalloon.ArrowPos = Balloon.ArrowPosition.DownLeft

    ' Agent home or angulated position (the balloon follows the agent)
    iAgentCenterX = iAgentLeft + (iAgentWidth / 2)
    ' Balloon location center width
    iFormCorrH = iFormW / 2 - ARR_MGN

    ' Balloon above Agent
    iFormY = iAgentTop - iFormH - iBDY

    ' The "/" operator gives a Double, and assigning it to Integer rounds half to even. For
    ' example, a 251 px form gives 125.5 - 17 = 108.5, which becomes 108. In the centred branch,
    ' iFormX = centre - 108 - 17, and the arrow tip at ARR_MGN + 108 = 125 px from the form's left
    ' sits over the character's centre.
    If iAgentCenterX < iFormCorrH Then
      ' agrego el margen a la izq. para que la flecha asimetrica previa este contenida dentro de la forma
      iFormX = -ARR_MGN
      ' la flecha apunta al centro del Agent a traves del recorte lateral
      pBalloon.miArrowX = iAgentCenterX - iFormX - ARR_MGN
      ' When the form is pinned to the left edge, the arrow stays at least 60 px in. In that case
      ' it no longer points exactly at the centre.
      If (pBalloon.miArrowX < 60) Then
        pBalloon.miArrowX = 60
      End If
    ElseIf (iScrW - iAgentCenterX) < iFormCorrH Then
      ' Lo recorto por la derecha
      ' agrego el margen a la derecha para que la flecha asimetrica previa este contenida dentro de la forma
      iFormX = iScrW - iFormW + ARR_MGN

      ' la flecha apunta al centro del Agent a traves del recorte lateral
      pBalloon.miArrowX = iAgentCenterX - iFormX - ARR_MGN
      ' Maxima desviacion admitida, si es mayor
      ' la forma oculta al Agent supuestamente detras de la forma
      If (pBalloon.miArrowX > iFormW - 2 * ARR_MGN - 60) Then
        ' The same limit from the other side: the arrow stays at least 60 px plus both margins
        ' short of the form's right edge.
        pBalloon.miArrowX = iFormW - 2 * ARR_MGN - 60
      End If
      ' ************************************************************
      ' * Debo cambiar arrow
      pBalloon.ArrowPos = Balloon.ArrowPosition.DownRight
      ' ************************************************************
    Else
      iFormX = iAgentCenterX - iFormCorrH - ARR_MGN
      pBalloon.miArrowX = iFormCorrH
    End If
  End If

  ' Create the balloon form for all supported windows
  CreateFormRegion(miBalloonWidth, pBalloon.BalloonHeight, pBalloon.ArrowPos, pBalloon.miArrowX, pBalloon.miArrowY, pBalloon.ArrowStyle)

  ' Paint solid balloon
  Me.Refresh()
  Location = New Point(iFormX, iFormY)
End Sub

''' <summary>
''' Starts with pBalloon.NotiOrientation. Each orientation sets the position and arrow offset so the
''' arrow tip lands on ArrowPoint. If the balloon would cross a screen edge, it switches to another
''' orientation and tries again. The loop exits only when an orientation passes its checks or
''' NotiOrientation matches no case.
''' </summary>
Public Sub MoveToPoint(ByVal ArrowPoint As System.Drawing.Point)
  ' Balloon Width and Height
  Dim bw, bh As Integer
  ' Balloon position
  Dim bx, by As Integer
  ' The screen width and height
  Dim scrW, scrH As Integer
  ' The balloon and graphic margins distances
  Dim bdx As Integer, bdy As Integer
  ' Balloon orientation
  Dim tnoti As Balloon.NotiOrientationConst
  ' Balloon size without the arrow margins, to determine the overlapping of the Balloon and a corner
  Dim iLimitW, iLimitH As Integer

  bw = Me.Width
  bh = Me.Height
  ' Balloon - margins distances
  bdx = pBalloon.BalloonDistanceX
  bdy = pBalloon.BalloonDistanceY
  ' Screen width and height
  scrW = Screen.PrimaryScreen.Bounds.Width
  scrH = Screen.PrimaryScreen.Bounds.Height

  'Determine the overlapping of the Balloon and a corner
  'on the ArrowPoint or cursor
  iLimitW = Me.Width - 34 : iLimitH = Me.Height - 34

  'Try the orientations until the balloon fits in the screen
  '****************************
  tnoti = pBalloon.NotiOrientation
  ' iLimitW and iLimitH are the form size minus 34 = 2 × ARR_MGN, which is the part inside the
  ' arrow margins.
  Do
    Select Case tnoti
      Case Balloon.NotiOrientationConst.UpLeft
        pBalloon.ArrowPos = Balloon.ArrowPosition.DownRight
        'Generally the balloon will be at left up corner of the arrow, and the arrow at down right
        bx = ArrowPoint.X - iLimitW + 15 - ARR_MGN
        ' by = ArrowPoint.Y - bh, so the form's bottom edge is on the point.
        by = ArrowPoint.Y - ARR_MGN - (bh - ARR_MGN)
        ' The down-right tip is at ARR_MGN + miArrowX inside the form. Adding bx puts it exactly
        ' on ArrowPoint.X, because the 15, ARR_MGN and iLimitW terms cancel.
        pBalloon.miArrowX = ARR_MGN + iLimitW - ARR_WIDE_XP - 15
        'If the down Arrow don't see the cursor ArrowPoint, we will change the balloon orientation
        If bx + ARR_MGN < 0 And ArrowPoint.Y - iLimitH - ARR_MGN < 0 Then
          'If the balloon UP LEFT is off the view, we will set orientation to DOWN RIGHT
          tnoti = Balloon.NotiOrientationConst.DownRight
        ElseIf bx + ARR_MGN < 0 Then
          'If balloon overlapped th screen left margin, set it right
          tnoti = Balloon.NotiOrientationConst.UpRight
        ElseIf ArrowPoint.Y - iLimitH - ARR_MGN < 0 Then
          'If balloon overlapped th screen upper margin, set it down
          tnoti = Balloon.NotiOrientationConst.DownLeft
        Else
          Exit Do
        End If

      Case Balloon.NotiOrientationConst.UpRight
        pBalloon.ArrowPos = Balloon.ArrowPosition.DownLeft
        ' The tip is at ARR_MGN + 15 = 32 px from the form's left, so bx = X - 32 puts it on the
        ' point.
        bx = ArrowPoint.X - ARR_MGN - 15
        by = ArrowPoint.Y - ARR_MGN - (bh - ARR_MGN)
        pBalloon.miArrowX = 15
        If bx + ARR_MGN + iLimitW > scrW And _
          ArrowPoint.Y - iLimitH - ARR_MGN < 0 Then
          'If the balloon UP RIGHT is off the view, we will set orientation to DOWN LEFT
          tnoti = Balloon.NotiOrientationConst.DownLeft
        ElseIf bx + ARR_MGN + iLimitW > scrW Then
          'If balloon overlapped th screen right margin, set it left
          tnoti = Balloon.NotiOrientationConst.UpLeft
        ElseIf ArrowPoint.Y - iLimitH - ARR_MGN < 0 Then
          'If balloon overlapped th screen upper margin, set it down
          tnoti = Balloon.NotiOrientationConst.DownRight
        Else
          Exit Do
        End If

      Case Balloon.NotiOrientationConst.DownLeft
        pBalloon.ArrowPos = Balloon.ArrowPosition.UpRight
        bx = ArrowPoint.X - iLimitW + 15 - ARR_MGN
        by = ArrowPoint.Y
        pBalloon.miArrowX = ARR_MGN + iLimitW - ARR_WIDE_XP - 15
        If bx + ARR_MGN < 0 And ArrowPoint.Y + iLimitH + ARR_MGN > scrH Then
          'If the balloon DOWN LEFT is off the view, we will set orientation to UP RIGHT
          tnoti = Balloon.NotiOrientationConst.UpRight
        ElseIf bx + ARR_MGN < 0 Then
          'If balloon overlapped th screen left margin, set it right
          tnoti = Balloon.NotiOrientationConst.DownRight
        ElseIf ArrowPoint.Y + iLimitH + ARR_MGN > scrH Then
          'If balloon overlapped th screen lower margin, set it up
          tnoti = Balloon.NotiOrientationConst.UpLeft
        Else
          Exit Do
        End If

      Case Balloon.NotiOrientationConst.DownRight
        pBalloon.ArrowPos = Balloon.ArrowPosition.UpLeft
        ' by = ArrowPoint.Y puts the up arrow's vertex (y = 0) on the point.
        bx = ArrowPoint.X - ARR_MGN - 15
        by = ArrowPoint.Y
        pBalloon.miArrowX = 15
        If bx + ARR_MGN + iLimitW > scrW And _
          ArrowPoint.Y + iLimitH + ARR_MGN > scrH Then
          'If the balloon DOWN RIGHT is off the view, we will change the orientation
          tnoti = Balloon.NotiOrientationConst.UpRight
        ElseIf bx + ARR_MGN + iLimitW > scrW Then
          'If balloon overlapped th screen right margin, set it left
          tnoti = Balloon.NotiOrientationConst.DownLeft
        ElseIf (ArrowPoint.Y + iLimitH + ARR_MGN) > scrH Then
          'If balloon overlapped th screen lower margin, set it up
          tnoti = Balloon.NotiOrientationConst.UpRight
        Else
          Exit Do
        End If

      Case Balloon.NotiOrientationConst.LeftUp
        pBalloon.ArrowPos = Balloon.ArrowPosition.Right
        bx = ArrowPoint.X - bw
        by = ArrowPoint.Y - iLimitH + 15
        pBalloon.miArrowY = iLimitH - ARR_MGN - 15
        If bx + ARR_MGN < 0 And by + ARR_MGN < 0 Then
          tnoti = Balloon.NotiOrientationConst.RightDown
        ElseIf bx + ARR_MGN < 0 Then
          tnoti = Balloon.NotiOrientationConst.RightUp
        ElseIf by + ARR_MGN < 0 Then
          tnoti = Balloon.NotiOrientationConst.LeftDown
        Else
          Exit Do
        End If

      Case Balloon.NotiOrientationConst.LeftDown
        pBalloon.ArrowPos = Balloon.ArrowPosition.Right
        bx = ArrowPoint.X - bw
        by = ArrowPoint.Y - ARR_MGN - 15
        pBalloon.miArrowY = 15
        If bx + ARR_MGN < 0 And by + iLimitH + ARR_MGN > scrH Then
          tnoti = Balloon.NotiOrientationConst.RightUp
        ElseIf bx + ARR_MGN < 0 Then
          tnoti = Balloon.NotiOrientationConst.RightDown
        ElseIf by + iLimitH + ARR_MGN > scrH Then
          tnoti = Balloon.NotiOrientationConst.LeftUp
        Else
          Exit Do
        End If

      Case Balloon.NotiOrientationConst.RightUp
        pBalloon.ArrowPos = Balloon.ArrowPosition.Left
        ' bx = ArrowPoint.X puts the left arrow's tip (x = 0) on the point.
        bx = ArrowPoint.X
        by = ArrowPoint.Y - iLimitH + 15
        pBalloon.miArrowY = iLimitH - ARR_MGN - 15
        If bx + iLimitW + ARR_MGN > scrW And by + ARR_MGN < 0 Then
          'If the balloon RIGHT UP is off the view, we will set orientation to LEFT DOWN
          tnoti = Balloon.NotiOrientationConst.LeftDown
        ElseIf ArrowPoint.X + iLimitW + ARR_MGN > scrW Then
          'If balloon overlapped th screen right margin, set it left
          tnoti = Balloon.NotiOrientationConst.LeftUp
        ElseIf by + ARR_MGN < 0 Then
          'If balloon overlapped th screen upper margin, set it down
          tnoti = Balloon.NotiOrientationConst.RightDown
        Else
          Exit Do
        End If

      Case Balloon.NotiOrientationConst.RightDown
        pBalloon.ArrowPos = Balloon.ArrowPosition.Left
        bx = ArrowPoint.X
        by = ArrowPoint.Y - ARR_MGN - 15
        pBalloon.miArrowY = 15
        If bx + iLimitW + ARR_MGN > scrW And _
          by + iLimitH + ARR_MGN > scrH Then
          'If the balloon RIGHT DOWN is off the view, we will set orientation to LEFT UP
          tnoti = Balloon.NotiOrientationConst.LeftUp
        ElseIf bx + iLimitW + ARR_MGN > scrW Then
          'If balloon overlapped th screen right margin, set it left
          tnoti = Balloon.NotiOrientationConst.LeftDown
        ElseIf by + iLimitH + ARR_MGN > scrH Then
          'If balloon overlapped th screen lower margin, set it up
          tnoti = Balloon.NotiOrientationConst.RightUp
        Else
          Exit Do
        End If

      ' An orientation with no case here leaves the loop at once. On a first pass, bx and by are
      ' still 0.
      Case Else
        Exit Do
    End Select
  Loop

  'Create the balloon form for all supported windows
  CreateFormRegion(miBalloonWidth, pBalloon.BalloonHeight, pBalloon.ArrowPos, pBalloon.miArrowX, pBalloon.miArrowY, Balloon.ArrowStyleConst.MSWindowsXP)

  'Paint solid balloon
  Me.Refresh()
  ' The region above is always built with MSWindowsXP arrows, whatever pBalloon.ArrowStyle holds,
  ' because the arrow offsets here are derived from ARR_WIDE_XP and the XP tip positions.
  Location = New Point(bx, by)

End Sub

''' <summary>
''' Estimates the height by measuring with an AutoSize Label in the given font. The result is
''' fontFont.Height × (wrapped lines + number of vbCr characters). For example, text that packs into
''' 3 lines with one vbCr, in a 13 px font, gives 13 × 4 = 52.
''' </summary>
Friend Function GetWordWrapHeight(ByVal sText As String, ByVal iMaxWidth As Integer,
            ByVal fontFont As System.Drawing.Font) As Integer
  ' *******************************************************************
  ' * Calculate in pixels the height of a possible warp text
  ' * Max. iMaxWidth for every line of text.
  ' *******************************************************************
  Dim sWord As String
  Dim iCount As Integer
  Dim oneChar As Char
  Dim sChars As String
  Dim sStrTmp() As String

  ' Word Warp parameters
  Dim mlbl As New System.Windows.Forms.Label()
  Dim iCont As Integer, jCont As Integer
  Dim iLin As Integer
  Dim iSpc As Integer

  iLin = 1
  mlbl.AutoSize = True
  mlbl.Font = fontFont
  mlbl.Text = Nothing

  ' Word warp
  sStrTmp = sText.Split(" "c)
  ' First pass: a word wider than iMaxWidth is cut into chunks that each fit, separated by spaces,
  ' so the second pass can wrap between them.
  For iCont = 0 To sStrTmp.GetUpperBound(0)
    mlbl.Text = sStrTmp(iCont)

    If mlbl.PreferredWidth > iMaxWidth Then
      ' If a word it's larger than M!!!
      mlbl.Text = Nothing
      sWord = Nothing

      For jCont = 1 To sStrTmp(iCont).Length
        oneChar = CType(Mid(sStrTmp(iCont), jCont, 1), Char)
        mlbl.Text &= CStr(oneChar)

        If mlbl.PreferredWidth > iMaxWidth Then
          ' sChars starts as Nothing, which VB concatenation treats as "".
          sChars = sChars & sWord & " "
          sWord = CStr(oneChar)
          mlbl.Text = CStr(oneChar)
        Else
          sWord &= CStr(oneChar)
        End If
      Next
      sChars = sChars & sWord & " "

    Else
      sChars = sChars & sStrTmp(iCont) & " "
    End If
  Next

  sText = RTrim(sChars)

  ' Add the numbers of text lines finished with carry returns
  Do
    ' InStr is 1-based and returns 0 when nothing is found. Each search resumes just after the
    ' last match.
    iSpc = InStr(iSpc + 1, sText, vbCr, CompareMethod.Binary)
    If iSpc <> 0 Then iCount += 1
  Loop While iSpc <> 0

  ' Now check any possible word-wrapped long lines
  sStrTmp = sText.Split(" "c)
  mlbl.Text = Nothing
  For iCont = 0 To sStrTmp.GetUpperBound(0)
    ' Second pass, greedy: words are added while the label fits. The word that overflows starts a
    ' new line, counted in iLin.
    sWord = IIf(mlbl.PreferredWidth = 0, Nothing, " ")
    mlbl.Text &= sWord & sStrTmp(iCont)

    If mlbl.PreferredWidth > iMaxWidth Then
      mlbl.Text = sStrTmp(iCont)
      iLin = iLin + 1
    End If
  Next

  ' Free the resourses
  sStrTmp = Nothing
  mlbl = Nothing

  ' Calculate actual height of the control
  Return fontFont.Height * (iLin + iCount)
End Function


' ***********************************************************
' * Efecto fade in
' * Permite que la ventana se vuelva visible paulatinamente
' ***********************************************************
Private Sub EffectFadeIn()
  Dim iShoVal As Single
  Opacity = 0
  Visible = True
  ' Adding a Single step of 0.1 collects rounding error, so the last step may stop short of
  ' pBalloon.Opacity. Opacity is set to it afterwards.
  For iShoVal = 0.0 To pBalloon.Opacity Step 0.1
    Opacity = iShoVal
    Refresh()
    System.Threading.Thread.Sleep(1)
  Next iShoVal

  Opacity = pBalloon.Opacity
  Refresh()
End Sub

' ***********************************************************
' * Efecto fade out
' * Permite que la ventana se desvanezca paulatinamente
' ***********************************************************
Private Sub EffectFadeOut()
  Dim iShoVal As Single

  ' For the same rounding reason, the last step may stop just above 0.
  For iShoVal = 1 To 0 Step -0.1
    Opacity = iShoVal
    Refresh()
    System.Threading.Thread.Sleep(1)
  Next iShoVal
End Sub

' ***********************************************************
' * Efecto flashing
' * Hace titilar la ventana haciendolo visible<->invisible
' ***********************************************************
Private Sub EffectFlashing()
  Dim iShoVal As Single
  Dim iEspera As Integer = 100

  Opacity = 0

  ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
  Me.Refresh()

  Visible = False
  Opacity = pBalloon.Opacity

  ' (2-Refresh) Como Refresh cambia el Z-order
  ' Repongo el estado topmost
  Visible = True
  Refresh()

  System.Threading.Thread.Sleep(iEspera)

  ' Runs twice (0 and 1), each pass an off/on flash of 100 ms per phase. With the first pause, the
  ' calling thread is blocked for about 500 ms.
  For iShoVal = 0 To 1 Step 1
    Opacity = 0
    Refresh()
    System.Threading.Thread.Sleep(iEspera)
    Opacity = pBalloon.Opacity
    Refresh()
    System.Threading.Thread.Sleep(iEspera)
  Next iShoVal
End Sub

''' <summary>
''' Only FadeInOut has a closing effect; every other style closes at once.
''' </summary>
Friend Sub MakeCloseEffect()
  ' Hide effect
  Select Case miShowEffect
    Case Balloon.ShowEffectsConst.FadeInOut
      EffectFadeOut()
  End Select
End Sub

' ***********************************************************
' * Efecto fade in
' * Permite que la ventana se vuelva visible paulatinamente
' * SW = Mode Software Rendering
' ***********************************************************
Private Sub EffectFadeIn_SW()
  Dim iShoVal As Single
  Opacity = 0
  For iShoVal = 0.0 To pBalloon.Opacity Step 0.1
    Opacity = iShoVal
    Refresh()
    System.Threading.Thread.Sleep(1)
  Next iShoVal

  Opacity = pBalloon.Opacity
  Refresh()
End Sub

' ***********************************************************
' * Efecto fade out
' * Permite que la ventana se desvanezca paulatinamente
' * SW = Mode Software Rendering
' ***********************************************************
Private Sub EffectFadeOut_SW()
  Dim iShoVal As Single

  For iShoVal = 1 To 0 Step -0.1
    Opacity = iShoVal
    Refresh()
    System.Threading.Thread.Sleep(1)
  Next iShoVal
End Sub

' ***********************************************************
' * Efecto flashing
' * Hace titilar la ventana haciendolo visible<->invisible
' * SW = Mode Software Rendering
' ***********************************************************
Private Sub EffectFlashing_SW()
  Dim iShoVal As Single
  Dim iEspera As Integer = 100

  Opacity = 0

  ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
  Me.Refresh()

  Opacity = pBalloon.Opacity
  Me.Refresh()

  System.Threading.Thread.Sleep(iEspera)

  For iShoVal = 0 To 1 Step 1
    Opacity = 0
    Me.Refresh()
    System.Threading.Thread.Sleep(iEspera)
    Opacity = pBalloon.Opacity
    Me.Refresh()
    System.Threading.Thread.Sleep(iEspera)
  Next iShoVal
End Sub

Friend Sub MakeOpenEffect_SW()
  ' Showing effect
  Select Case miShowEffect
    Case Balloon.ShowEffectsConst.FadeIn, Balloon.ShowEffectsConst.FadeInOut
      EffectFadeIn_SW()

    Case Balloon.ShowEffectsConst.Flashing
      EffectFlashing_SW()

  End Select
End Sub

Friend Sub MakeCloseEffect_SW()
  ' Hide effect
  Select Case miShowEffect
    Case Balloon.ShowEffectsConst.FadeInOut
      EffectFadeOut_SW()
  End Select
End Sub

''' <summary>
''' For Tile and Center, the prepared image is drawn once at its own size at (0,0) over BackColor.
''' The base painting, with its BackgroundImageLayout, is not used for these styles.
''' </summary>
Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
  ' * Suppress the default background
  ' * Has Background Image?
  If Me.BackgroundImage Is Nothing Then
    ' No, erase the background
    pevent.Graphics.Clear(Me.BackColor)
    Exit Sub
  End If

  ' Yes
  If miBGroundStyle = Balloon.BackgroundStyleConst.Tile _
                  Or miBGroundStyle = Balloon.BackgroundStyleConst.UpLeftCorner Then
    ' Erase the background for clean the image mirroring
    pevent.Graphics.Clear(Me.BackColor)

    ' Draw the image at the left-top corner
    pevent.Graphics.DrawImage(Me.BackgroundImage, 0, 0, _
                          Me.BackgroundImage.Width, Me.BackgroundImage.Height)
  Else
    ' Default painting
    MyBase.OnPaintBackground(pevent)
  End If
End Sub

''' <summary>
''' The border is drawn first, so the icon and separator line appear on top of it.
''' </summary>
Private Sub frmBlnBase_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
  ' Balloon attributes
  DrawBalloonBorder(e)

  If mIcon.HasIcon Then
    DrawIcon(e)
  End If

  ' Dibujo la linea separadora opcional
  If mbSepLine Then
    DrawSepLine(e)
  End If
End Sub

Private Sub frmBlnBase_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
  ' Can the balloon be moved by the user ?
  If pBalloon.UserMove = False Then Exit Sub

  ' Move balloon - if left button (pressed) Mouse-down
  If e.Button = MouseButtons.Left Then
    ' The new balloon position is the mouse position
    Dim newPos As Point = Control.MousePosition
    ' Find the top-left corner of the balloon,
    newPos.Offset(mMouseOffset.X, mMouseOffset.Y)
    ' new coordinates
    Me.Location = newPos
  End If
End Sub

''' <summary>
''' The offset is the negated click point inside the form. For example, pressing at (30, 40) and
''' dragging the cursor to (500, 300) moves the form to (470, 260), so the grabbed point stays under
''' the cursor.
''' </summary>
Private Sub frmBlnBase_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
  ' Save for MouseMove
  mMouseOffset = New Point(-e.X, -e.Y)
End Sub

Private Sub frmBlnBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
  ' Effects run only when gbLayeredWin is set. Any exception inside an effect is ignored, and the
  ' form stays as the effect left it.
  If gbLayeredWin Then

    ' * Windwos 2000 or XP supports LAYERED windows
    Try
      Select Case miShowEffect
        Case Balloon.ShowEffectsConst.None
          ' No proccessing requiered
        Case Balloon.ShowEffectsConst.FadeIn, Balloon.ShowEffectsConst.FadeInOut
          ' Hidden first; EffectFadeIn then shows it starting from Opacity 0.
          Me.Visible = False
          EffectFadeIn()
        Case Balloon.ShowEffectsConst.Flashing
          EffectFlashing()
      End Select
    Catch
    End Try
  End If
End Sub

Private Sub frmBlnBase_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
  ' ******************************************************************
  ' Ventana activada en modo efecto fade out
  ' ******************************************************************
  If gbLayeredWin Then
    ' * Windwos 2000 or XP supports LAYERED windows
    Select Case miShowEffect
      Case Balloon.ShowEffectsConst.FadeInOut
        EffectFadeOut()
    End Select
  End If
End Sub

''' <summary>
''' Stops animations only when a character object exists and StopAniOnClose is set. Errors are
''' ignored.
''' </summary>
Friend Sub StopCharAnimation()
  Try
    ' Stop all the animations
    If Not pBalloon.moCharacterObj Is Nothing And pBalloon.StopAniOnClose Then
      pBalloon.moCharacterObj.Stop()
    End If
  Catch
  End Try
End Sub
End Class
