<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpeak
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

    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents lblPitch As System.Windows.Forms.Label
    Friend WithEvents nudPitch As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents nudSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSpeak As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblText = New System.Windows.Forms.Label
        Me.txtText = New System.Windows.Forms.TextBox
        Me.lblPitch = New System.Windows.Forms.Label
        Me.nudPitch = New System.Windows.Forms.NumericUpDown
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.nudSpeed = New System.Windows.Forms.NumericUpDown
        Me.btnSpeak = New System.Windows.Forms.Button
        CType(Me.nudPitch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(8, 8)
        Me.lblText.Name = "lblText"
        Me.lblText.TabIndex = 0
        Me.lblText.Text = "&Text to speak:"
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(8, 24)
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(280, 56)
        Me.txtText.TabIndex = 1
        Me.txtText.Text = "Hello, I can speak the text of the balloon."
        '
        'lblPitch
        '
        Me.lblPitch.AutoSize = True
        Me.lblPitch.Location = New System.Drawing.Point(8, 92)
        Me.lblPitch.Name = "lblPitch"
        Me.lblPitch.TabIndex = 2
        Me.lblPitch.Text = "&Pitch (0 = default):"
        '
        'nudPitch
        '
        Me.nudPitch.Location = New System.Drawing.Point(136, 88)
        Me.nudPitch.Maximum = New Decimal(New Integer() {400, 0, 0, 0})
        Me.nudPitch.Name = "nudPitch"
        Me.nudPitch.Size = New System.Drawing.Size(64, 20)
        Me.nudPitch.TabIndex = 3
        '
        'lblSpeed
        '
        Me.lblSpeed.AutoSize = True
        Me.lblSpeed.Location = New System.Drawing.Point(8, 120)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.TabIndex = 4
        Me.lblSpeed.Text = "S&peed (0 = default):"
        '
        'nudSpeed
        '
        Me.nudSpeed.Location = New System.Drawing.Point(136, 116)
        Me.nudSpeed.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
        Me.nudSpeed.Name = "nudSpeed"
        Me.nudSpeed.Size = New System.Drawing.Size(64, 20)
        Me.nudSpeed.TabIndex = 5
        '
        'btnSpeak
        '
        Me.btnSpeak.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSpeak.Location = New System.Drawing.Point(216, 114)
        Me.btnSpeak.Name = "btnSpeak"
        Me.btnSpeak.Size = New System.Drawing.Size(72, 25)
        Me.btnSpeak.TabIndex = 6
        Me.btnSpeak.Text = "&Speak"
        '
        'frmSpeak
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 148)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSpeak, Me.nudSpeed, Me.lblSpeed, Me.nudPitch, Me.lblPitch, Me.txtText, Me.lblText})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpeak"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Speak"
        CType(Me.nudPitch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
