''' <summary>
''' Stand-in for the Windows API functions that modGeneral declared from user32.dll (ShowWindow,
''' SetWindowPos) and winmm.dll (PlaySound), which do not exist outside Windows. The window calls do
''' their work through Windows Forms on the window that the handle names. Sound is a device:
''' PlaySound plays nothing and reports success.
''' </summary>
Friend Module WindowsApi

    Private Const SW_HIDE As Integer = 0

    ''' <summary>Shows the window without activating it, or hides it for SW_HIDE; returns whether it was visible.</summary>
    Friend Function ShowWindow(ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer
        Dim ctl As Control = Control.FromHandle(New IntPtr(hWnd))
        If ctl Is Nothing Then Return 0
        Dim wasVisible As Boolean = ctl.Visible
        If TypeOf ctl Is Form Then
            RemoveHandler ctl.EnabledChanged, AddressOf KeepHiddenFormEnabled
            AddHandler ctl.EnabledChanged, AddressOf KeepHiddenFormEnabled
        End If
        ' Under X11, Visible maps the window without giving it the focus.
        ctl.Visible = (nCmdShow <> SW_HIDE)
        Return IIf(wasVisible, 1, 0)
    End Function

    ''' <summary>
    ''' Windows' ShowWindow works beneath Windows Forms; here the form opens through Visible, which
    ''' keeps it among Application.OpenForms once it is hidden again. Mono's ShowDialog disables every
    ''' open form, so a balloon shown this way before its ShowDialog would disable itself.
    ''' </summary>
    Private Sub KeepHiddenFormEnabled(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As Form = CType(sender, Form)
        If Not frm.Enabled AndAlso Not frm.Visible Then frm.Enabled = True
    End Sub

    ''' <summary>Makes the window topmost for HWND_TOPMOST, and moves and sizes it unless wFlags say not to.</summary>
    Friend Sub SetWindowPos(ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer)
        Dim ctl As Control = Control.FromHandle(New IntPtr(hWnd))
        If ctl Is Nothing Then Exit Sub
        If hWndInsertAfter = HWND_TOPMOST AndAlso TypeOf ctl Is Form Then CType(ctl, Form).TopMost = True
        If (wFlags And SWP_NOMOVE) = 0 Then ctl.Location = New Point(x, y)
        If (wFlags And SWP_NOSIZE) = 0 Then ctl.Size = New Size(cx, cy)
    End Sub

    Friend Function PlaySound(ByVal pszSound As String, ByVal hmod As Integer, ByVal fdwSound As Integer) As Boolean
        Return True
    End Function

End Module
