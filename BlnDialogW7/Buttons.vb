''' <summary>
''' Holds up to four Button entries in the order they were added. Add silently ignores any text past
''' the fourth and rethrows failures as BalloonDialogException. Remove ignores indices outside 0 to
''' Count-1, while the indexer casts the stored entry and lets a bad index raise.
''' </summary>
Public Class Buttons
    Inherits CollectionBase

    Private Const MAX_BUTTONS As Integer = 4

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal text As String)

        Dim clsNewButton As Button

        Try
            If Me.List.Count >= MAX_BUTTONS Then
                Exit Sub
            End If
            clsNewButton = New Button
            clsNewButton.Text = text

            Me.List.Add(clsNewButton)
        Catch ex As Exception
            Throw New BalloonDialogException("Buttons Add", ex)
        End Try
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Button
        Get
            Return CType(List.Item(index), Button)
        End Get
    End Property
End Class
