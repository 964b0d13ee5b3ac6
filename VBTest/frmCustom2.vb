''' <summary>
''' A dialog form in which a label serves as the visible face of an option button: clicking either
''' one shows a message, and pressing the mouse on the label moves focus to the button. While the
''' button has focus, the form paints a dotted silver outline around the label. The Enter and Leave
''' handlers set a shared flag and repaint only the strip around the label, and Paint reads that
''' flag. Two other buttons close the form.
''' </summary>
Public Class frmCustom2
    Inherits BlnDialog7.BalloonIt

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set by Enter and cleared by Leave, this flag is read by Paint to decide whether the outline
    ''' is drawn.
    ''' </summary>
    Private mbDrawFocus As Boolean
    Private Sub BdButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BdButton1.Click
        Me.Close()
    End Sub

    Private Sub frmCustom2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If mbDrawFocus Then
            ' The custom dash draws 3 pixels and skips 3, which gives a dotted line.
            Dim dash() As Single = {3, 3}
            Dim focusPen As New Pen(Color.Silver)
            focusPen.EndCap = Drawing2D.LineCap.Flat
            focusPen.StartCap = Drawing2D.LineCap.Flat
            focusPen.DashPattern = dash
            focusPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
            focusPen.Width = 1
            ' With a 1-pixel pen, DrawRectangle spans Width+1 pixels, so the outline sits just
            ' outside the label. If Left is 10 and Width is 50, the label covers columns 10 to 59
            ' and the outline falls on columns 9 and 60.
            e.Graphics.DrawRectangle(focusPen, lblOptButton1.Left - 1, lblOptButton1.Top - 1, lblOptButton1.Width + 1, lblOptButton1.Height + 1)
            focusPen.Dispose()
        End If
    End Sub

    Private Sub btnOptButton1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptButton1.Enter
        mbDrawFocus = True
        ' Width+2 from Left-1 covers exactly the columns Paint draws, so only the outline area is
        ' repainted.
        Invalidate(New Rectangle(Me.lblOptButton1.Left - 1, Me.lblOptButton1.Top - 1, Me.lblOptButton1.Width + 2, Me.lblOptButton1.Height + 2))
    End Sub

    Private Sub btnOptButton1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptButton1.Leave, lblOptButton1.Leave
        mbDrawFocus = False
        ' Invalidating the same area as Enter erases the outline.
        Invalidate(New Rectangle(Me.lblOptButton1.Left - 1, Me.lblOptButton1.Top - 1, Me.lblOptButton1.Width + 2, Me.lblOptButton1.Height + 2))
    End Sub

    Private Sub btnOptButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptButton1.Click, lblOptButton1.Click
        MsgBox("You pressed the OptionButton.")
    End Sub

    Private Sub lblOptButton1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblOptButton1.MouseDown
        ' Focusing the button raises its Enter event, so pressing on the label also shows the
        ' outline.
        btnOptButton1.Focus()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
