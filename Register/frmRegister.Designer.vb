Partial Class frmRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lnklWebReg As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents txtRName As System.Windows.Forms.TextBox
    Friend WithEvents txtRCode As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnGenCode As System.Windows.Forms.Button
    Friend WithEvents txtRCGen As System.Windows.Forms.TextBox
    Friend WithEvents btnGenUdCode As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegister))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lnklWebReg = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.txtRName = New System.Windows.Forms.TextBox()
        Me.txtRCode = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.txtRCGen = New System.Windows.Forms.TextBox()
        Me.btnGenCode = New System.Windows.Forms.Button()
        Me.btnGenUdCode = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(291, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "OnLine Registration is available in the BalloonDialog site:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(48, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(336, 40)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Please, enter your registration name and your registration code to unblock Ballo" & _
        "onDialog©. These data will be send to you with the OnLine Registration."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Registration &Name:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Registration &Code:"
        '
        'lnklWebReg
        '
        Me.lnklWebReg.AutoSize = True
        Me.lnklWebReg.Location = New System.Drawing.Point(8, 24)
        Me.lnklWebReg.Name = "lnklWebReg"
        Me.lnklWebReg.Size = New System.Drawing.Size(289, 16)
        Me.lnklWebReg.TabIndex = 24
        Me.lnklWebReg.TabStop = True
        Me.lnklWebReg.Text = "http://www.vendor.example/balloondialog/register.htm"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(254, 156)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(124, 40)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 56)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 26
        Me.PictureBox2.TabStop = False
        '
        'txtRName
        '
        Me.txtRName.Location = New System.Drawing.Point(8, 128)
        Me.txtRName.Name = "txtRName"
        Me.txtRName.Size = New System.Drawing.Size(200, 20)
        Me.txtRName.TabIndex = 1
        Me.txtRName.Text = ""
        '
        'txtRCode
        '
        Me.txtRCode.Location = New System.Drawing.Point(8, 176)
        Me.txtRCode.Name = "txtRCode"
        Me.txtRCode.Size = New System.Drawing.Size(200, 20)
        Me.txtRCode.TabIndex = 3
        Me.txtRCode.Text = ""
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.Location = New System.Drawing.Point(296, 216)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'btnRegister
        '
        Me.btnRegister.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnRegister.Enabled = False
        Me.btnRegister.Location = New System.Drawing.Point(208, 216)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(80, 23)
        Me.btnRegister.TabIndex = 4
        Me.btnRegister.Text = "&Register"
        '
        'txtRCGen
        '
        Me.txtRCGen.Location = New System.Drawing.Point(8, 208)
        Me.txtRCGen.Name = "txtRCGen"
        Me.txtRCGen.Size = New System.Drawing.Size(136, 20)
        Me.txtRCGen.TabIndex = 27
        Me.txtRCGen.Text = ""
        Me.txtRCGen.Visible = False
        '
        'btnGenCode
        '
        Me.btnGenCode.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnGenCode.Location = New System.Drawing.Point(144, 208)
        Me.btnGenCode.Name = "btnGenCode"
        Me.btnGenCode.Size = New System.Drawing.Size(56, 16)
        Me.btnGenCode.TabIndex = 28
        Me.btnGenCode.Text = "Gen."
        Me.btnGenCode.Visible = False
        '
        'btnGenUdCode
        '
        Me.btnGenUdCode.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnGenUdCode.Location = New System.Drawing.Point(144, 224)
        Me.btnGenUdCode.Name = "btnGenUdCode"
        Me.btnGenUdCode.Size = New System.Drawing.Size(80, 16)
        Me.btnGenUdCode.TabIndex = 29
        Me.btnGenUdCode.Text = "Gen. Update"
        Me.btnGenUdCode.Visible = False
        '
        'frmRegister
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(386, 248)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.btnGenUdCode)
        Me.Controls.Add(Me.btnGenCode)
        Me.Controls.Add(Me.txtRCGen)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtRCode)
        Me.Controls.Add(Me.txtRName)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lnklWebReg)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BalloonDialog 7.1 for .Net Register Form"
        Me.ResumeLayout(False)

    End Sub

End Class
