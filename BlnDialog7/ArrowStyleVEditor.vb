' Provides a drop-down designer editor that lets the user pick a balloon arrow style from an
' ArrowStyleVEditorCtrl. EditValue seeds the control with the current value, hosts it through the
' editor service, and maps the control's selected index back to an ArrowStyleConst. The private
' ValueChanged handler closes the drop-down as soon as the control reports a selection, which ends
' the blocking DropDownControl call.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Friend Class ArrowStyleVEditor
    Inherits UITypeEditor

    Private medsvrAStyle As IWindowsFormsEditorService
   
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, _
                                                    ByVal provider As IServiceProvider, _
                                                    ByVal value As Object) As Object
        'Note: This code requires this control added to Design-Time Attributes
        'on the event being handled in the user control

        Dim voAStyleEditorCtrl As ArrowStyleVEditorCtrl
        ' Stays at the enum's default value unless the selected index below is 0, 1 or 2.
        Dim llArrowStyle As Balloon.ArrowStyleConst

        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) AndAlso Not (provider Is Nothing) Then

            'Get edit service
            medsvrAStyle = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

            If Not (medsvrAStyle Is Nothing) Then
                'Creates the ArrowStyle dropdown: 
                voAStyleEditorCtrl = New ArrowStyleVEditorCtrl()

                'Add handler for the value selected
                AddHandler voAStyleEditorCtrl.ValueChanged, AddressOf Me.ValueChanged

                ' Get Initial value
                voAStyleEditorCtrl.SetActualValue(value)

                'Show the dropdown control
                medsvrAStyle.DropDownControl(voAStyleEditorCtrl)
                ' DropDownControl returns once the drop-down closes, and the index is then
                ' translated: for example, 1 gives MSOffice and 2 gives MSWindowsXP.
                Select Case voAStyleEditorCtrl.miEditorValue
                    Case 0
                        llArrowStyle = Balloon.ArrowStyleConst.MSAgent
                    Case 1
                        llArrowStyle = Balloon.ArrowStyleConst.MSOffice
                    Case 2
                        llArrowStyle = Balloon.ArrowStyleConst.MSWindowsXP
                End Select
                ' The handler is detached before disposal so the discarded control no longer holds
                ' a delegate to this editor.
                RemoveHandler voAStyleEditorCtrl.ValueChanged, AddressOf Me.ValueChanged
                voAStyleEditorCtrl.Dispose()
            End If

        End If
        Return llArrowStyle
    End Function

    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        ' The DropDown style makes the property grid show an arrow button and host the control
        ' under the property.
        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) Then
            'Creates the ArrowStyle dropdown editor control 
            Return UITypeEditorEditStyle.DropDown
        End If
        Return MyBase.GetEditStyle(context)
    End Function

    Private Sub ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not (medsvrAStyle Is Nothing) Then
            medsvrAStyle.CloseDropDown()
        End If
    End Sub

End Class
