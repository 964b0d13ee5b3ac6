Partial Class frmCustom1
    Inherits BlnDialog7.BalloonIt

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents BdButton1 As BlnDialog7.BDButton
    Friend WithEvents BdButton2 As BlnDialog7.BDButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BdButton3 As BlnDialog7.BDButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BdButton4 As BlnDialog7.BDButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCustom1))
        Me.BdButton1 = New BlnDialog7.BDButton
        Me.BdButton2 = New BlnDialog7.BDButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.BdButton3 = New BlnDialog7.BDButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.BdButton4 = New BlnDialog7.BDButton
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'BdButton1
        '
        Me.BdButton1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BdButton1.ButtonImage = CType(resources.GetObject("BdButton1.ButtonImage"), System.Drawing.Bitmap)
        Me.BdButton1.ButtonText = "&Ok"
        Me.BdButton1.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.BdButton1.ForeColor = System.Drawing.Color.Black
        Me.BdButton1.Location = New System.Drawing.Point(52, 232)
        Me.BdButton1.Name = "BdButton1"
        Me.BdButton1.Size = New System.Drawing.Size(72, 24)
        Me.BdButton1.TabIndex = 0
        Me.BdButton1.TransparencyKeyPalette = CType(resources.GetObject("BdButton1.TransparencyKeyPalette"), System.Drawing.Bitmap)
        '
        'BdButton2
        '
        Me.BdButton2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BdButton2.ButtonImage = CType(resources.GetObject("BdButton2.ButtonImage"), System.Drawing.Bitmap)
        Me.BdButton2.ButtonText = "&Cancel"
        Me.BdButton2.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.BdButton2.ForeColor = System.Drawing.Color.Black
        Me.BdButton2.Location = New System.Drawing.Point(132, 232)
        Me.BdButton2.Name = "BdButton2"
        Me.BdButton2.Size = New System.Drawing.Size(72, 24)
        Me.BdButton2.TabIndex = 1
        Me.BdButton2.TransparencyKeyPalette = CType(resources.GetObject("BdButton2.TransparencyKeyPalette"), System.Drawing.Bitmap)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 14)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Custom Balloon"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(24, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(208, 56)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "This is a full custom balloon. To do that, you must create a windowsform that inh" & _
            "erit from BlnDialog7.BalloonIt."
        '
        'BdButton3
        '
        Me.BdButton3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BdButton3.ButtonImage = CType(resources.GetObject("BdButton3.ButtonImage"), System.Drawing.Bitmap)
        Me.BdButton3.ButtonText = "&Button 1"
        Me.BdButton3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.BdButton3.ForeColor = System.Drawing.Color.Black
        Me.BdButton3.Location = New System.Drawing.Point(24, 128)
        Me.BdButton3.Name = "BdButton3"
        Me.BdButton3.Size = New System.Drawing.Size(72, 24)
        Me.BdButton3.TabIndex = 3
        Me.BdButton3.TransparencyKeyPalette = CType(resources.GetObject("BdButton3.TransparencyKeyPalette"), System.Drawing.Bitmap)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(24, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(201, 14)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "You can use the BDButton control."
        '
        'BdButton4
        '
        Me.BdButton4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BdButton4.ButtonImage = CType(resources.GetObject("BdButton4.ButtonImage"), System.Drawing.Bitmap)
        Me.BdButton4.ButtonText = "Button 2"
        Me.BdButton4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.BdButton4.ForeColor = System.Drawing.Color.Black
        Me.BdButton4.Location = New System.Drawing.Point(24, 155)
        Me.BdButton4.Name = "BdButton4"
        Me.BdButton4.Size = New System.Drawing.Size(72, 24)
        Me.BdButton4.TabIndex = 4
        Me.BdButton4.TransparencyKeyPalette = CType(resources.GetObject("BdButton4.TransparencyKeyPalette"), System.Drawing.Bitmap)
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CheckBox1.Location = New System.Drawing.Point(24, 200)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(208, 16)
        Me.CheckBox1.TabIndex = 5
        Me.CheckBox1.Text = "CheckBox control"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(24, 100)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(208, 21)
        Me.ComboBox1.TabIndex = 2
        Me.ComboBox1.Text = "ComboBox control"
        '
        'frmCustom1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(256, 280)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ComboBox1, Me.CheckBox1, Me.BdButton4, Me.Label3, Me.BdButton3, Me.Label2, Me.Label1, Me.BdButton2, Me.BdButton1})
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmCustom1"
        Me.Text = "frmCustom1"
        Me.ResumeLayout(False)

    End Sub

End Class
