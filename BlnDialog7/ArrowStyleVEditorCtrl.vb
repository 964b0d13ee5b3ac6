Friend Class ArrowStyleVEditorCtrl

    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Selected style: 0, 1 or 2, in the order of the name constants.
    ''' </summary>
    Friend miEditorValue As Integer
    ''' <summary>
    ''' Style under the pointer, which a click makes the selected one.
    ''' </summary>
    Private miHoverValue As Integer
    Private Const STR_MSAGENT As String = "MSAgent"
    Private Const STR_MSOFFICE As String = "MSOffice"
    Private Const STR_MSWINDOWSXP As String = "MSWindowsXP"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '       Evento("MouseDown") Del PictureBox Contenedor De Las Flechas
    '  "Dispara" El Evento "ValueChanged" Con El Nuevo Valor Seleccionado
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub pctArrows_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctArrows.MouseDown
        ' Carries no index; handlers read miEditorValue, the style last named by MouseMove.
        miEditorValue = miHoverValue
        RaiseEvent ValueChanged(Me, e)
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '       Evento("MouseMove") Del PictureBox Contenedor De Las Flechas
    '  Cambia El Nombre Del Diseño Seleccionado
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub pctArrows_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctArrows.MouseMove
        ' Three equal columns: width 112 gives iPart 37 and ranges 0-37, 37-74, 74-111. Boundary
        ' pixels go to the lower style; an X outside all ranges keeps the value.
        Dim iPart As Integer = pctArrows.Width / 3
        '- Recupera La Coordenada Del Ratón Pasada Por "e" Y Asigna El Efecto Al "Label"
        With e
            Select Case .X
                Case 0 To iPart
                    miHoverValue = 0
                    lblSelName.Text = STR_MSAGENT
                Case iPart To iPart * 2
                    miHoverValue = 1
                    lblSelName.Text = STR_MSOFFICE
                Case iPart * 2 To iPart * 3
                    miHoverValue = 2
                    lblSelName.Text = STR_MSWINDOWSXP
            End Select
        End With
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '              Método(SetActualValue) De La Instancia
    '  Establece El Valor Actual De La Instancia Cuando La Invoca Un Editor
    '           Y Establece Visualmente Dicho Valor
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub SetActualValue(ByVal iActualValue As Integer)
        ' A value outside 0 to 2 is stored but leaves the label unchanged.
        miEditorValue = iActualValue
        miHoverValue = iActualValue
        Select Case iActualValue
            Case 0 : lblSelName.Text = STR_MSAGENT
            Case 1 : lblSelName.Text = STR_MSOFFICE
            Case 2 : lblSelName.Text = STR_MSWINDOWSXP
        End Select
    End Sub
End Class
