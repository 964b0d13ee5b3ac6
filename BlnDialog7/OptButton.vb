' Plain holder for an option button's label, enabled state and text colour, read and written only
' through its properties.
Imports System.Drawing

''' <summary>
''' Keep infromation regarding one of the option buttons fo our balloon dialog
''' </summary>
''' <remarks></remarks>
Public Class OptButton

    Dim msText As String
#Region " Properties "


    Public Property Text() As String

        Get
            Return msText
        End Get

        Set(ByVal Value As String)
            msText = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts True, so a new option is usable unless it is switched off.
    ''' </summary>
    Dim mbEnabled As Boolean = True
    Public Property Enabled() As Boolean

        Get
            Return mbEnabled
        End Get

        Set(ByVal Value As Boolean)
            mbEnabled = Value
        End Set

    End Property
    ''' <summary>
    ''' An unset colour is the default Color value, Color.Empty.
    ''' </summary>
    Dim mcolorTextColor As Color
    Public Property TextColor() As Color

        Get
            Return mcolorTextColor
        End Get

        Set(ByVal Value As Color)
            mcolorTextColor = Value
        End Set

    End Property

#End Region


End Class
