''' <summary>Choose a rubro (filtered by the text typed); Tag returns the rubro chosen.</summary>
Public Class FrmSeleccionarRubro
    Inherits DlgLista

    Private actual As rubro

    Public Sub New(rubroActual As rubro)
        actual = rubroActual
        Text = "Seleccionar Rubro"
        Columna("descripcion", "Rubro")
    End Sub

    Protected Overrides Sub Buscar()
        ' The pattern matches descriptions that contain the typed text anywhere; an empty text
        ' lists every rubro.
        Dim lst = EntidadBase.Lista(Of rubro)("WHERE t.descripcion LIKE @p0 ORDER BY t.descripcion", ClsVariablesSesion.Instancia.getConn, "%" & txtBuscar.Text.Trim & "%")
        dgv.DataSource = lst
        ' The current rubro is preselected only when it is still in the filtered list.
        Dim i = If(actual Is Nothing, -1, lst.FindIndex(Function(r) r.id = actual.id))
        If i >= 0 Then dgv.CurrentCell = dgv.Rows(i).Cells(0)
    End Sub

End Class
