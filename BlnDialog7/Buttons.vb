' Holds the dialog's Button objects, up to MAX_BUTTONS entries.
Imports System.Collections

Public Class Buttons
    Inherits CollectionBase


    Const MAX_BUTTONS As Integer = 4

    Public Overloads Sub Add(ByVal text As String)
        Try
            ' A fifth or later Add is silently ignored, so callers get no error when the limit is
            ' reached.
            If MyBase.List.Count >= MAX_BUTTONS Then Exit Sub
            Dim obj As New Button()
            obj.Text = text

            MyBase.List.Add(obj)
        Catch ex As Exception
            Throw New BalloonDialogException("Buttons Add", ex)
        End Try
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Out-of-range indexes are ignored rather than throwing.
        If index > Count - 1 Or index < 0 Then Exit Sub
        MyBase.List.RemoveAt(index)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Button
        Get
            Return CType(MyBase.List.Item(index), Button)
        End Get

    End Property


End Class
