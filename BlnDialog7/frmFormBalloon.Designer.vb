Partial Class frmFormBalloon
    Inherits frmBlnBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            mPenFocusOBtn.Dispose()
            If Not txtTextBox Is Nothing Then txtTextBox.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCatchFocus As System.Windows.Forms.Button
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
        'frmFormBalloon
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(232, 72)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCatchFocus})
        Me.Name = "frmFormBalloon"
        Me.Text = "frmFormBalloon"
        Me.ResumeLayout(False)

    End Sub
End Class
