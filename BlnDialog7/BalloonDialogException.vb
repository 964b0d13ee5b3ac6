''' <summary>
''' Exception thrown by the collection classes, with the original error as the inner exception.
''' </summary>
Public Class BalloonDialogException
    Inherits System.ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
    End Sub

End Class
