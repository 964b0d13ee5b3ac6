''' <summary>
''' A form whose constructor calls InitializeComponent, and which closes itself when BdButton1 is
''' clicked.
''' </summary>
Public Class frmCustom1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub BdButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BdButton1.Click
        Me.Close()
    End Sub

End Class
