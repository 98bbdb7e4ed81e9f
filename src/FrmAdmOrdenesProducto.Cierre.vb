Partial Public Class FrmAdmOrdenesProducto

    ''' <summary>
    ''' The orders are let go before the form is disposed: under Mono, disposing the grids raises the
    ''' selection handlers once more, and they would fill the lines grid after its columns are gone.
    ''' OnClosed comes before the MDI parent disposes its child.
    ''' </summary>
    Protected Overrides Sub OnClosed(e As EventArgs)
        dgvOTrabajo.DataSource = Nothing
        MyBase.OnClosed(e)
    End Sub

End Class
