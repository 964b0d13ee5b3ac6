Partial Class frmCustom3
    Inherits BlnDialog7.BalloonIt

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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BdButton1 As BlnDialog7.BDButton
    Friend WithEvents BdButton2 As BlnDialog7.BDButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCustom3))
        Me.Label1 = New System.Windows.Forms.Label
        Me.BdButton1 = New BlnDialog7.BDButton
        Me.BdButton2 = New BlnDialog7.BDButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(24, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 14)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Phone - Incoming..."
        '
        'BdButton1
        '
        Me.BdButton1.ButtonImage = CType(resources.GetObject("BdButton1.ButtonImage"), System.Drawing.Bitmap)
        Me.BdButton1.ButtonText = "&Answer"
        Me.BdButton1.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.BdButton1.ForeColor = System.Drawing.Color.Black
        Me.BdButton1.Location = New System.Drawing.Point(95, 192)
        Me.BdButton1.Name = "BdButton1"
        Me.BdButton1.Size = New System.Drawing.Size(67, 24)
        Me.BdButton1.TabIndex = 15
        Me.BdButton1.TransparencyKeyPalette = CType(resources.GetObject("BdButton1.TransparencyKeyPalette"), System.Drawing.Bitmap)
        '
        'BdButton2
        '
        Me.BdButton2.ButtonImage = CType(resources.GetObject("BdButton2.ButtonImage"), System.Drawing.Bitmap)
        Me.BdButton2.ButtonText = "&Ignore"
        Me.BdButton2.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.BdButton2.ForeColor = System.Drawing.Color.Black
        Me.BdButton2.Location = New System.Drawing.Point(167, 192)
        Me.BdButton2.Name = "BdButton2"
        Me.BdButton2.Size = New System.Drawing.Size(67, 24)
        Me.BdButton2.TabIndex = 16
        Me.BdButton2.TransparencyKeyPalette = CType(resources.GetObject("BdButton2.TransparencyKeyPalette"), System.Drawing.Bitmap)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(88, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 14)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Merlin, the Wizard"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(88, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 14)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "(123) 458-5890"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(29, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(52, 55)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 19
        Me.PictureBox1.TabStop = False
        '
        'frmCustom3
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(256, 240)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1, Me.Label3, Me.Label2, Me.BdButton2, Me.BdButton1, Me.Label1})
        Me.Name = "frmCustom3"
        Me.Text = "frmCustom3"
        Me.ResumeLayout(False)

    End Sub

End Class
