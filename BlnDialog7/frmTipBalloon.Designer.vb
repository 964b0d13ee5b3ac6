Partial Class frmTipBalloon
    Inherits frmBlnBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            lblText.Dispose()
            chkCheckBox.Dispose()
            lblCheckBox.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    Public WithEvents tmrTOut As System.Windows.Forms.Timer
    Friend WithEvents btnCatchFocus As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tmrTOut = New System.Windows.Forms.Timer(Me.components)
        Me.btnCatchFocus = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnCatchFocus
        '
        Me.btnCatchFocus.Name = "btnCatchFocus"
        Me.btnCatchFocus.Size = New System.Drawing.Size(8, 8)
        Me.btnCatchFocus.TabIndex = 0
        '
        'frmTipBalloon
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(240, 80)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCatchFocus})
        Me.Name = "frmTipBalloon"
        Me.ResumeLayout(False)

    End Sub

End Class
