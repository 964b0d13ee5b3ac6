' Defines the option-button list of a balloon and the entry type it holds. OptButtons wraps
' CollectionBase with two Add overloads, a Remove that tolerates bad indices and a typed indexer;
' unlike Buttons, it sets no maximum count. Each OptButton carries text, an enabled flag and a
' text colour.
Imports System
Imports System.Collections
Imports System.ComponentModel

Public Class OptButtons
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal text As String)
        Try
            Dim clsNewOptButton As New OptButton

            ' This overload always enables the entry and leaves TextColor at its default, an empty
            ' Color.
            clsNewOptButton.Text = text
            clsNewOptButton.Enabled = True

            Me.List.Add(clsNewOptButton)

        Catch ex As Exception
            ' Any failure is rethrown as BalloonDialogException, with a message that names which
            ' overload failed.
            Throw New BalloonDialogException("OptButtons Add (1)", ex)
        End Try
    End Sub

    Public Sub Add(ByVal Text As String, _
            ByVal Enabled As Boolean, _
            ByVal TextColor As System.Drawing.Color)
        Try
            Dim clsNewOptButton As New OptButton

            clsNewOptButton.Text = Text
            clsNewOptButton.Enabled = Enabled
            clsNewOptButton.TextColor = TextColor

            Me.List.Add(clsNewOptButton)

        Catch ex As Exception
            Throw New BalloonDialogException("OptButtons Add (2)", ex)
        End Try
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Indices below 0 or at or above Count are ignored instead of raising; for example,
        ' Remove(3) on three items does nothing.
        If index > Count - 1 Or index < 0 Then
            Exit Sub
        End If
        List.RemoveAt(index)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As OptButton
        Get
            ' Unlike Remove, an out-of-range index here raises the underlying list's own
            ' exception.
            Return CType(List.Item(index), OptButton)
        End Get
    End Property
End Class


Public Class OptButton

    Private msText As String
    ''' <summary>
    ''' Starts True, even when an OptButton is built directly rather than through Add.
    ''' </summary>
    Private mbEnabled As Boolean = True
    Private mcolorTextColor As System.Drawing.Color

    Public Sub New()
        MyBase.new()

    End Sub

    Public Property Text() As String
        Get
            Return msText
        End Get
        Set(ByVal Value As String)
            msText = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return mbEnabled
        End Get
        Set(ByVal Value As Boolean)
            mbEnabled = Value

        End Set
    End Property

    Public Property TextColor() As System.Drawing.Color
        Get
            Return mcolorTextColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolorTextColor = Value
        End Set
    End Property

End Class
