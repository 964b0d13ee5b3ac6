Imports System.Windows.Forms

Public Class frmSpeak
    Inherits System.Windows.Forms.Form

    Private Sub frmSpeak_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' Bln is shared through modCharacter, so this window puts back the pitch and speed it set.
        modCharacter.Bln.ResetProperties()

    End Sub

    Private Sub btnSpeak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpeak.Click

        ' A pitch or speed of 0 leaves the speech engine's own value.
        modCharacter.Bln.TextToSpeak = txtText.Text
        modCharacter.Bln.CharPitch = CInt(nudPitch.Value)
        modCharacter.Bln.CharSpeed = CInt(nudSpeed.Value)
        ' The tip closes by itself once the character has finished speaking.
        modCharacter.Bln.TipBalloon(txtText.Text)

    End Sub

End Class
