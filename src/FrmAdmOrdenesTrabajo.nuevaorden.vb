''' <summary>
''' The customer view's new order (FrmOrden) and the workshop view's works and materials to
''' invoice (DlgTrabajosMateriales).
''' </summary>
Partial Public Class FrmAdmOrdenesTrabajo

    Private Sub btnNuevaOrden_Click(sender As Object, e As EventArgs) Handles btnNuevaOrden.Click
        Dim frm As Form = modPermisos.ClsPermisos.loadForm(New FrmOrden(Cls.Cliente), True)
        frm.MdiParent = Nothing
        If frm.ShowDialog = DialogResult.OK Then BuscarOrdenes(Nothing, Nothing)
    End Sub

    Private Sub AgregarTrabajosAFacturar(sender As Object, e As EventArgs) Handles MyBase.Load
        cmsOrdenes_Prov.Items.Add("Trabajos y Materiales a Facturar", Nothing, AddressOf VerTrabajosMateriales)
    End Sub

    ''' <summary>The works and materials of the order received from the workshop and not yet invoiced.</summary>
    Private Sub VerTrabajosMateriales(sender As Object, e As EventArgs)
        Dim frm As New DlgTrabajosMateriales(Cls.Orden, Cls.Proveedor)
        frm.ShowDialog(Me)
    End Sub

End Class
