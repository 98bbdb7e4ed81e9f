''' <summary>
''' The views the menu opens after a pick, and the handlers of the controls whose enable logic
''' the other files hold: the customer's new order, deposit and pre-invoice, the quick service;
''' the workshop view's works and materials to invoice.
''' </summary>
Partial Public Class FrmAdmOrdenesTrabajo

    ''' <summary>The workshop view of a workshop the user picks (Nothing when he cancels).</summary>
    Public Shared Function DeTaller() As FrmAdmOrdenesTrabajo
        Dim lst = EntidadBase.Lista(Of proveedor)("ORDER BY t.fnombre", ClsVariablesSesion.Instancia.getConn)
        Dim frm As New modFunciones.FrmIngresar("Indique el taller.", "Taller", lst, "id", "fnombre", Nothing)
        If frm.ShowDialog <> DialogResult.OK Then Return Nothing
        Return New FrmAdmOrdenesTrabajo(CType(frm.Tag, proveedor))
    End Function

    ''' <summary>
    ''' Opening the screen selects its orders tab, as the ERP's menu did: the orders of the first
    ''' state are loaded (or, when the screen was opened on an order, that order is found).
    ''' </summary>
    Private Sub FrmAdmOrdenesTrabajo_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If Cls.Orden IsNot Nothing AndAlso Cls.Orden.id > 0 Then UbicarOrden() Else tbcOrdenes_SelectedIndexChanged(Nothing, Nothing)
    End Sub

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

    ''' <summary>Señar (and its trial item): a deposit; Prefactura: a pre-invoice of the order, for its customer or another one picked.</summary>
    Private Sub btnPrefactura_Cli_Click(sender As Object, e As EventArgs) Handles btnSeniarOrden_Cli.Click, btnSeniarOrden_Cli_PruebaV.Click, btnPrefactura_Cli.Click, btnPrefacturaOtraEnt_Cli.Click
        Dim cli As entidad = Nothing
        If sender Is btnPrefacturaOtraEnt_Cli Then
            Dim dlg As New modEntidad.DlgCliente
            If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
            cli = dlg.Tag
        End If
        Dim frm As Form = modPermisos.ClsPermisos.loadForm(New modVentas.FrmFacturaExistencia(New List(Of orden) From {Cls.Orden}, "PREFACTURA", True, True, cli, sender IsNot btnPrefactura_Cli AndAlso sender IsNot btnPrefacturaOtraEnt_Cli), True)
        frm.MdiParent = Nothing
        If frm.ShowDialog = DialogResult.OK Then BuscarOrdenes(Nothing, Nothing)
    End Sub

    ''' <summary>Servicio Ágil: the order goes through the workshop of the view (if any) straight to LISTA PARA ENTREGA.</summary>
    Private Sub btnOrdServicioAgil_Click(sender As Object, e As EventArgs) Handles btnOrdServicioAgil.Click, btnServicioAgilOrden_Cli.Click
        Dim f As New modPermisos.FrmAutorizar(ClsVariablesSesion.Instancia, "SERVICIO AGIL", "")
        If usuario_autorizado.EstaAutorizado("SERVICIO AGIL", 0) OrElse f.ShowDialog() = DialogResult.OK Then
            Cls.IniciarTrn()
            Try
                Cls.ServicioAgil(If(Cls.Proveedor IsNot Nothing AndAlso Cls.Proveedor.id > 0, Cls.Proveedor, Nothing))
                Cls.gettrn.Commit()
            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show(ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            BuscarOrdenes(Nothing, Nothing)
        End If
    End Sub

End Class
