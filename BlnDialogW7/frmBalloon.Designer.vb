Partial Friend Class frmBalloon
    Inherits frmBlnBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (txtTextBox Is Nothing) Then
                txtTextBox.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCatchFocus As System.Windows.Forms.Button
    Private WithEvents txtTextBox As System.Windows.Forms.TextBox

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCatchFocus = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCatchFocus
        '
        Me.btnCatchFocus.Name = "btnCatchFocus"
        Me.btnCatchFocus.Size = New System.Drawing.Size(8, 8)
        Me.btnCatchFocus.TabIndex = 0
        '
        'frmBalloon
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(160, 56)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCatchFocus})
        Me.Name = "frmBalloon"
        Me.ResumeLayout(False)

    End Sub

End Class
