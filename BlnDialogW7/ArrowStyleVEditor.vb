' Supplies a drop-down property-grid editor for choosing the balloon arrow style. EditValue hosts
' an ArrowStyleVEditorCtrl in the editor service's drop-down and seeds it with the current value.
' The control's ValueChanged event closes the drop-down, which hands control back to EditValue.
' The control's chosen index is then mapped to an ArrowStyleConst member and returned.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Friend Class ArrowStyleVEditor
    Inherits System.Drawing.Design.UITypeEditor

    ''' <summary>
    ''' Kept as a field so that ValueChanged, which runs from the control's event, can reach the
    ''' service that opened the drop-down.
    ''' </summary>
    Private medsvrAStyle As IWindowsFormsEditorService

    Public Overrides Function EditValue( _
            ByVal context As ITypeDescriptorContext, _
            ByVal provider As IServiceProvider, _
            ByVal value As Object) As Object

        Dim ctlAStyleVControl As ArrowStyleVEditorCtrl
        Dim lArrowStyle As BlnDialogW7.Balloon.ArrowStyleConst

        If Not context Is Nothing AndAlso _
            Not context.Instance Is Nothing AndAlso _
            Not provider Is Nothing Then
            medsvrAStyle = CType(provider.GetService( _
            GetType(IWindowsFormsEditorService)),  _
            IWindowsFormsEditorService)
            If Not medsvrAStyle Is Nothing Then
                ctlAStyleVControl = New ArrowStyleVEditorCtrl
                ' Must be attached before DropDownControl, because that call blocks until
                ' CloseDropDown is invoked or the user dismisses the drop-down.
                AddHandler ctlAStyleVControl.ValueChanged, _
                    AddressOf ValueChanged
                ' The boxed enum is converted to its Integer value so the control can preselect
                ' the current style.
                ctlAStyleVControl.SetActualValue(CType(value, Integer))
                medsvrAStyle.DropDownControl(ctlAStyleVControl)
                ' An index outside 0 to 2, or a missing editor service, leaves lArrowStyle at its
                ' default enum value. That default is returned in place of the incoming value.
                Select Case ctlAStyleVControl.miEditorValue
                    Case 0
                        'MSAGENT
                        lArrowStyle = BlnDialogW7.Balloon.ArrowStyleConst.MSAgent
                    Case 1
                        lArrowStyle = BlnDialogW7.Balloon.ArrowStyleConst.MSOffice
                    Case 2
                        lArrowStyle = BlnDialogW7.Balloon.ArrowStyleConst.MSWindowsXP
                End Select
                ' The handler is removed before disposal, so the disposed control keeps no
                ' reference to this editor.
                RemoveHandler ctlAStyleVControl.ValueChanged, AddressOf ValueChanged
                ctlAStyleVControl.Dispose()
            End If
        End If

        Return lArrowStyle

    End Function

    Public Overrides Function GetEditStyle( _
              ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle

        If Not context Is Nothing AndAlso _
           Not context.Instance Is Nothing Then
            ' The DropDown style makes the grid show an arrow button, and clicking it calls
            ' EditValue.
            Return UITypeEditorEditStyle.DropDown
        Else
            Return MyBase.GetEditStyle(context)
        End If

    End Function

    Private Sub ValueChanged(ByVal sender As Object, _
                            ByVal e As EventArgs)
        If Not medsvrAStyle Is Nothing Then
            medsvrAStyle.CloseDropDown()
        End If
    End Sub

End Class
