Imports Microsoft.Win32
Imports Register

''' <summary>R1 and R2: the register form as its Main starts it. No valid code is ever entered.</summary>
Public Class RegisterTests

    <Fact>
    Public Sub Start_OpensTheFormWithItsPicturesAndIcon()
        Dim pictures As New List(Of Image), icon As Icon = Nothing
        ' The register form is the only step; its Cancel click closes the form and ends Main.
        Using New UI(Sub(f)
                         pictures.Add(CType(UI.Named(f, "PictureBox1"), PictureBox).Image)
                         pictures.Add(CType(UI.Named(f, "PictureBox2"), PictureBox).Image)
                         icon = f.Icon
                         UI.Click(f, "Cancel")
                     End Sub)
            frmRegister.Main()
        End Using
        ' Only the sizes of the two images are checked, not what they show.
        Assert.Equal(New Size(124, 40), pictures(0).Size)
        Assert.Equal(New Size(32, 32), pictures(1).Size)
        Assert.NotNull(icon)
    End Sub

    <Fact>
    Public Sub Register_RefusesAWrongCodeAndAnUpdateWithoutAnEarlierLicence()
        Dim enabled As New List(Of Boolean), messages As New List(Of String), selected As String = Nothing
        ' After the register form, the two message boxes raised by the two register clicks are
        ' answered in turn, and their texts are kept.
        Using New UI(Sub(f)
                         Dim code As TextBox = UI.Named(f, "txtRCode"), register As Button = UI.Named(f, "btnRegister")
                         ' Register starts disabled, is enabled once a name and a code are filled
                         ' in, and is disabled again when the code is cleared: False, True, False.
                         enabled.Add(register.Enabled)
                         UI.Named(f, "txtRName").Text = "Test User"
                         code.Text = "BD70-AAAAA-AAAAA"
                         enabled.Add(register.Enabled)
                         register.PerformClick()
                         ' After refusing the code, the form selects the whole code, so
                         ' SelectedText equals the typed text.
                         selected = code.SelectedText
                         ' The second code draws the update refusal, which is the second message.
                         code.Text = "BD70ud-AAAAA-AAAAA"
                         register.PerformClick()
                         code.Text = ""
                         enabled.Add(register.Enabled)
                         f.Close()
                     End Sub,
                     Sub(box)
                         messages.Add(UI.MessageText(box))
                         UI.Click(box, "OK")
                     End Sub,
                     Sub(box)
                         messages.Add(UI.MessageText(box))
                         UI.Click(box, "OK")
                     End Sub)
            frmRegister.Main()
        End Using
        Assert.Equal({False, True, False}, enabled)
        Assert.StartsWith("Invalid Code.", messages(0))
        Assert.Equal("BD70-AAAAA-AAAAA", selected)
        Assert.StartsWith("This is an update registration code and you don’t have a previous License", messages(1))
        ' Neither refusal may write the licence key under HKEY_CLASSES_ROOT; OpenSubKey returns
        ' Nothing when the key is absent.
        Assert.Null(Registry.ClassesRoot.OpenSubKey("Licenses\4A843779-0AAA-4F92-AD07-2FFD0289FAD8"))
    End Sub

End Class
