''' <summary>
''' Shows version and support, web and registration links in a dialog; built as an about box it
''' hides the registration controls and shortens itself, and each link opens its own text through
''' the shell, then closes the dialog.
''' </summary>
Friend Class frmTrialInfo

    Public Sub New(ByVal AboutForm As Boolean)
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        If AboutForm Then
            Label3.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            Label7.Visible = False
            lnklRegister.Visible = False

            ' Only the about layout sets a height; otherwise the designer's size stays.
            Me.Height = 198
        End If

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    Private Sub frmTrialInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reads the version of the assembly holding this form, not of the host application.
        lblVersion.Text = "Version: " & Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
    End Sub

    Private Sub lnklSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklSupport.LinkClicked
        ' The label's text is used as the mail address, so editing it changes the recipient.
        System.Diagnostics.Process.Start("mailto:" & sender.text)
        Me.Close()
    End Sub
    Private Sub lnklWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklWebSite.LinkClicked
        System.Diagnostics.Process.Start(sender.text)
        Me.Close()
    End Sub
    Private Sub lnklRegister_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklRegister.LinkClicked
        System.Diagnostics.Process.Start(sender.text)
        Me.Close()
    End Sub

End Class
