Partial Class frmNotiBalloon

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            mPenFocusOBtn.Dispose()
            If Not txtTextBox Is Nothing Then txtTextBox.Dispose()
            If Not tmrTimeOut Is Nothing Then tmrTimeOut.Dispose()
            If Not pctCloseButton Is Nothing Then pctCloseButton.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required for Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCatchFocus As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnCatchFocus = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'btnCatchFocus
		'
		Me.btnCatchFocus.Name = "btnCatchFocus"
		Me.btnCatchFocus.Size = New System.Drawing.Size(8, 8)
		Me.btnCatchFocus.TabIndex = 0
		'
		'frmNotiBalloon
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(232, 72)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCatchFocus})
		Me.Name = "frmNotiBalloon"
		Me.ResumeLayout(False)

	End Sub

End Class
