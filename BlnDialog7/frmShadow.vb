' Keeps a companion form 3 pixels down and right of a parent form, shaped so only the strip of the
' parent's outline that sticks out past it shows, and moves it whenever the parent moves.
Imports System.Drawing.Drawing2D
Friend Class frmShadow

    Public Sub New(ByVal parent As Form, ByVal rp As GraphicsPath)
        MyBase.New()
        InitializeComponent()
        regionPath1 = rp
        Dim shadowRegion As System.Drawing.Region = parent.Region.Clone
        shadowRegion.Translate(-3, -3)
        ' The result is the parent's region minus its copy shifted up-left by 3, which after the
        ' +3,+3 placement is the rim below and right of the parent.
        shadowRegion.Complement(parent.Region)
        Me.Region = shadowRegion
        parentForm1 = parent
        Dim loc As Point = parentForm1.Location
        loc.Offset(3, 3)
        Me.Location = loc
        Me.Size = parentForm1.Size
        AddHandler parentForm1.Move, AddressOf Me.OnParentFormMove
    End Sub

#Region "Codigo Propio"

    Private regionPath1 As GraphicsPath
    Private parentForm1 As Form          'THE Form TO WHICH I AM NEGATING

    Private Sub OnParentFormMove(ByVal sender As Object, ByVal e As EventArgs)
        Dim loc As Point = parentForm1.Location
        loc.Offset(3, 3)
        Me.Location = loc
        Me.Size = parentForm1.Size
    End Sub
#End Region

End Class
