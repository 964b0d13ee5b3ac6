' Declares the dispatch-only event interface that carries balloon button clicks, suggestion clicks
' and tip closing out to COM clients; sinks are called by DispId, not by name.
Imports System.Runtime.InteropServices

''' <summary>
''' Clients bind to this GUID and to these DispIds, so changing either breaks sinks that already
''' exist.
''' </summary>
<Guid("BF76BABE-2570-4571-914D-D823DA683D83"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface IBalloonCOMEvents
    <DispId(1)>
    Sub OnFrmBlnOptButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    <DispId(2)>
    Sub OnFrmBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    <DispId(3)>
    Sub OnNotiBlnButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    <DispId(4)>
    Sub OnNotiBlnOptButtonClick(ByVal ID As Integer, ByVal Index As Integer, ByVal TextBoxText As String)
    <DispId(5)>
    Sub OnSuggestClick(ByVal IDSuggest As Integer)
    <DispId(6)>
    Sub OnTipClose(ByVal IDTip As Integer, ByVal CheckBoxChecked As Boolean)
End Interface
