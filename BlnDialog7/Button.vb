''' <summary>
''' Holds one button of our balloon dialog
''' </summary>
''' <remarks></remarks>
Public Class Button

#Region " Properties "

    ''' <summary>
    ''' Text is the only data a button holds, and it is Nothing until set.
    ''' </summary>
    Private msText As String

    Public Property Text() As String
        Get
            Return msText
        End Get

        Set(ByVal Value As String)
            msText = Value
        End Set
    End Property
#End Region


End Class
