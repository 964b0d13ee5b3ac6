Partial Class ArrowStyleVEditorCtrl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents pctArrows As System.Windows.Forms.PictureBox
    Friend WithEvents lblSelName As System.Windows.Forms.Label

#Region " Windows Form Designer generated code "

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ArrowStyleVEditorCtrl))
        Me.pctArrows = New System.Windows.Forms.PictureBox()
        Me.lblSelName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'pctArrows
        '
        Me.pctArrows.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctArrows.Image = CType(resources.GetObject("pctArrows.Image"), System.Drawing.Bitmap)
        Me.pctArrows.Name = "pctArrows"
        Me.pctArrows.Size = New System.Drawing.Size(112, 33)
        Me.pctArrows.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctArrows.TabIndex = 3
        Me.pctArrows.TabStop = False
        '
        'lblSelName
        '
        Me.lblSelName.AutoSize = True
        Me.lblSelName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelName.Location = New System.Drawing.Point(6, 36)
        Me.lblSelName.Name = "lblSelName"
        Me.lblSelName.Size = New System.Drawing.Size(77, 14)
        Me.lblSelName.TabIndex = 4
        Me.lblSelName.Text = ""
        '
        'ArrowStyleVEditorCtrl
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSelName, Me.pctArrows})
        Me.Name = "ArrowStyleVEditorCtrl"
        Me.Size = New System.Drawing.Size(112, 54)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
