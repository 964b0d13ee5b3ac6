' Provides a modal designer editor that picks a balloon skin file. When there is a target
' instance, EditValue opens a single-selection file dialog limited to .bds files. It returns the
' chosen path, or the incoming value when nothing was picked or no editor service exists.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Friend Class SkinFileVEditor
    Inherits UITypeEditor

    Private medsvrSkinFile As IWindowsFormsEditorService
    Const DLGSKINFILTER As String = "BalloonDialog skins (*.bds)|*.bds"

    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, _
                                                    ByVal provider As IServiceProvider, _
                                                    ByVal value As Object) As Object

        Dim lsSkinFileName As String
        ' Starting from the current value means every path that picks no file hands the property
        ' back unchanged.
        lsSkinFileName = value

        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) AndAlso Not (provider Is Nothing) Then

            'Get edit service
            medsvrSkinFile = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

            If Not (medsvrSkinFile Is Nothing) Then

                Dim loSkinFile As New OpenFileDialog

                With loSkinFile
                    .Filter = DLGSKINFILTER
                    .Multiselect = False
                    .ShowDialog()
                    ' A cancelled dialog gives no file name, so the original value is kept.
                    If .FileName <> Nothing Then _
                        lsSkinFileName = .FileName
                End With
                ' The dialog is disposed once the file name has been copied out.
                loSkinFile.Dispose()
            End If


        End If
        Return lsSkinFileName

    End Function

    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) Then
            Return UITypeEditorEditStyle.Modal
        End If
        Return MyBase.GetEditStyle(context)
    End Function

    Private Sub ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not (medsvrSkinFile Is Nothing) Then
            medsvrSkinFile.CloseDropDown()
        End If
    End Sub

End Class
