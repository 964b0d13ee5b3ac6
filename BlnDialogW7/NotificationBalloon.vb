''' <summary>
''' Extends the balloon description with a close-button flag, an arrow tip location and a timeout,
''' which default to False, (0,0) and 0. SetArrowPoint builds the same Point from separate X and Y
''' values that ArrowPoint accepts as a whole.
''' </summary>
Public Class NotificationBalloon
    Inherits FormBalloon

    Private mbCloseButton As Boolean = False
    Private mpointArrowPoint As System.Drawing.Point
    Private miTimeOut As Integer = 0

    Public Sub New()
        MyBase.new()
    End Sub

    Public Property CloseButton() As Boolean
        Get
            Return mbCloseButton
        End Get
        Set(ByVal Value As Boolean)
            mbCloseButton = Value
        End Set
    End Property

    Public Property ArrowPoint() As System.Drawing.Point
        Get
            Return mpointArrowPoint
        End Get
        Set(ByVal Value As System.Drawing.Point)
            mpointArrowPoint = Value
        End Set
    End Property

    Public Property TimeOut() As Integer
        Get
            Return miTimeOut
        End Get
        Set(ByVal Value As Integer)
            miTimeOut = Value
        End Set
    End Property

    Public Sub SetArrowPoint(ByVal X As Integer, ByVal Y As Integer)
        mpointArrowPoint = New System.Drawing.Point(X, Y)
    End Sub
End Class
