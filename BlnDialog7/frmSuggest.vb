' Shows a bitmap-shaped, topmost suggestion window beside an agent character without taking focus,
' for a Balloon owner. InicializarForm picks the image and transparency colour, arms the timeout,
' cuts the window shape with BitmapToRegion, places it with MoveToAgent and then runs the chosen
' show effect. A click or the timer tick ends the suggestion. Each fades out under FadeInOut and
' closes the form. A click also hides the balloon and raises the suggestion click with the stored
' ID, while a timeout only marks the balloon as not visible. The Load handler sizes the form from
' mbitmapRegion, so it relies on InicializarForm having set it.
Option Strict Off
Option Explicit On 
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Drawing2D
Friend Class frmSuggest

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Codigo Propio"
    ''' <summary>
    ''' Owning balloon, read for the image, opacity, effect, distances and character position, and
    ''' called back on click or timeout. It must be set before InicializarForm.
    ''' </summary>
    Public pBalloon As Balloon  'padre
    ''' <summary>
    ''' Identifier handed back to the balloon through RaiseSuggestClick when the user clicks.
    ''' </summary>
    Friend miIDSuggest As Integer = 0

    ''' <summary>
    ''' Image that supplies both the window shape and its background.
    ''' </summary>
    Private mbitmapRegion As Bitmap

    ''' <summary>
    ''' Requires pBalloon to be set first. TimeOut is in milliseconds: 0 keeps the suggestion until
    ''' clicked, and values above MAX_TMR_VAL are capped.
    ''' </summary>
    Public Sub InicializarForm(ByVal IDSuggest As Integer, _
              ByVal TimeOut As Integer)
        Dim oColorTransparent As Color

        miIDSuggest = IDSuggest

        ' If the balloon has no image of its own, the resource bitmap is used instead.
        mbitmapRegion = pBalloon.SuggestImage

        If mbitmapRegion Is Nothing Then
            mbitmapRegion = DirectCast(gResMan.GetObject(RESB_SUGGEST), Bitmap)
        End If

        ' The transparent colour is the top-left pixel of the palette bitmap when one is given,
        ' otherwise the top-left pixel of the image itself.
        If pBalloon.TransparencyKeyPalette Is Nothing Then
            oColorTransparent = mbitmapRegion.GetPixel(0, 0)
        Else
            oColorTransparent = pBalloon.TransparencyKeyPalette.GetPixel(0, 0)
        End If

        If TimeOut = 0 Then
            tmrTOut.Enabled = False
        Else
            tmrTOut.Enabled = True
            If TimeOut > MAX_TMR_VAL Then
                TimeOut = MAX_TMR_VAL
            End If
            tmrTOut.Interval = TimeOut
        End If

        'Oculto la ventana
        Me.Location = New Point(-(mbitmapRegion.Width + 300), -(mbitmapRegion.Height + 300))

        ' Any effect starts from full transparency so the window is not seen before the effect
        ' runs.
        If Not pBalloon.ShowEffect = Balloon.ShowEffectsConst.None Then
            Me.Opacity = 0
        End If

        ' SW_SHOWNOACTIVATE shows the window without stealing focus from the active application.
        ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)

        Me.Size = New Size(mbitmapRegion.Width, mbitmapRegion.Height)
        Me.Region = BitmapToRegion(mbitmapRegion, oColorTransparent)
        Me.BackgroundImage = mbitmapRegion
        ' MoveToAgent reads Me.Width and Me.Height, so the size has to be set before this call.
        Me.MoveToAgent()

        SetWindowPos(Me.Handle.ToInt32, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOSIZE Or SWP_NOMOVE Or SWP_NOACTIVATE)

        ' The effects loop with Thread.Sleep on the calling thread, so this method returns only
        ' after the effect has finished.
        Select Case pBalloon.ShowEffect
            Case Balloon.ShowEffectsConst.FadeIn, _
                 Balloon.ShowEffectsConst.FadeInOut
                ' Fade-in ends at pBalloon.Opacity.
                EffectFadeIn_SW()
            Case Balloon.ShowEffectsConst.Flashing
                EffectFlashing_SW()
            Case Balloon.ShowEffectsConst.None
                Me.Opacity = pBalloon.Opacity
        End Select

    End Sub

    ''' <summary>
    ''' Scans each row and turns every run of pixels that differ from the key colour into a
    ''' one-pixel-high rectangle, unioning them all into one region. If every pixel matches, or an
    ''' exception is caught, it returns Nothing.
    ''' </summary>
    Private Function BitmapToRegion(ByVal _img As Bitmap, _
                                    ByVal _matchColor As Color) As Region

        Dim _r, _column, _row As Int32
        ' Stays True until the first run is found; that run creates the Region and later runs are
        ' unioned into it.
        Dim _bitmapHasStarted As Boolean = True
        Dim _ReturnedRegion As Region
        Dim _bitmapProcessStarted As Boolean
        Dim _ColorActual As Color
        Dim _rectanguloActual As Rectangle

        Try

            ' The color we will make transparent
            _matchColor = Color.FromArgb(_matchColor.R, _matchColor.G, _matchColor.B)

            For _row = 0 To _img.Height - 1
                _bitmapProcessStarted = False
                ' A non-key pixel in column 0 opens a run at 0 before the column scan starts.
                _ColorActual = _img.GetPixel(0, _row)
                If Not _ColorActual.Equals(_matchColor) Then
                    _bitmapProcessStarted = True
                    _r = 0
                End If
                For _column = 0 To _img.Width - 1
                    _ColorActual = _img.GetPixel(_column, _row)

                    If _bitmapProcessStarted Then
                        ' The first key-coloured pixel closes the run. Width column - r excludes
                        ' it, so a run over columns 2 to 6 becomes Rectangle(2, row, 5, 1).
                        If _ColorActual.Equals(_matchColor) Then
                            _bitmapProcessStarted = False
                            If _bitmapHasStarted Then
                                _bitmapHasStarted = False
                                _rectanguloActual = New Rectangle(_r, _row, _column - _r, 1)
                                _ReturnedRegion = New Region(_rectanguloActual)
                            Else
                                _rectanguloActual = New Rectangle(_r, _row, _column - _r, 1)
                                _ReturnedRegion.Union(_rectanguloActual)
                            End If
                        End If
                    Else
                        If Not _ColorActual.Equals(_matchColor) Then
                            ' The bitmap has begun
                            _bitmapProcessStarted = True
                            _r = _column
                        End If
                    End If
                Next _column

                ' After the loop _column equals the width, so a run reaching the right edge is
                ' closed here. With width 10 and a run from column 7, that gives Rectangle(7, row,
                ' 3, 1).
                If _bitmapProcessStarted Then
                    _rectanguloActual = New Rectangle(_r, _row, _column - _r, 1)
                    If _bitmapHasStarted Then
                        _bitmapHasStarted = False
                        _ReturnedRegion = New Region(_rectanguloActual)
                    Else
                        _ReturnedRegion.Union(_rectanguloActual)
                    End If

                    _bitmapProcessStarted = False
                End If
            Next _row

            Return _ReturnedRegion
        Catch

        End Try

    End Function

    Private Sub SetRegionForm()

    End Sub

    ''' <summary>
    ''' Raises opacity in 0.1 steps with a 1 ms pause, refreshing so each step is painted. For a
    ''' balloon opacity of 0.8 that is about nine steps.
    ''' </summary>
    Private Sub EffectFadeIn_SW()
        Dim dStep As Single
        Me.Opacity = 0
        For dStep = 0 To pBalloon.Opacity Step 0.1
            Me.Opacity = dStep
            Me.Refresh()
            System.Threading.Thread.Sleep(1)
        Next
        ' Set exactly to the balloon's opacity, since adding 0.1 as Single can stop short of it.
        Me.Opacity = pBalloon.Opacity
        Me.Refresh()
    End Sub

    Private Sub EffectFadeOut_SW()
        Dim dStep As Single
        ' Always fades from fully opaque toward 0, whatever the balloon's opacity was.
        For dStep = 1 To 0 Step -0.1
            Me.Opacity = dStep
            Me.Refresh()
            System.Threading.Thread.Sleep(1)
        Next
    End Sub

    ''' <summary>
    ''' Shows the window at the balloon's opacity for 200 ms, then blinks it off and on twice,
    ''' because the loop runs for 0 and 1. This blocks for about one second.
    ''' </summary>
    Private Sub EffectFlashing_SW()
        Dim siCont As Single
        Dim itimeSleep As Integer = 200

        Me.Opacity = 0
        ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)
        Me.Refresh()
        Me.Opacity = pBalloon.Opacity
        Me.Refresh()
        System.Threading.Thread.Sleep(itimeSleep)
        For siCont = 0 To 1
            Me.Opacity = 0
            Me.Refresh()
            System.Threading.Thread.Sleep(itimeSleep)
            Me.Opacity = pBalloon.Opacity
            Me.Refresh()
            System.Threading.Thread.Sleep(itimeSleep)
        Next

    End Sub

    ''' <summary>
    ''' Places the window above the character, centred on it, when there is room above. Otherwise it
    ''' aligns the window's top with the character and puts it to the right, or to the left if the
    ''' right side would pass the primary screen width. Example: top 500, height 100, distance 10
    ''' gives Y 390; with left 200, character width 128 and form width 100, X is 200 + 64 - 50 =
    ''' 214.
    ''' </summary>
    Public Sub MoveToAgent()
        Dim iAgentLeft, iAgentTop, iAgentWidth As Integer
        Dim iSayWidth, iSayHeight, iBalloonDistanceX, iBalloonDistanceY As Integer
        Dim iNewX As Integer
        Dim iNewY As Integer
        Dim iScreenWidth, iScreenHeight As Integer

        iSayWidth = Me.Width
        iSayHeight = Me.Height
        iBalloonDistanceX = pBalloon.BalloonDistanceX
        iBalloonDistanceY = pBalloon.BalloonDistanceY

        iScreenWidth = Screen.PrimaryScreen.Bounds.Width
        iScreenHeight = Screen.PrimaryScreen.Bounds.Height

        GetCharacterData(iAgentLeft, iAgentTop, iAgentWidth)
        If iAgentTop > Me.Height + iBalloonDistanceY Then
            iNewY = iAgentTop - Me.Height - iBalloonDistanceY
        Else
            iNewY = iAgentTop
        End If

        If iAgentTop < 0 Then
            iNewY = 0
        End If

        ' iNewY is below iAgentTop only when the window was placed above, so this test chooses
        ' between centring and side placement.
        If iAgentTop > iNewY Then
            iNewX = iAgentLeft + iAgentWidth / 2 - Me.Width / 2
        Else
            'a la derecha
            If iAgentLeft + iAgentWidth + Me.Width + iBalloonDistanceX > iScreenWidth Then
                iNewX = iAgentLeft - Me.Width - iBalloonDistanceX
            Else
                iNewX = iAgentLeft + iAgentWidth + iBalloonDistanceX
            End If
        End If

        Me.Location = New Point(iNewX, iNewY)
    End Sub

    ''' <summary>
    ''' Reads the character position in the way that matches AgentObjectType. Any exception falls
    ''' back to the balloon's cached miChar values. For IAgentCharacterEx, only the width comes from
    ''' the cache.
    ''' </summary>
    Private Sub GetCharacterData(ByRef iAgentLeft As Integer, ByRef iAgentTop As Integer, ByRef iAgentWidth As Integer)

        ' Without a character object the type is forced to None, so the cached values are used.
        If pBalloon.moCharacterObj Is Nothing Then
            pBalloon.AgentObjectType = Balloon.AgentObjectTypeConst.None
        End If

        Try

            Select Case pBalloon.AgentObjectType
                Case Balloon.AgentObjectTypeConst.IAgentCtlCharacterEx

                    iAgentLeft = pBalloon.moCharacterObj.Left
                    iAgentWidth = pBalloon.moCharacterObj.Width
                    iAgentTop = pBalloon.moCharacterObj.Top

                Case Balloon.AgentObjectTypeConst.IAgentCharacterEx

                    pBalloon.moCharacterObj.GetPosition(iAgentLeft, iAgentTop)
                    iAgentWidth = pBalloon.miCharWidth

                Case Balloon.AgentObjectTypeConst.None

                    iAgentLeft = pBalloon.miCharLeft
                    iAgentWidth = pBalloon.miCharWidth
                    iAgentTop = pBalloon.miCharTop

            End Select

        Catch
            iAgentLeft = pBalloon.miCharLeft
            iAgentWidth = pBalloon.miCharWidth
            iAgentTop = pBalloon.miCharTop
        End Try


    End Sub

    ''' <summary>
    ''' Repeats the placement and topmost setting, then sizes the form from mbitmapRegion, which
    ''' InicializarForm must already have set.
    ''' </summary>
    Private Sub frmSuggest_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        SetRegionForm()
        Me.MoveToAgent()

        ShowWindow(Me.Handle.ToInt32, SW_SHOWNOACTIVATE)

        SetWindowPos(Me.Handle.ToInt32, HWND_TOPMOST, _
                     0, 0, 0, 0, SWP_NOSIZE Or SWP_NOMOVE Or SWP_NOACTIVATE)

        Me.Width = mbitmapRegion.Width
        Me.Height = mbitmapRegion.Height

    End Sub

    Private Sub frmSuggest_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                                                            Handles MyBase.MouseDown

        ' The fade-out runs before the balloon is hidden, so it is seen while the window is still
        ' shown.
        Select Case pBalloon.ShowEffect
            Case Balloon.ShowEffectsConst.FadeInOut
                EffectFadeOut_SW()
        End Select

        pBalloon.HideVirtual()
        ' Disabling the timer keeps a later Tick from running the timeout path for a suggestion
        ' that was already clicked.
        tmrTOut.Enabled = False
        pBalloon.RaiseSuggestClick(miIDSuggest)
        Me.Close()

    End Sub

    ''' <summary>
    ''' Timeout path: no click is raised, and the balloon is only marked as showing nothing.
    ''' </summary>
    Private Sub tmrTOut_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrTOut.Tick

        Select Case pBalloon.ShowEffect
            Case Balloon.ShowEffectsConst.FadeInOut
                EffectFadeOut_SW()
        End Select

        pBalloon.miVisibleBalloon = Balloon.VisibleBalloonConst.NoneVisible
        Me.Close()

    End Sub

#End Region
End Class
