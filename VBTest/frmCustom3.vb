Imports System.ComponentModel
Imports System.Windows.Forms
Imports system.resources

Public Class frmCustom3

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Answer and Ignore both just close the dialog.
    ''' </summary>
    Private Sub BdButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BdButton1.Click
        Me.Close()
    End Sub

    Private Sub BdButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BdButton2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each key goes to both buttons so the shortcuts marked with &amp; in Answer and Ignore can
    ''' fire.
    ''' </summary>
    Private Sub frmCustom3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        BdButton1.CheckMnemonicKey(sender, e)
        BdButton2.CheckMnemonicKey(sender, e)
    End Sub
End Class
