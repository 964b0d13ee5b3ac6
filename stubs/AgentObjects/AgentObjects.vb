Imports System.Text.RegularExpressions

''' <summary>
''' Stand-in for the Microsoft Agent control (the AgentObjects library), a host program that cannot
''' be had here. A character is a small borderless window that draws a blank placeholder: Show shows
''' it, MoveTo moves it, and the user drags it with the mouse, which raises DragStart and
''' DragComplete. Speak plays no sound; it returns a request and raises RequestComplete with it once
''' the speech would end. Animations (Play, Stop, StopAll) have nothing to play.
''' </summary>
Public Class IAgentCtlEx

    Public Event DragStart(ByVal CharacterID As String, ByVal Button As Short, ByVal Shift As Short, ByVal x As Short, ByVal y As Short)
    Public Event DragComplete(ByVal CharacterID As String, ByVal Button As Short, ByVal Shift As Short, ByVal x As Short, ByVal y As Short)
    Public Event ActiveClientChange(ByVal CharacterID As String, ByVal Active As Boolean)
    Public Event RequestComplete(ByVal Request As Object)

    Public Property Connected As Boolean
    Public ReadOnly Property Characters As New IAgentCtlCharacters(Me)

    Friend Sub RaiseDrag(ByVal started As Boolean, ByVal id As String, ByVal e As MouseEventArgs)
        Dim shift As Short = CShort(CInt(Control.ModifierKeys) >> 16)
        Dim button As Short = CShort(CInt(e.Button) >> 20)
        If started Then
            RaiseEvent DragStart(id, button, shift, CShort(e.X), CShort(e.Y))
        Else
            RaiseEvent DragComplete(id, button, shift, CShort(e.X), CShort(e.Y))
        End If
    End Sub

    Friend Sub RaiseRequestComplete(ByVal request As IAgentCtlRequest)
        RaiseEvent RequestComplete(request)
    End Sub

End Class

''' <summary>The Agent control as a form holds it.</summary>
Public Class Agent
    Inherits IAgentCtlEx
End Class

Public Class IAgentCtlCharacters

    Private ReadOnly mAgent As IAgentCtlEx
    Private ReadOnly mLoaded As New Collections.Generic.Dictionary(Of String, IAgentCtlCharacterEx)

    Friend Sub New(ByVal agent As IAgentCtlEx)
        mAgent = agent
    End Sub

    ''' <summary>Loads a character from its file, or the default character when no file is named.</summary>
    Public Function Load(ByVal CharacterID As String, Optional ByVal LoadKey As Object = Nothing) As IAgentCtlRequest
        If LoadKey IsNot Nothing AndAlso Not IO.File.Exists(CStr(LoadKey)) Then
            Throw New IO.FileNotFoundException("The character file was not found.", CStr(LoadKey))
        End If
        mLoaded(CharacterID) = New IAgentCtlCharacterEx(mAgent, CharacterID)
        Return New IAgentCtlRequest
    End Function

    Public Function Character(ByVal CharacterID As String) As IAgentCtlCharacterEx
        Return mLoaded(CharacterID)
    End Function

End Class

''' <summary>A request that the character carries out; RequestComplete hands it back.</summary>
Public Class IAgentCtlRequest
End Class

