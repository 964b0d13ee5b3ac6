Partial Class Balloon
    Inherits System.Windows.Forms.Control

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not licWinforms Is Nothing) Then
                licWinforms.Dispose()
                licWinforms = Nothing
            End If

            If (Not components Is Nothing) Then
                components.Dispose()
            End If

            'Free the resources.
            If (Not objFont Is Nothing) Then
                objFont.Dispose()
            End If

            If Not (mFormBalloon Is Nothing) Then
                mFormBalloon = Nothing
            End If

            If Not (notiBalloon Is Nothing) Then
                notiBalloon = Nothing
            End If
        End If

        'Call the Dispose of the base class.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'This method is required by the Windows Form Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub 'InitializeComponent

End Class
