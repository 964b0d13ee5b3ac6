Imports System.Collections.Generic
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the forms that the code under test opens, as a user would: each step gets the next form
''' that opens, in order, from a WinForms Timer that runs inside the program's own (modal) loops.
''' After the time-out every form and loop is ended, so a broken job fails instead of hanging. Mono does
''' not fire a Timer again while its Tick runs, so each step gets a new Timer before it runs.
''' </summary>
Friend Class UI
    Implements IDisposable

    Private mTimer As Timer
    Private ReadOnly mSteps As New Queue(Of Action(Of Form))
    Private ReadOnly mSeen As New HashSet(Of Form)
    Private ReadOnly mBefore As New List(Of Form)
    Private ReadOnly mDeadline As Date
    Public Errors As New List(Of Exception)

    Public Sub New(ByVal ParamArray steps() As Action(Of Form))
        For Each f As Form In Application.OpenForms
            mSeen.Add(f)
            mBefore.Add(f)
        Next
        For Each s As Action(Of Form) In steps
            mSteps.Enqueue(s)
        Next
        mDeadline = Now.AddSeconds(20)
        AddHandler Application.ThreadException, AddressOf Failed
        ' The pointer waits in the screen's corner, so that no window opens beneath it.
        Xdo("mousemove 1279 1023")
        StartTimer()
    End Sub

    Private Sub StartTimer()
        If mTimer IsNot Nothing Then mTimer.Dispose()
        mTimer = New Timer With {.Interval = 100}
        AddHandler mTimer.Tick, AddressOf Tick
        mTimer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If Now > mDeadline Then
            mTimer.Stop()
            Errors.Add(New TimeoutException("a step was not reached; " & mSteps.Count & " left"))
            Application.Exit()
            Exit Sub
        End If
        If mSteps.Count = 0 Then Exit Sub
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            ' The Agent stand-in's character is a plain Form, not a window that a user answers.
            If Not mSeen.Contains(f) AndAlso f.Visible AndAlso f.GetType() IsNot GetType(Form) Then
                mSeen.Add(f)
                Dim stepNow As Action(Of Form) = mSteps.Dequeue()
                StartTimer()
                Try
                    stepNow(f)
                Catch ex As Exception
                    Errors.Add(ex)
                    f.Close()
                End Try
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>An exception in an event handler of the code under test.</summary>
    Private Sub Failed(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Errors.Add(New Exception(mSteps.Count & " steps left", e.Exception))
    End Sub

    ''' <summary>Closes what the test left open, and fails it with what went wrong inside a step, or with the steps never reached.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
        RemoveHandler Application.ThreadException, AddressOf Failed
        ' Modeless balloons and characters left open would be disabled by the next test's dialogs.
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If Not mBefore.Contains(f) AndAlso Not f.Modal Then f.Close()
        Next
        If Errors.Count > 0 Then Throw New AggregateException(Errors)
        Assert.Equal(0, mSteps.Count)
    End Sub

    ''' <summary>The step that closes the trial information form, which shows while there is no licence.</summary>
    Public Shared ReadOnly TrialForm As Action(Of Form) =
        Sub(f)
            Assert.Equal("frmTrialInfo", f.Name)
            Click(f, "Ok")
        End Sub

    ''' <summary>The text that a message box shows (Mono's MessageBoxForm keeps it in a field).</summary>
    Public Shared Function MessageText(ByVal f As Form) As String
        Dim fld As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return CStr(fld.GetValue(f))
    End Function

    ''' <summary>Clicks the button with this caption, looked for in the whole form.</summary>
    Public Shared Sub Click(ByVal parent As Control, ByVal caption As String)
        Find(Of Button)(parent, Function(b) b.Text.Replace("&", "") = caption).PerformClick()
    End Sub

    ''' <summary>Answers Mono's file dialog: types the file's path into its file name box and opens it.</summary>
    Public Shared Sub OpenFile(ByVal dialog As Form, ByVal path As String)
        dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
        Click(dialog, "Open")
    End Sub

    ''' <summary>Moves the pointer onto the control and clicks it through the X server, as a mouse does.</summary>
    Public Shared Sub Press(ByVal ctl As Control, Optional ByVal x As Integer = -1)
        Dim p As Point = ctl.PointToScreen(New Point(If(x < 0, ctl.Width \ 2, x), ctl.Height \ 2))
        Xdo("mousemove " & p.X & " " & p.Y & " click 1")
    End Sub

    ''' <summary>Runs the window loop until the condition holds or the seconds pass; returns whether it holds.</summary>
    Public Shared Function Within(ByVal seconds As Double, ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    ''' <summary>
    ''' Waits until the balloon has taken the click or key that closes it (it reads the pointer
    ''' itself), then takes the pointer away: a balloon that opens beneath a still pointer hears of no
    ''' MouseEnter under X, and its buttons' MouseLeave handlers expect one.
    ''' </summary>
    Public Shared Sub Closes(ByVal balloon As Form)
        Within(2, Function() Not balloon.Visible OrElse balloon.DialogResult <> DialogResult.None)
        Xdo("mousemove 1279 1023")
    End Sub

    ''' <summary>
    ''' Presses the balloon button with this caption, a picture box that holds its caption as a label,
    ''' beside the caption: under X the pointer that leaves a caption leaves its button in the same
    ''' move, and the MouseLeave handlers expect to hear of the button first.
    ''' </summary>
    Public Shared Sub PressButton(ByVal balloon As Form, ByVal caption As String)
        Press(Label(balloon, caption).Parent, 3)
        Closes(balloon)
    End Sub

    Public Shared Function Label(ByVal parent As Control, ByVal caption As String) As Label
        Return Find(Of Label)(parent, Function(l) l.Text.Replace("&", "") = caption)
    End Function

    ''' <summary>Clicks into the text box, deletes what it holds and types the text.</summary>
    Public Shared Sub TypeInto(ByVal box As TextBox, ByVal text As String)
        Press(box)
        Xdo("key ctrl+End")
        Xdo("key --repeat " & box.TextLength + 1 & " BackSpace")
        If text <> "" Then Xdo("type """ & text & """")
    End Sub

    ''' <summary>Keyboard and mouse through xdotool: "type" text, "key" names such as Return.</summary>
    Public Shared Sub Xdo(ByVal args As String)
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal test As Func(Of T, Boolean)) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso test(DirectCast(c, T)) Then Return DirectCast(c, T)
            Dim inner As T = Find(Of T)(c, test)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Public Shared Function Named(ByVal parent As Control, ByVal name As String) As Control
        Return parent.Controls.Find(name, True)(0)
    End Function
End Class
