''' <summary>
''' Exception type for balloon dialog errors; the two-argument constructor keeps the underlying
''' cause as InnerException.
''' </summary>
Public Class BalloonDialogException
    Inherits System.ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As System.Exception)
        MyBase.New(message, inner)
    End Sub
End Class
