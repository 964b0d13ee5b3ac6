''' <summary>
''' COM clients bind to these events through IDispatch, so calls arrive by DispId, not by method
''' name or order. The Guid and DispIds 1 to 6 are what an existing client's event sink is bound to.
''' Renumbering or reusing a DispId sends a call to the wrong handler, and changing the Guid stops
''' existing sinks from finding this interface. Parameters must stay automation types such as
''' Integer, String and Boolean.
''' </summary>
<System.Runtime.InteropServices.Guid("0F31DA6E-D0DC-4d9c-A690-70E1F117EFE6")> _
<System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
Public Interface IBalloonCOMEvents

    ''' <summary>
    ''' Occurs when an OptButton is clicked.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(1)> _
    Sub OnFrmBlnOptButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    ''' <summary>
    ''' Occurs when a Button is clicked.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(2)> _
    Sub OnFrmBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    ''' <summary>
    ''' Occurs when a Button is clicked.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(3)> _
    Sub OnNotiBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    ''' <summary>
    ''' Occurs when an OptButton is clicked.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(4)> _
    Sub OnNotiBlnOptButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    ''' <summary>
    ''' Occurs when a suggest is clicked.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(5)> _
    Sub OnSuggestClick(ByVal IDSuggest As Integer)
    ''' <summary>
    ''' Occurs when a tip is closed via click or via timeout.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(6)> _
    Sub OnTipClose(ByVal IDTip As Integer, ByVal CheckBoxChecked As Boolean)

End Interface
