<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSkins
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents txtSkinPath As System.Windows.Forms.TextBox
    Friend WithEvents btnExSkinPath As System.Windows.Forms.Button
    Friend WithEvents btnLoadSkin As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lnklSMakerSite As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSkins))
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPath = New System.Windows.Forms.Label
        Me.txtSkinPath = New System.Windows.Forms.TextBox
        Me.btnExSkinPath = New System.Windows.Forms.Button
        Me.btnLoadSkin = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.lnklSMakerSite = New System.Windows.Forms.LinkLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(8, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 25)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Example 1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(384, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "You can set a BalloonDialog Skin. The BalloonDialog Skin is a file developed by c" & _
        "haracters designers that contains all the images, colors and appearance propert" & _
        "ies used in the balloon."
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(8, 208)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(54, 13)
        Me.lblPath.TabIndex = 3
        Me.lblPath.Text = "&Skin path:"
        '
        'txtSkinPath
        '
        Me.txtSkinPath.Location = New System.Drawing.Point(8, 224)
        Me.txtSkinPath.Name = "txtSkinPath"
        Me.txtSkinPath.Size = New System.Drawing.Size(280, 20)
        Me.txtSkinPath.TabIndex = 4
        Me.txtSkinPath.Text = ""
        '
        'btnExSkinPath
        '
        Me.btnExSkinPath.Image = CType(resources.GetObject("btnExSkinPath.Image"), System.Drawing.Image)
        Me.btnExSkinPath.Location = New System.Drawing.Point(288, 224)
        Me.btnExSkinPath.Name = "btnExSkinPath"
        Me.btnExSkinPath.Size = New System.Drawing.Size(20, 21)
        Me.btnExSkinPath.TabIndex = 5
        '
        'btnLoadSkin
        '
        Me.btnLoadSkin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLoadSkin.Location = New System.Drawing.Point(312, 224)
        Me.btnLoadSkin.Name = "btnLoadSkin"
        Me.btnLoadSkin.Size = New System.Drawing.Size(72, 21)
        Me.btnLoadSkin.TabIndex = 6
        Me.btnLoadSkin.Text = "Load Skin"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(385, 14)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "1- Search the skin file. 2- Load the skin. 3- Try again the examples."
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(8, 88)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 25)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Example 2"
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button3.Location = New System.Drawing.Point(8, 120)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 25)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Example 3"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label4.Location = New System.Drawing.Point(8, 272)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(376, 32)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "If you are a character designer and you want to make your BalloonDialog Skin, go " & _
        "to:"
        '
        'lnklSMakerSite
        '
        Me.lnklSMakerSite.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.lnklSMakerSite.AutoSize = True
        Me.lnklSMakerSite.Location = New System.Drawing.Point(68, 286)
        Me.lnklSMakerSite.Name = "lnklSMakerSite"
        Me.lnklSMakerSite.Size = New System.Drawing.Size(223, 13)
        Me.lnklSMakerSite.TabIndex = 14
        Me.lnklSMakerSite.TabStop = True
        Me.lnklSMakerSite.Text = "http://www.skinmaker.example/bdskinmaker"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(249, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "You can find the Gray.bds in the  example folder."
        '
        'frmSkins
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(394, 312)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.lnklSMakerSite, Me.Label2, Me.lblPath, Me.Label4, Me.Button3, Me.Button2, Me.btnLoadSkin, Me.txtSkinPath, Me.btnExSkinPath, Me.Label1, Me.Button1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSkins"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Skins"
        Me.ResumeLayout(False)

    End Sub

End Class
