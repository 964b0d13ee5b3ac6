' Extends FormBalloon with settings for a notification-style balloon: a close-button flag, an
' arrow anchor point and a timeout value.
Imports System.Drawing

Public Class NotificationBalloon
    Inherits FormBalloon

    Dim mbCloseButton As Boolean = False
    ''' <summary>
    ''' Starts as (0, 0) until ArrowPoint or SetArrowPoint assigns it, and both of them write this
    ''' same field.
    ''' </summary>
    Dim mpointArrowPoint As Point
    ''' <summary>
    ''' Defaults to 0, and the setter accepts any integer.
    ''' </summary>
    Dim miTimeOut As Integer = 0

    Public Property CloseButton() As Boolean

        Get
            Return mbCloseButton
        End Get

        Set(ByVal Value As Boolean)
            mbCloseButton = Value
        End Set

    End Property

    Public Property ArrowPoint() As Point

        Get
            Return mpointArrowPoint
        End Get

        Set(ByVal Value As Point)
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
        mpointArrowPoint = New Point(X, Y)
    End Sub

End Class