''' <summary>A loaded character: a window of the character's size at Left and Top.</summary>
Public Class IAgentCtlCharacterEx

    ' Agent's default speaking rate, in words per minute, when the text sets no \Spd=n\.
    Private Const DEFAULT_SPEED As Integer = 150

    Private ReadOnly mAgent As IAgentCtlEx
    Private ReadOnly mId As String
    Private WithEvents mWindow As New Form
    Private mGrip As Point
    Private mDragging As Boolean
    Private mPressed As Boolean

    Public Property TTSModeID As String

    Friend Sub New(ByVal agent As IAgentCtlEx, ByVal id As String)
        mAgent = agent
        mId = id
        With mWindow
            .FormBorderStyle = FormBorderStyle.None
            .ShowInTaskbar = False
            .StartPosition = FormStartPosition.Manual
            .TopMost = True
            .BackColor = Color.White
            .Bounds = New Rectangle(0, 0, 128, 128)
        End With
    End Sub

    Public Property Left As Integer
        Get
            Return mWindow.Left
        End Get
        Set(ByVal value As Integer)
            mWindow.Left = value
        End Set
    End Property

    Public Property Top As Integer
        Get
            Return mWindow.Top
        End Get
        Set(ByVal value As Integer)
            mWindow.Top = value
        End Set
    End Property

    Public ReadOnly Property Width As Integer
        Get
            Return mWindow.Width
        End Get
    End Property

    Public ReadOnly Property Height As Integer
        Get
            Return mWindow.Height
        End Get
    End Property

    Public Sub GetPosition(ByRef x As Integer, ByRef y As Integer)
        x = mWindow.Left
        y = mWindow.Top
    End Sub

    Public Sub MoveTo(ByVal x As Integer, ByVal y As Integer, Optional ByVal Speed As Object = Nothing)
        mWindow.Location = New Point(x, y)
    End Sub

    Public Sub Show(Optional ByVal Fast As Object = Nothing)
        mWindow.Show()
    End Sub

    Public Function Activate(Optional ByVal State As Object = Nothing) As Boolean
        Return True
    End Function

    Public Sub Play(ByVal Animation As String)
    End Sub

    Public Sub [Stop](Optional ByVal Request As Object = Nothing)
    End Sub

    Public Sub StopAll(Optional ByVal Types As Object = Nothing)
    End Sub

    ''' <summary>
    ''' Speaks the text, tags such as \Pit=n\ and \Map="spoken"="shown"\ included, and completes
    ''' once the words would have been said at the \Spd=n\ rate.
    ''' </summary>
    Public Function Speak(Optional ByVal Text As Object = Nothing, Optional ByVal Url As Object = Nothing) As IAgentCtlRequest
        Dim request As New IAgentCtlRequest
        Dim spoken As String = CStr(Text)
        Dim speed As Integer = DEFAULT_SPEED
        Dim tag As Match = Regex.Match(spoken, "\\Spd=(\d+)\\")
        If tag.Success AndAlso CInt(tag.Groups(1).Value) > 0 Then speed = CInt(tag.Groups(1).Value)
        ' \Map="spoken"="shown"\ says the first text; the other tags say nothing.
        spoken = Regex.Replace(spoken, "\\Map=""((?:[^""]|"""")*)""=""(?:[^""]|"""")*""\\", "$1")
        spoken = Regex.Replace(spoken, "\\[A-Za-z]+(=[^\\]*)?\\", " ")
        Dim words As Integer = spoken.Split(New Char() {" "c, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Length
        Dim done As New Timer With {.Interval = Math.Max(1, words * 60000 \ speed)}
        AddHandler done.Tick, Sub()
                                  done.Dispose()
                                  mAgent.RaiseRequestComplete(request)
                              End Sub
        done.Start()
        Return request
    End Function

    ''' <summary>
    ''' The character belongs to the Agent server, another program, so no dialog of this one disables
    ''' it: the user can drag it while a modal balloon is open.
    ''' </summary>
    Private Sub mWindow_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mWindow.EnabledChanged
        mWindow.Enabled = True
    End Sub

    Private Sub mWindow_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mWindow.MouseDown
        mGrip = e.Location
        mPressed = True
    End Sub

    Private Sub mWindow_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mWindow.MouseMove
        ' A drag starts only from a press on the character itself.
        If e.Button <> MouseButtons.Left OrElse Not mPressed Then Exit Sub
        If Not mDragging Then
            mDragging = True
            mAgent.RaiseDrag(True, mId, e)
        End If
        mWindow.Location = Control.MousePosition - New Size(mGrip)
    End Sub

    Private Sub mWindow_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mWindow.MouseUp
        mPressed = False
        If Not mDragging Then Exit Sub
        mDragging = False
        mAgent.RaiseDrag(False, mId, e)
    End Sub

End Class
