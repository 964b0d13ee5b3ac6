Partial Friend Class frmBlnBase
  Inherits System.Windows.Forms.Form

'Form overrides dispose to clean up the component list.
Protected Overrides Sub Dispose(ByVal disposing As Boolean)
  If disposing Then
    If Not (components Is Nothing) Then
      components.Dispose()
    End If
    mregionPath.Dispose()
    mpenBorder.Dispose()
    mPenFocus.Dispose()
  End If
  MyBase.Dispose(disposing)
End Sub

'Required by the Windows Form Designer
Private components As System.ComponentModel.IContainer

'NOTE: The following procedure is required by the Windows Form Designer
'It can be modified using the Windows Form Designer.
'Do not modify it using the code editor.
<System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
  '
  'frmBlnBase
  '
  Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
  Me.ClientSize = New System.Drawing.Size(232, 152)
  Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
  Me.KeyPreview = True
  Me.MaximizeBox = False
  Me.MinimizeBox = False
  Me.Name = "frmBlnBase"
  Me.ShowInTaskbar = False
  Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
End Sub

End Class
