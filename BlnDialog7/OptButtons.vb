' Ordered list of OptButton entries with two Add overloads, index-based removal and a typed
' indexer; unlike Buttons, it has no upper limit on entries.
Imports System.Collections

Public Class OptButtons
    Inherits CollectionBase

    ''' <summary>
    ''' Short form: the option is enabled and its TextColor stays Color.Empty.
    ''' </summary>
    Public Overloads Sub Add(ByVal text As String)
        Try
            Dim obj As New OptButton()
            obj.Text = text
            obj.Enabled = True

            MyBase.List.Add(obj)
        Catch ex As Exception
            ' Each overload wraps failures with its own message, so the exception shows which Add
            ' was called.
            Throw New BalloonDialogException("OptButtons Add (1)", ex)
        End Try
    End Sub

    Public Overloads Sub Add(ByVal Text As String, _
                    ByVal Enabled As Boolean, _
                    ByVal TextColor As System.Drawing.Color)


        Try
            Dim obj As New OptButton()

            obj.Text = Text
            obj.Enabled = Enabled
            obj.TextColor = TextColor

            MyBase.List.Add(obj)
        Catch ex As Exception
            Throw New BalloonDialogException("OptButtons Add (2)", ex)
        End Try
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Invalid indexes are ignored here, whereas the indexer below throws for them.
        If index > Count - 1 Or index < 0 Then Exit Sub
        MyBase.List.RemoveAt(index)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As OptButton
        Get
            Return (CType(MyBase.List.Item(index), OptButton))
        End Get
    End Property

End Class
