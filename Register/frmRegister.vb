Imports Microsoft.Win32

Public Class frmRegister

    Private Const REG_LICENSESKEY As String = "Licenses"
    Private Const BARRA As String = "\"

    Private Const STR_UPDATETAG As String = "ud"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmRegister())
    End Sub

    Private Sub frmRegister_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim X1, Y1, X2, Y2 As Integer

        X1 = 8
        ' Me.Width includes the form border, so the line would run past the client area without
        ' the extra 8.
        X2 = Me.Width - 8 - 8 'The - 8 allows for the form border.

        Y1 = 46
        Y2 = Y1

        'draw three-d line
        e.Graphics.DrawLine(SystemPens.ControlDark, X1, Y1 - 1, X2, Y2 - 1)
        e.Graphics.DrawLine(SystemPens.ControlLightLight, X1, Y1, X2, Y2)

        ' This follows txtRCode, so moving the textbox moves the second line too.
        Y1 = txtRCode.Top + txtRCode.Height + 8
        Y2 = Y1
        'draw three-d line
        e.Graphics.DrawLine(SystemPens.ControlDark, X1, Y1 - 1, X2, Y2 - 1)
        e.Graphics.DrawLine(SystemPens.ControlLightLight, X1, Y1, X2, Y2)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub lnklWebReg_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklWebReg.LinkClicked

        Process.Start(sender.Text)

    End Sub

    Private Sub txtRCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRCode.TextChanged

        ' In VB, a string compared with Nothing is compared as "", so the button is enabled only
        ' for non-empty text.
        btnRegister.Enabled = (txtRCode.Text <> Nothing)

    End Sub

    Private Sub btnGenCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenCode.Click

        txtRCGen.Text = MakeRegCode(txtRName.Text)

    End Sub

    Private Sub btnGenUdCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenUdCode.Click

        txtRCGen.Text = MakeUpdateRegCode(txtRName.Text)

    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click

        ' The comparison is case-sensitive, so "UD" is checked as an ordinary code.
        If Mid(txtRCode.Text, 5, 2) = STR_UPDATETAG Then
            ' Check RegCode with Update enable
            CheckRegCodeUpdate()
        Else
            ' Check RegCode without Update enable
            CheckRegCode()
        End If

    End Sub

    Private Function MakeRegCode(ByVal RegName As String) As String

        Dim i, ii As Integer
        Dim UCodR1, Key1, Key2, UCodR2 As String

        ' Make the first part
        For i = 1 To Len(RegName)
            ' Every character adds a number of at least 4 and no leading zero. Only the first ten
            ' digits are ever used, so the rest of a long name never changes the code.
            UCodR1 = UCodR1 + CStr(Asc(Mid(RegName, i, 1)) \ 3 + 4) 'Integer division
        Next

        Key1 = Mid(UCodR1, 1, 5)

        ' Short names are padded with 6, 7, 8 and so on. An empty name gives "678910", six digits,
        ' and Mid keeps only the first five after the offset is added.
        ii = 5 - Len(Key1)
        If ii > 0 Then
            For i = 1 To ii
                Key1 = Key1 + CStr(5 + i)
            Next
        End If
        If Mid(Key1, 1, 1) = "0" Then Key1 = "1" + Mid(Key1, 2, 5)
        ' The number is cut to its first five digits, so a sum that reaches six digits loses its
        ' last one: 99500 + 888 = 100388 gives "10038". For example, "25678" + 888 = 26566.
        Key1 = Mid(Int(Key1) + 888, 1, 5)

        For i = 1 To 5
            ' Each digit d at position i becomes the character d + 63 + 3*i. With Option Strict
            ' Off the digit string is added as a number, so digit 2 at i = 1 gives 68, which is
            ' "D".
            Key2 = Key2 + Chr(Mid(Key1, i, 1) + 63 + i * 3)
        Next
        Key1 = Key2

        UCodR2 = Mid(UCodR1, 6, 5)

        ii = 5 - Len(UCodR2)
        If ii > 0 Then
            For i = 1 To ii
                UCodR2 = UCodR2 + CStr(5 + i)
            Next
        End If
        ' Digits taken from the middle can start with "0". Int would drop that zero and leave
        ' fewer than five digits, so it is replaced with "1".
        If Mid(UCodR2, 1, 1) = "0" Then UCodR2 = "1" + Mid(UCodR2, 2, 5)
        UCodR2 = Mid(Int(UCodR2) + 888, 1, 5)

        Key2 = ""
        For i = 1 To 5
            Key2 = Key2 + Chr(Mid(UCodR2, i, 1) + 63 + i * 3)
        Next
        UCodR2 = Key2

        ' Return with a visibly format
        MakeRegCode = "BD70" + "-" + Key1 + "-" + UCodR2

    End Function

    ''' <summary>
    ''' This is the same scheme as MakeRegCode but with offset 877 and the "ud" tag. The tag puts
    ''' "ud" at characters 5-6, which btnRegister_Click uses to choose the check.
    ''' </summary>
    Private Function MakeUpdateRegCode(ByVal RegName As String) As String

        Dim i, ii As Integer
        Dim UCodR1, Key1, Key2, UCodR2 As String

        ' Make the first part
        For i = 1 To Len(RegName)
            UCodR1 = UCodR1 + CStr(Asc(Mid(RegName, i, 1)) \ 3 + 4) ' Integer division
        Next

        Key1 = Mid(UCodR1, 1, 5)

        ii = 5 - Len(Key1)
        If ii > 0 Then
            For i = 1 To ii
                Key1 = Key1 + CStr(5 + i)
            Next
        End If
        If Mid(Key1, 1, 1) = "0" Then Key1 = "1" + Mid(Key1, 2, 5)
        Key1 = Mid(Int(Key1) + 877, 1, 5)

        For i = 1 To 5
            Key2 = Key2 + Chr(Mid(Key1, i, 1) + 63 + i * 3)
        Next
        Key1 = Key2

        UCodR2 = Mid(UCodR1, 6, 5)

        ii = 5 - Len(UCodR2)
        If ii > 0 Then
            For i = 1 To ii
                UCodR2 = UCodR2 + CStr(5 + i)
            Next
        End If
        If Mid(UCodR2, 1, 1) = "0" Then UCodR2 = "1" + Mid(UCodR2, 2, 5)
        UCodR2 = Mid(Int(UCodR2) + 877, 1, 5)

        Key2 = ""
        For i = 1 To 5
            Key2 = Key2 + Chr(Mid(UCodR2, i, 1) + 63 + i * 3)
        Next
        UCodR2 = Key2

        ' Return with a visibly format
        MakeUpdateRegCode = "BD70" + STR_UPDATETAG + "-" + Key1 + "-" + UCodR2

    End Function

    Private Sub Registrar()

        Dim Reg As RegistryKey

        ' The parent key is created first so that it holds the notice text before the licence
        ' subkeys are added under it.
        Reg = Registry.ClassesRoot.CreateSubKey(REG_LICENSESKEY)
        If Not (Reg Is Nothing) Then
            Reg.SetValue(Nothing, "Licensing: Copying the keys may be a violation of established copyrights.")
            Reg.Close()
        End If

        Reg = Registry.ClassesRoot.CreateSubKey(REG_LICENSESKEY + BARRA + "4A843779-0AAA-4F92-AD07-2FFD0289FAD8")
        If Not (Reg Is Nothing) Then
            Reg.SetValue(Nothing, "soojwqojjqpqnqpqommjqjkjsktkjqqtechd")
            Reg.Close()
        End If

        Reg = Registry.ClassesRoot.CreateSubKey(REG_LICENSESKEY + BARRA + "02C671AA-2303-48c0-897B-5CEA7BDA29B9")
        If Not (Reg Is Nothing) Then
            Reg.SetValue(Nothing, "soojwqojjqpqnqpqommjqjkjsktkjqqtechw")
            Reg.Close()
        End If

    End Sub

    ''' <summary>
    ''' This returns False when none of the three keys exists or matches.
    ''' </summary>
    Private Function CheckPreviousLicenses() As Boolean

        Dim Reg As RegistryKey
        Dim Res As Boolean

        ' PREVIOUS LICENSE -balloondialog-
        Reg = Registry.ClassesRoot.OpenSubKey(REG_LICENSESKEY + BARRA + "0DD909BC-1653-4A82-ACC4-64A4BE8E4A79")
        If Not (Reg Is Nothing) Then
            Res = ("qhkomhuhmoihohihqihojhkhviqioojhqowi" = Reg.GetValue(Nothing, Nothing).ToString())
            Reg.Close()
            If Res Then CheckPreviousLicenses = True : Exit Function
        End If

        ' PREVIOUS LICENSE -PSHApp-
        Reg = Registry.ClassesRoot.OpenSubKey("Licenses\968C5DE0-8D94-4696-9AD7-8C98F12EFE3B")
        If Not (Reg Is Nothing) Then
            Res = ("uqojwqojjqpqnqpqokkjqjkjsktkjqqqjjuk" = Reg.GetValue(Nothing, Nothing).ToString())
            Reg.Close()
            If Res Then CheckPreviousLicenses = True : Exit Function
        End If

        ' PREVIOUS LICENSE -balloonit6-
        Reg = Registry.ClassesRoot.OpenSubKey("Licenses\D0449725-AC1A-4D4F-8A62-AB6C5F19BC0C")
        If Not (Reg Is Nothing) Then
            Res = ("qjjjqqpqjjpjnqjjxpqqkjjqvpykljojvjup" = Reg.GetValue(Nothing, Nothing).ToString())
            Reg.Close()
            If Res Then CheckPreviousLicenses = True : Exit Function
        End If

    End Function

    Private Sub CheckRegCode()

        Dim valid As Boolean

        valid = (txtRCode.Text = MakeRegCode(txtRName.Text))

        If valid Then
            ' Quedó registrado
            Registrar()
            MsgBox("Thank you for registering BalloonDialog© 7 for .Net")
            Me.Close()
        Else
            ' Código de registro incorrecto
            MsgBox("Invalid Code. Make sure you enter your registration name an registration code exactly.")
            txtRCode.SelectAll()
            txtRCode.Focus()
        End If

    End Sub

    Private Sub CheckRegCodeUpdate()

        Dim valid As Boolean

        valid = (txtRCode.Text = MakeUpdateRegCode(txtRName.Text))

        ' The previous-licence check runs before the code is judged, so a user without an earlier
        ' licence gets this message even when the code is wrong.
        If Not CheckPreviousLicenses() Then
            Dim mnjPrevious As String
            mnjPrevious = "This is an update registration code and you don’t have a previous License installed " + _
                "of BalloonDialog 6.x or BalloonIt."
            mnjPrevious += (vbCrLf + "To reinstall the previous License, run the Register.exe of your " + _
                "BalloonDialog 6.x or BalloonIt and type your old Registration Name and Code, then, continue " + _
            "with this registration.")
            MsgBox(mnjPrevious, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If valid Then
            ' Quedó registrado
            Registrar()
            MsgBox("Thank you for update to BalloonDialog© 7 for .Net")
            Me.Close()
        Else
            ' Código de registro incorrecto
            MsgBox("Invalid Code. Make sure you enter your registration name an registration code exactly.")
            txtRCode.SelectAll()
            txtRCode.Focus()
        End If

    End Sub

End Class
