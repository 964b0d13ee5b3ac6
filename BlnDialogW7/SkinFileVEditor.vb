' Provides a modal property-grid editor that lets the user pick a skin file path with an open-file
' dialog. EditValue starts from the current value and replaces it only when the dialog leaves a
' file name. GetEditStyle advertises Modal only when an actual instance is being edited.
Imports System.ComponentModel
Imports System
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Friend Class SkinFileVEditor
    Inherits System.Drawing.Design.UITypeEditor

    Private medsvrSkinFile As IWindowsFormsEditorService
    ''' <summary>
    ''' The filter string is a description and a pattern separated by a pipe, so the dialog lists
    ''' only .bds files.
    ''' </summary>
    Private Const DLGSKINFILTER As String = "BalloonDialog skins (*.bds)|*.bds"
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, _
                                        ByVal provider As IServiceProvider, _
                                        ByVal value As Object) As Object

        Dim dlgSkinFile As System.Windows.Forms.OpenFileDialog
        ' The incoming path is kept so that it is returned unchanged when the dialog is not shown
        ' or is cancelled.
        Dim lsSkinFileName As String = CType(value, String)

        If Not context Is Nothing AndAlso _
            Not context.Instance Is Nothing AndAlso _
            Not provider Is Nothing Then
            medsvrSkinFile = CType(provider.GetService( _
            GetType(IWindowsFormsEditorService)),  _
            IWindowsFormsEditorService)
            If Not medsvrSkinFile Is Nothing Then
                dlgSkinFile = New System.Windows.Forms.OpenFileDialog
                With dlgSkinFile
                    .Filter = DLGSKINFILTER
                    .Multiselect = False
                    .ShowDialog()

                    ' VB compares Nothing as an empty string, so a cancelled dialog whose FileName
                    ' is "" fails this test and the old path is kept.
                    If .FileName <> Nothing Then
                        lsSkinFileName = .FileName

                    End If

                End With
                ' A new dialog is created on each edit, so it is disposed here once its file name
                ' has been read.
                dlgSkinFile.Dispose()
            End If
        End If

        Return lsSkinFileName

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
        If Not medsvrSkinFile Is Nothing Then
            medsvrSkinFile.CloseDropDown()
        End If
    End Sub

End Class
