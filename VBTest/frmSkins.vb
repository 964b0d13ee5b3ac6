' Lets the user choose a skin file, assign it to the shared balloon object modCharacter.Bln, and
' try three balloon kinds: a message balloon, a form balloon with buttons and options, and a tip
' balloon. Each handler sets state on that one Bln object, and closing the form calls
' ResetProperties on it. msText and msCaption are scratch strings that each demo overwrites before
' use.
Imports System.Windows.Forms

Public Class frmSkins
    Inherits System.Windows.Forms.Form

    Private msText As String
    Private msCaption As String

    Private Sub frmSkins_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' Each close of the form calls ResetProperties on the same Bln object that the handlers
        ' below set up.
        modCharacter.Bln.ResetProperties()

    End Sub

    Private Sub btnExSkinPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExSkinPath.Click

        Dim fdPath As New OpenFileDialog()

        fdPath.Title = "Skin Path"
        fdPath.Filter = "BalloonDialog skins (*.bds)|*.bds"
        fdPath.FileName = ""
        fdPath.CheckFileExists = True
        fdPath.ShowDialog()

        ' When the dialog is cancelled, FileName keeps the empty string set above, which equals
        ' vbNullString in VB, so the text box keeps its previous path.
        If fdPath.FileName = vbNullString Then
            Exit Sub
        Else
            txtSkinPath.Text = fdPath.FileName
        End If

    End Sub

    Private Sub btnLoadSkin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadSkin.Click

        ' Setting SkinFile is the whole load step, and the text box path is passed on as typed.
        modCharacter.Bln.SkinFile = txtSkinPath.Text
        MsgBox("The skin is loaded, please, try again the examples.")


    End Sub

    Private Sub lnklSMakerSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklSMakerSite.LinkClicked

        ' The label's own text is taken late-bound from sender and started as the target.
        Process.Start(sender.text)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        msText = "This is an example of a simple BalloonDialog with caption and icon."
        msCaption = "BalloonDialog example"
        modCharacter.Bln.Message(msText, msCaption, BlnDialog7.Balloon.MessageBalloonButtons.OK, BlnDialog7.Balloon.MessageBalloonIcon.IcoExclamation)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        'Un FormBalloon permite la agregación de controles y efectos a un lienzo o formulario. 
        Bln.FormBalloon.Buttons.Add("&Suggest")
        Bln.FormBalloon.Buttons.Add("&Cancel")
        Bln.FormBalloon.Icon = BlnDialog7.Balloon.MessageBalloonIcon.IcoExclamation
        Bln.FormBalloon.Caption = "What can I do with BalloonDialog?"
        Bln.FormBalloon.Text = "Please, select one of the following options."
        Bln.FormBalloon.OptionButtons.Add("&Show a message in a balloon with common buttons.")
        Bln.FormBalloon.OptionButtons.Add("&Accept user inputs from the balloon.")
        Bln.FormBalloon.OptionButtons.Add("Allow the user to select &options from the balloon.")
        Bln.FormBalloon.Comment = "You can put a comment here."
        Bln.FormBalloon.SepLine = True ' Agrega una línea de separación para los botones y comentarios
        ' The dialog is shown only after every button, option, text and the separator line are set
        ' on FormBalloon.
        Bln.ShowFormBalloonDialog()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        msText = "This is a TipBalloon. Note that the application doesn't lose the focus and the user can continue working. Click inside to close it."
        ' Two optional arguments are left empty, so their declared defaults apply.
        Bln.TipBalloon(msText, 1, True, , , 150)

    End Sub

End Class
