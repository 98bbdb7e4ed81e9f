Partial Public Class FrmAdmOrdenesProducto

    ''' <summary>
    ''' The orders are let go before the form is disposed: under Mono, disposing the grids raises the
    ''' selection handlers once more, and they would fill the lines grid after its columns are gone.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        dgvOTrabajo.DataSource = Nothing
        MyBase.OnFormClosed(e)
    End Sub

End Class
