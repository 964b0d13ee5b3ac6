''' <summary>
''' Holds the caption text of one dialog button; Text is Nothing until it is assigned.
''' </summary>
Public Class Button
    Private msText As String

    Public Sub New()

    End Sub

    Public Property Text() As String
        Get
            Return msText
        End Get
        Set(ByVal Value As String)
            msText = Value
        End Set
    End Property

End Class
