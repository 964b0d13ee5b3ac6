' Supplies a modal designer editor whose edit action opens the trial-information form rather than
' changing a value. GetEditStyle picks the modal style only when the grid passes a context with a
' target instance. EditValue then looks up the Windows Forms editor service and, when it is
' present, shows the form.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Friend Class AboutVEditor
    Inherits UITypeEditor

    Private medsvrAbout As IWindowsFormsEditorService

    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, _
            ByVal provider As IServiceProvider, _
            ByVal value As Object) As Object
        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) AndAlso Not (provider Is Nothing) Then
            'Get edit service
            medsvrAbout = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

            If Not (medsvrAbout Is Nothing) Then
                'Shows the trial Information form 
                Dim ftrialinfo As New frmTrialInfo(True)
                ftrialinfo.ShowDialog()
            End If
        End If
        ' Nothing is returned whatever happens in the dialog, so the edited property gets no new
        ' value from this editor.
        Return Nothing
    End Function

    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) Then
            Return UITypeEditorEditStyle.Modal
        End If
        Return MyBase.GetEditStyle(context)
    End Function

    Private Sub ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not (medsvrAbout Is Nothing) Then
            medsvrAbout.CloseDropDown()
        End If
    End Sub

End Class
