' Provides a property-grid editor that opens the trial information form as a modal dialog.
' GetEditStyle reports Modal only when an actual instance is being edited. EditValue shows the
' form only when the host supplies an IWindowsFormsEditorService.
Imports System.ComponentModel
Imports System
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Friend Class AboutVEditor
    Inherits System.Drawing.Design.UITypeEditor

    Private medsvrAbout As IWindowsFormsEditorService

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, _
                                        ByVal provider As IServiceProvider, _
                                        ByVal value As Object) As Object

        Dim AboutFrm As frmTrialInfo

        If Not context Is Nothing AndAlso _
            Not context.Instance Is Nothing AndAlso _
            Not provider Is Nothing Then
            ' Without the editor service, for example outside a Windows Forms designer, no form is
            ' shown.
            medsvrAbout = CType(provider.GetService( _
            GetType(IWindowsFormsEditorService)),  _
            IWindowsFormsEditorService)
            If Not medsvrAbout Is Nothing Then
                ' The form is built with True and shown modally, so ShowDialog blocks until the
                ' user closes it.
                AboutFrm = New BlnDialogW7.frmTrialInfo(True)
                AboutFrm.ShowDialog()

            End If
        End If

        ' Nothing is returned whether or not the form was shown.
        Return Nothing

    End Function

    Public Overrides Function GetEditStyle( _
              ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle

        If Not context Is Nothing AndAlso _
           Not context.Instance Is Nothing Then
            Return UITypeEditorEditStyle.Modal
        Else
            Return MyBase.GetEditStyle(context)
        End If

    End Function

    Private Sub ValueChanged(ByVal sender As Object, _
                            ByVal e As EventArgs)
        If Not medsvrAbout Is Nothing Then
            medsvrAbout.CloseDropDown()
        End If
    End Sub

End Class
