Partial Class Form1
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
		Me.Button1 = New System.Windows.Forms.Button
		Me.Button2 = New System.Windows.Forms.Button
		Me.Button3 = New System.Windows.Forms.Button
		Me.Button4 = New System.Windows.Forms.Button
		Me.Button5 = New System.Windows.Forms.Button
		Me.Button6 = New System.Windows.Forms.Button
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.Button7 = New System.Windows.Forms.Button
		Me.Button8 = New System.Windows.Forms.Button
		Me.Button9 = New System.Windows.Forms.Button
		Me.Button10 = New System.Windows.Forms.Button
		Me.PictureBox2 = New System.Windows.Forms.PictureBox
		Me.Button11 = New System.Windows.Forms.Button
		Me.PictureBox3 = New System.Windows.Forms.PictureBox
		Me.PictureBox5 = New System.Windows.Forms.PictureBox
		Me.PictureBox4 = New System.Windows.Forms.PictureBox
		Me.Button12 = New System.Windows.Forms.Button
		Me.Button13 = New System.Windows.Forms.Button
		Me.TextBox1 = New System.Windows.Forms.TextBox
		Me.Button14 = New System.Windows.Forms.Button
		Me.Button15 = New System.Windows.Forms.Button
		Me.Button16 = New System.Windows.Forms.Button
		Me.Button17 = New System.Windows.Forms.Button
		Me.PictureBox6 = New System.Windows.Forms.PictureBox
		Me.PictureBox7 = New System.Windows.Forms.PictureBox
		Me.Button18 = New System.Windows.Forms.Button
		Me.Button19 = New System.Windows.Forms.Button
		Me.PictureBox8 = New System.Windows.Forms.PictureBox
		Me.Button20 = New System.Windows.Forms.Button
		Me.Button21 = New System.Windows.Forms.Button
		Me.Button22 = New System.Windows.Forms.Button
		Me.Button23 = New System.Windows.Forms.Button
		Me.Button24 = New System.Windows.Forms.Button
		Me.Button25 = New System.Windows.Forms.Button
		Me.PictureBox9 = New System.Windows.Forms.PictureBox
		Me.Button26 = New System.Windows.Forms.Button
		Me.PictureBox10 = New System.Windows.Forms.PictureBox
		Me.Button27 = New System.Windows.Forms.Button
		Me.Button28 = New System.Windows.Forms.Button
		Me.PictureBox11 = New System.Windows.Forms.PictureBox
		Me.Button29 = New System.Windows.Forms.Button
		Me.Button30 = New System.Windows.Forms.Button
		Me.Button31 = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.Button32 = New System.Windows.Forms.Button
		Me.Button33 = New System.Windows.Forms.Button
		Me.Button34 = New System.Windows.Forms.Button
		Me.Button35 = New System.Windows.Forms.Button
		Me.Button36 = New System.Windows.Forms.Button
		Me.Button37 = New System.Windows.Forms.Button
		Me.PictureBox12 = New System.Windows.Forms.PictureBox
		Me.BdButton1 = New BlnDialog7.BDButton
		Me.Balloon1 = New BlnDialog7.Balloon(Me.components)
		Me.Button38 = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'Button1
		'
		Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button1.Location = New System.Drawing.Point(12, 24)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(100, 25)
		Me.Button1.TabIndex = 0
		Me.Button1.Text = "Message 1"
		'
		'Button2
		'
		Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button2.Location = New System.Drawing.Point(12, 54)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(100, 25)
		Me.Button2.TabIndex = 1
		Me.Button2.Text = "Message 2"
		'
		'Button3
		'
		Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button3.Location = New System.Drawing.Point(12, 84)
		Me.Button3.Name = "Button3"
		Me.Button3.Size = New System.Drawing.Size(100, 25)
		Me.Button3.TabIndex = 2
		Me.Button3.Text = "Message 3"
		'
		'Button4
		'
		Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button4.Location = New System.Drawing.Point(12, 114)
		Me.Button4.Name = "Button4"
		Me.Button4.Size = New System.Drawing.Size(100, 25)
		Me.Button4.TabIndex = 3
		Me.Button4.Text = "Message 4"
		'
		'Button5
		'
		Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button5.Location = New System.Drawing.Point(12, 144)
		Me.Button5.Name = "Button5"
		Me.Button5.Size = New System.Drawing.Size(100, 25)
		Me.Button5.TabIndex = 4
		Me.Button5.Text = "Message 5"
		'
		'Button6
		'
		Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button6.Location = New System.Drawing.Point(12, 174)
		Me.Button6.Name = "Button6"
		Me.Button6.Size = New System.Drawing.Size(100, 25)
		Me.Button6.TabIndex = 5
		Me.Button6.Text = "Message 6"
		'
		'PictureBox1
		'
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(30, 390)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(67, 96)
		Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox1.TabIndex = 6
		Me.PictureBox1.TabStop = False
		Me.PictureBox1.Visible = False
		'
		'Button7
		'
		Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button7.Location = New System.Drawing.Point(12, 204)
		Me.Button7.Name = "Button7"
		Me.Button7.Size = New System.Drawing.Size(100, 25)
		Me.Button7.TabIndex = 7
		Me.Button7.Text = "Message 7"
		'
		'Button8
		'
		Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button8.Location = New System.Drawing.Point(12, 234)
		Me.Button8.Name = "Button8"
		Me.Button8.Size = New System.Drawing.Size(100, 25)
		Me.Button8.TabIndex = 8
		Me.Button8.Text = "Input 8"
		'
		'Button9
		'
		Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button9.Location = New System.Drawing.Point(12, 264)
		Me.Button9.Name = "Button9"
		Me.Button9.Size = New System.Drawing.Size(100, 25)
		Me.Button9.TabIndex = 9
		Me.Button9.Text = "FormBalloon 9"
		'
		'Button10
		'
		Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button10.Location = New System.Drawing.Point(12, 294)
		Me.Button10.Name = "Button10"
		Me.Button10.Size = New System.Drawing.Size(100, 25)
		Me.Button10.TabIndex = 10
		Me.Button10.Text = "FormBalloon 10"
		'
		'PictureBox2
		'
		Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
		Me.PictureBox2.Location = New System.Drawing.Point(96, 390)
		Me.PictureBox2.Name = "PictureBox2"
		Me.PictureBox2.Size = New System.Drawing.Size(11, 60)
		Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox2.TabIndex = 11
		Me.PictureBox2.TabStop = False
		Me.PictureBox2.Visible = False
		'
		'Button11
		'
		Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button11.Location = New System.Drawing.Point(12, 324)
		Me.Button11.Name = "Button11"
		Me.Button11.Size = New System.Drawing.Size(100, 25)
		Me.Button11.TabIndex = 12
		Me.Button11.Text = "FormBalloon 11"
		'
		'PictureBox3
		'
		Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
		Me.PictureBox3.Location = New System.Drawing.Point(108, 390)
		Me.PictureBox3.Name = "PictureBox3"
		Me.PictureBox3.Size = New System.Drawing.Size(67, 88)
		Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox3.TabIndex = 13
		Me.PictureBox3.TabStop = False
		Me.PictureBox3.Visible = False
		'
		'PictureBox5
		'
		Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
		Me.PictureBox5.Location = New System.Drawing.Point(186, 390)
		Me.PictureBox5.Name = "PictureBox5"
		Me.PictureBox5.Size = New System.Drawing.Size(29, 28)
		Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox5.TabIndex = 15
		Me.PictureBox5.TabStop = False
		Me.PictureBox5.Visible = False
		'
		'PictureBox4
		'
		Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
		Me.PictureBox4.Location = New System.Drawing.Point(174, 390)
		Me.PictureBox4.Name = "PictureBox4"
		Me.PictureBox4.Size = New System.Drawing.Size(13, 52)
		Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox4.TabIndex = 16
		Me.PictureBox4.TabStop = False
		Me.PictureBox4.Visible = False
		'
		'Button12
		'
		Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button12.Location = New System.Drawing.Point(12, 354)
		Me.Button12.Name = "Button12"
		Me.Button12.Size = New System.Drawing.Size(100, 25)
		Me.Button12.TabIndex = 17
		Me.Button12.Text = "FormBalloon 12"
		'
		'Button13
		'
		Me.Button13.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button13.Location = New System.Drawing.Point(120, 24)
		Me.Button13.Name = "Button13"
		Me.Button13.Size = New System.Drawing.Size(100, 25)
		Me.Button13.TabIndex = 18
		Me.Button13.Text = "TipBalloon 13"
		'
		'TextBox1
		'
		Me.TextBox1.Location = New System.Drawing.Point(120, 54)
		Me.TextBox1.Name = "TextBox1"
		Me.TextBox1.Size = New System.Drawing.Size(102, 20)
		Me.TextBox1.TabIndex = 19
		Me.TextBox1.Text = "The focus is here"
		'
		'Button14
		'
		Me.Button14.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button14.Location = New System.Drawing.Point(120, 84)
		Me.Button14.Name = "Button14"
		Me.Button14.Size = New System.Drawing.Size(100, 25)
		Me.Button14.TabIndex = 20
		Me.Button14.Text = "TipBalloon 14"
		'
		'Button15
		'
		Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button15.Location = New System.Drawing.Point(120, 114)
		Me.Button15.Name = "Button15"
		Me.Button15.Size = New System.Drawing.Size(100, 25)
		Me.Button15.TabIndex = 21
		Me.Button15.Text = "TipBalloon 15"
		'
		'Button16
		'
		Me.Button16.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button16.Location = New System.Drawing.Point(120, 144)
		Me.Button16.Name = "Button16"
		Me.Button16.Size = New System.Drawing.Size(100, 25)
		Me.Button16.TabIndex = 22
		Me.Button16.Text = "Suggest 16"
		'
		'Button17
		'
		Me.Button17.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button17.Location = New System.Drawing.Point(120, 174)
		Me.Button17.Name = "Button17"
		Me.Button17.Size = New System.Drawing.Size(100, 25)
		Me.Button17.TabIndex = 23
		Me.Button17.Text = "Suggest 17"
		'
		'PictureBox6
		'
		Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
		Me.PictureBox6.Location = New System.Drawing.Point(216, 390)
		Me.PictureBox6.Name = "PictureBox6"
		Me.PictureBox6.Size = New System.Drawing.Size(39, 39)
		Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox6.TabIndex = 24
		Me.PictureBox6.TabStop = False
		Me.PictureBox6.Visible = False
		'
		'PictureBox7
		'
		Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
		Me.PictureBox7.Location = New System.Drawing.Point(216, 438)
		Me.PictureBox7.Name = "PictureBox7"
		Me.PictureBox7.Size = New System.Drawing.Size(46, 28)
		Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox7.TabIndex = 25
		Me.PictureBox7.TabStop = False
		Me.PictureBox7.Visible = False
		'
		'Button18
		'
		Me.Button18.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button18.Location = New System.Drawing.Point(120, 204)
		Me.Button18.Name = "Button18"
		Me.Button18.Size = New System.Drawing.Size(100, 25)
		Me.Button18.TabIndex = 26
		Me.Button18.Text = "Balloon 18"
		'
		'Button19
		'
		Me.Button19.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button19.Location = New System.Drawing.Point(240, 24)
		Me.Button19.Name = "Button19"
		Me.Button19.Size = New System.Drawing.Size(100, 25)
		Me.Button19.TabIndex = 27
		Me.Button19.Text = "Arrow 19"
		'
		'PictureBox8
		'
		Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
		Me.PictureBox8.Location = New System.Drawing.Point(294, 390)
		Me.PictureBox8.Name = "PictureBox8"
		Me.PictureBox8.Size = New System.Drawing.Size(114, 35)
		Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox8.TabIndex = 28
		Me.PictureBox8.TabStop = False
		Me.PictureBox8.Visible = False
		'
		'Button20
		'
		Me.Button20.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button20.Location = New System.Drawing.Point(240, 54)
		Me.Button20.Name = "Button20"
		Me.Button20.Size = New System.Drawing.Size(100, 25)
		Me.Button20.TabIndex = 29
		Me.Button20.Text = "Sounds 20"
		'
		'Button21
		'
		Me.Button21.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button21.Location = New System.Drawing.Point(240, 84)
		Me.Button21.Name = "Button21"
		Me.Button21.Size = New System.Drawing.Size(100, 25)
		Me.Button21.TabIndex = 30
		Me.Button21.Text = "NotiBalloon 21"
		'
		'Button22
		'
		Me.Button22.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button22.Location = New System.Drawing.Point(240, 114)
		Me.Button22.Name = "Button22"
		Me.Button22.Size = New System.Drawing.Size(100, 25)
		Me.Button22.TabIndex = 31
		Me.Button22.Text = "NotiBalloon 22"
		'
		'Button23
		'
		Me.Button23.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button23.Location = New System.Drawing.Point(240, 144)
		Me.Button23.Name = "Button23"
		Me.Button23.Size = New System.Drawing.Size(100, 25)
		Me.Button23.TabIndex = 32
		Me.Button23.Text = "Effect 23"
		'
		'Button24
		'
		Me.Button24.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button24.Location = New System.Drawing.Point(240, 174)
		Me.Button24.Name = "Button24"
		Me.Button24.Size = New System.Drawing.Size(100, 25)
		Me.Button24.TabIndex = 33
		Me.Button24.Text = "Effect 24"
		'
		'Button25
		'
		Me.Button25.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button25.Location = New System.Drawing.Point(240, 204)
		Me.Button25.Name = "Button25"
		Me.Button25.Size = New System.Drawing.Size(100, 25)
		Me.Button25.TabIndex = 34
		Me.Button25.Text = "BackGround 25"
		'
		'PictureBox9
		'
		Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
		Me.PictureBox9.Location = New System.Drawing.Point(414, 390)
		Me.PictureBox9.Name = "PictureBox9"
		Me.PictureBox9.Size = New System.Drawing.Size(48, 42)
		Me.PictureBox9.TabIndex = 35
		Me.PictureBox9.TabStop = False
		Me.PictureBox9.Visible = False
		'
		'Button26
		'
		Me.Button26.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button26.Location = New System.Drawing.Point(240, 234)
		Me.Button26.Name = "Button26"
		Me.Button26.Size = New System.Drawing.Size(100, 25)
		Me.Button26.TabIndex = 36
		Me.Button26.Text = "BackGround 26"
		'
		'PictureBox10
		'
		Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
		Me.PictureBox10.Location = New System.Drawing.Point(414, 444)
		Me.PictureBox10.Name = "PictureBox10"
		Me.PictureBox10.Size = New System.Drawing.Size(36, 33)
		Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox10.TabIndex = 37
		Me.PictureBox10.TabStop = False
		Me.PictureBox10.Visible = False
		'
		'Button27
		'
		Me.Button27.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button27.Location = New System.Drawing.Point(240, 264)
		Me.Button27.Name = "Button27"
		Me.Button27.Size = New System.Drawing.Size(100, 25)
		Me.Button27.TabIndex = 38
		Me.Button27.Text = "BackGround 27"
		'
		'Button28
		'
		Me.Button28.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button28.Location = New System.Drawing.Point(240, 294)
		Me.Button28.Name = "Button28"
		Me.Button28.Size = New System.Drawing.Size(100, 25)
		Me.Button28.TabIndex = 39
		Me.Button28.Text = "BackGround 28"
		'
		'PictureBox11
		'
		Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
		Me.PictureBox11.Location = New System.Drawing.Point(480, 390)
		Me.PictureBox11.Name = "PictureBox11"
		Me.PictureBox11.Size = New System.Drawing.Size(60, 72)
		Me.PictureBox11.TabIndex = 40
		Me.PictureBox11.TabStop = False
		Me.PictureBox11.Visible = False
		'
		'Button29
		'
		Me.Button29.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button29.Location = New System.Drawing.Point(240, 324)
		Me.Button29.Name = "Button29"
		Me.Button29.Size = New System.Drawing.Size(100, 25)
		Me.Button29.TabIndex = 41
		Me.Button29.Text = "Button 29"
		'
		'Button30
		'
		Me.Button30.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button30.Location = New System.Drawing.Point(240, 354)
		Me.Button30.Name = "Button30"
		Me.Button30.Size = New System.Drawing.Size(100, 25)
		Me.Button30.TabIndex = 42
		Me.Button30.Text = "Opacity 30"
		'
		'Button31
		'
		Me.Button31.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button31.Location = New System.Drawing.Point(348, 24)
		Me.Button31.Name = "Button31"
		Me.Button31.Size = New System.Drawing.Size(100, 25)
		Me.Button31.TabIndex = 43
		Me.Button31.Text = "Skins 31"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(240, 6)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(71, 16)
		Me.Label1.TabIndex = 44
		Me.Label1.Text = "New features"
		'
		'Button32
		'
		Me.Button32.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button32.Location = New System.Drawing.Point(348, 54)
		Me.Button32.Name = "Button32"
		Me.Button32.Size = New System.Drawing.Size(100, 25)
		Me.Button32.TabIndex = 45
		Me.Button32.Text = "Speak 32"
		'
		'Button33
		'
		Me.Button33.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button33.Location = New System.Drawing.Point(348, 84)
		Me.Button33.Name = "Button33"
		Me.Button33.Size = New System.Drawing.Size(100, 25)
		Me.Button33.TabIndex = 46
		Me.Button33.Text = "TextBox 33"
		'
		'Button34
		'
		Me.Button34.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button34.Location = New System.Drawing.Point(348, 114)
		Me.Button34.Name = "Button34"
		Me.Button34.Size = New System.Drawing.Size(100, 25)
		Me.Button34.TabIndex = 47
		Me.Button34.Text = "TextBox 34"
		'
		'Button35
		'
		Me.Button35.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button35.Location = New System.Drawing.Point(348, 144)
		Me.Button35.Name = "Button35"
		Me.Button35.Size = New System.Drawing.Size(100, 25)
		Me.Button35.TabIndex = 48
		Me.Button35.Text = "BalloonIt 35"
		'
		'Button36
		'
		Me.Button36.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button36.Location = New System.Drawing.Point(348, 174)
		Me.Button36.Name = "Button36"
		Me.Button36.Size = New System.Drawing.Size(100, 25)
		Me.Button36.TabIndex = 49
		Me.Button36.Text = "BalloonIt 36"
		'
		'Button37
		'
		Me.Button37.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button37.Location = New System.Drawing.Point(348, 204)
		Me.Button37.Name = "Button37"
		Me.Button37.Size = New System.Drawing.Size(100, 25)
		Me.Button37.TabIndex = 50
		Me.Button37.Text = "BalloonIt 37"
		'
		'PictureBox12
		'
		Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
		Me.PictureBox12.Location = New System.Drawing.Point(552, 390)
		Me.PictureBox12.Name = "PictureBox12"
		Me.PictureBox12.Size = New System.Drawing.Size(72, 42)
		Me.PictureBox12.TabIndex = 51
		Me.PictureBox12.TabStop = False
		Me.PictureBox12.Visible = False
		'
		'BdButton1
		'
		Me.BdButton1.ButtonImage = CType(resources.GetObject("BdButton1.ButtonImage"), System.Drawing.Bitmap)
		Me.BdButton1.ButtonText = "BDButton"
		Me.BdButton1.Font = New System.Drawing.Font("Verdana", 8.25!)
		Me.BdButton1.ForeColor = System.Drawing.Color.Black
		Me.BdButton1.Location = New System.Drawing.Point(360, 264)
		Me.BdButton1.Name = "BdButton1"
		Me.BdButton1.Size = New System.Drawing.Size(72, 24)
		Me.BdButton1.TabIndex = 53
		Me.BdButton1.TransparencyKeyPalette = CType(resources.GetObject("BdButton1.TransparencyKeyPalette"), System.Drawing.Bitmap)
		'
		'Balloon1
		'
		Me.Balloon1.BackgroundImage = Nothing
		Me.Balloon1.ButtonImage = CType(resources.GetObject("Balloon1.ButtonImage"), System.Drawing.Bitmap)
		Me.Balloon1.ButtonsCaptions = "&Ok;Cancel;&Abort;&Retry;&Ignore;&Yes;&No"
		Me.Balloon1.CharacterObject = Nothing
		Me.Balloon1.CloseButtonImage = CType(resources.GetObject("Balloon1.CloseButtonImage"), System.Drawing.Bitmap)
		Me.Balloon1.CustomIcon = Nothing
		Me.Balloon1.CustomSysIcons = Nothing
		Me.Balloon1.Font = New System.Drawing.Font("Verdana", 8.25!)
		Me.Balloon1.Opacity = 1
		Me.Balloon1.OptButtonImage = CType(resources.GetObject("Balloon1.OptButtonImage"), System.Drawing.Bitmap)
		Me.Balloon1.SuggestImage = CType(resources.GetObject("Balloon1.SuggestImage"), System.Drawing.Bitmap)
		Me.Balloon1.TransparencyKeyPalette = CType(resources.GetObject("Balloon1.TransparencyKeyPalette"), System.Drawing.Bitmap)
		'
		'Button38
		'
		Me.Button38.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Button38.Location = New System.Drawing.Point(348, 234)
		Me.Button38.Name = "Button38"
		Me.Button38.Size = New System.Drawing.Size(100, 25)
		Me.Button38.TabIndex = 54
		Me.Button38.Text = "TipBalloon 38"
		'
		'Form1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(634, 394)
		Me.Controls.Add(Me.Button38)
		Me.Controls.Add(Me.PictureBox11)
		Me.Controls.Add(Me.PictureBox12)
		Me.Controls.Add(Me.Button37)
		Me.Controls.Add(Me.Button36)
		Me.Controls.Add(Me.Button35)
		Me.Controls.Add(Me.Button34)
		Me.Controls.Add(Me.Button33)
		Me.Controls.Add(Me.Button32)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Button31)
		Me.Controls.Add(Me.Button30)
		Me.Controls.Add(Me.Button29)
		Me.Controls.Add(Me.Button28)
		Me.Controls.Add(Me.Button27)
		Me.Controls.Add(Me.PictureBox10)
		Me.Controls.Add(Me.Button26)
		Me.Controls.Add(Me.PictureBox9)
		Me.Controls.Add(Me.Button25)
		Me.Controls.Add(Me.Button24)
		Me.Controls.Add(Me.Button23)
		Me.Controls.Add(Me.Button22)
		Me.Controls.Add(Me.Button21)
		Me.Controls.Add(Me.Button20)
		Me.Controls.Add(Me.PictureBox8)
		Me.Controls.Add(Me.Button19)
		Me.Controls.Add(Me.Button18)
		Me.Controls.Add(Me.PictureBox7)
		Me.Controls.Add(Me.PictureBox6)
		Me.Controls.Add(Me.Button17)
		Me.Controls.Add(Me.Button16)
		Me.Controls.Add(Me.Button15)
		Me.Controls.Add(Me.Button14)
		Me.Controls.Add(Me.TextBox1)
		Me.Controls.Add(Me.Button13)
		Me.Controls.Add(Me.Button12)
		Me.Controls.Add(Me.PictureBox4)
		Me.Controls.Add(Me.PictureBox5)
		Me.Controls.Add(Me.PictureBox3)
		Me.Controls.Add(Me.Button11)
		Me.Controls.Add(Me.PictureBox2)
		Me.Controls.Add(Me.Button10)
		Me.Controls.Add(Me.Button9)
		Me.Controls.Add(Me.Button8)
		Me.Controls.Add(Me.Button7)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.Button6)
		Me.Controls.Add(Me.Button5)
		Me.Controls.Add(Me.Button4)
		Me.Controls.Add(Me.Button3)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.BdButton1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Form1"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "BalloonDialog 7.1 Test (VB.Net)"
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents Button3 As System.Windows.Forms.Button
	Friend WithEvents Button4 As System.Windows.Forms.Button
	Friend WithEvents Button5 As System.Windows.Forms.Button
	Friend WithEvents Button6 As System.Windows.Forms.Button
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents Button7 As System.Windows.Forms.Button
	Friend WithEvents Button8 As System.Windows.Forms.Button
	Friend WithEvents Button9 As System.Windows.Forms.Button
	Friend WithEvents Button10 As System.Windows.Forms.Button
	Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
	Friend WithEvents Button11 As System.Windows.Forms.Button
	Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
	Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
	Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
	Friend WithEvents Button12 As System.Windows.Forms.Button
	Friend WithEvents Button13 As System.Windows.Forms.Button
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents Button14 As System.Windows.Forms.Button
	Friend WithEvents Button15 As System.Windows.Forms.Button
	Friend WithEvents Button16 As System.Windows.Forms.Button
	Friend WithEvents Button17 As System.Windows.Forms.Button
	Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
	Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
	Friend WithEvents Button18 As System.Windows.Forms.Button
	Friend WithEvents Button19 As System.Windows.Forms.Button
	Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
	Friend WithEvents Button20 As System.Windows.Forms.Button
	Friend WithEvents Button21 As System.Windows.Forms.Button
	Friend WithEvents Button22 As System.Windows.Forms.Button
	Friend WithEvents Button23 As System.Windows.Forms.Button
	Friend WithEvents Button24 As System.Windows.Forms.Button
	Friend WithEvents Button25 As System.Windows.Forms.Button
	Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
	Friend WithEvents Button26 As System.Windows.Forms.Button
	Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
	Friend WithEvents Button27 As System.Windows.Forms.Button
	Friend WithEvents Button28 As System.Windows.Forms.Button
	Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
	Friend WithEvents Button29 As System.Windows.Forms.Button
	Friend WithEvents Button30 As System.Windows.Forms.Button
	Friend WithEvents Button31 As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Button32 As System.Windows.Forms.Button
	Friend WithEvents Button33 As System.Windows.Forms.Button
	Friend WithEvents Button34 As System.Windows.Forms.Button
	Friend WithEvents Button35 As System.Windows.Forms.Button
	Friend WithEvents Button36 As System.Windows.Forms.Button
	Friend WithEvents Button37 As System.Windows.Forms.Button
	Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
	Friend WithEvents BdButton1 As BlnDialog7.BDButton
	Friend WithEvents Balloon1 As BlnDialog7.Balloon
	Friend WithEvents Button38 As System.Windows.Forms.Button
End Class
