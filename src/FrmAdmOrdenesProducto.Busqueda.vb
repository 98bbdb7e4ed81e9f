' Finds work orders, shows them in a grid and keeps the form's shared current order (Cls.Orden,
' mirrored into ClsOT.Orden) in step with the selected row. A search loads a preset list, a
' client's orders or orders in the checked states, then filters and sorts them before binding.
' Selection changes drive the lines grid, the companion dialog and detail windows and the toolbar
' buttons. The context menu's items are enabled when it opens, from the current order's state and
' the user's permissions. Deposits are registered as a prefactura for the selected orders.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.Primitives
Imports System.ComponentModel
Imports modEntities
Imports modPermisos
Imports modEstilos
Imports modVentas

Partial Public Class FrmAdmOrdenesProducto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Enabled state is set when the context menu opens, from the invoicing and prefacturing
    ''' checks on the current order.
    ''' </summary>
    Protected Friend WithEvents btnOpcionesFactura As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Grid of orders: each row's DataBoundItem is an orden, and selection changes update
    ''' Cls.Orden.
    ''' </summary>
    Protected Friend WithEvents dgvOTrabajo As System.Windows.Forms.DataGridView

    Protected Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        ' The current id is kept before reloading because binding replaces Cls.Orden, and
        ' UbicarOrden uses it at the end to return to the same order.
        Dim idOrden As Integer = Cls.Orden.id

        ' A preset list takes precedence over the date, branch and state filters: each order is
        ' refreshed and its relations reloaded instead of querying again.
        If lstOTaMostrar IsNot Nothing Then
            Cls.lst_Orden = lstOTaMostrar
            For Each o In Cls.lst_Orden
                o.Refresh()
            Next
            orden.CargarRelaciones(Cls.lst_Orden, Nothing, Nothing)
        Else
            ' With a client chosen, the client's orders in the date range and branch are loaded;
            ' otherwise orders in the states checked in the states dropdown are loaded.
            If Cls.Cliente.id > 0 Then
                Cls.CargarOrdenesCliente(dtpDesde.Value, dtpHasta.Value, Cls.Cliente, cbxSucursal.SelectedValue, False)
            Else
                ' The checked items' Tags are quoted and joined, so tags EN CURSO and FINALIZADA
                ' give 'EN CURSO','FINALIZADA'.
                Cls.CargarOrdenesEnEstados(String.Join(",", btnEstados.DropDownItems.Cast(Of ToolStripMenuItem).Where(Function(i) i.Checked).Select(Function(i) "'" & CStr(i.Tag) & "'").ToList),
                                           dtpDesde.Value, dtpHasta.Value, cbxSucursal.SelectedValue, True, False)
            End If
        End If
        ' Annulled orders are dropped unless the user asked to see them.
        If chkVerOrdenAnulados.Checked = False Then
            Cls.lst_Orden = Cls.lst_Orden.FindAll(Function(x) x.anulado = 0)
        End If

        Dim lstO As List(Of orden)
        ' With the characteristic filter off every order passes; with characteristic 0 selected,
        ' an order passes if it has any open characteristic (usuario_fin_id = 0) of the chosen
        ' type; otherwise it needs the chosen characteristic still open.
        Dim lstFiltrada As List(Of orden) = Cls.lst_Orden.FindAll(Function(x) chkOrdenCaract.Checked = False OrElse
                                                                (cbxOrdCaracteristica.SelectedValue = 0 And x.lst_OrdenCaracteristica.Exists(Function(y) y.Caracteristica.tipo = cbxOrdTipoCaracteristica.Text And y.usuario_fin_id = 0)) OrElse
                                                                x.lst_OrdenCaracteristica.Exists(Function(y) y.caracteristica_id = cbxOrdCaracteristica.SelectedValue And y.usuario_fin_id = 0))
        ' The later OrderBy fully re-sorts and is stable, so this commitment-date order only
        ' decides ties on state rank, fecha_hora and nro_orden.
        lstO = lstFiltrada.OrderBy(Function(x) x.fecha_compromiso).ToList

        ' EN CURSO orders get rank 1 and all others rank 2, so they come first; e.g. a FINALIZADA
        ' order at 09:00 follows an EN CURSO one at 10:00.
        dgvOTrabajo.DataSource = New SortList(Of orden)(lstO.Select(Function(x) New With {.x = x, .orden = If(x.v_Estado = "EN CURSO", 1, 2)}).
                                                        OrderBy(Function(a) a.orden).ThenBy(Function(a) a.x.fecha_hora).ThenBy(Function(a) a.x.nro_orden).Select(Function(a) a.x).ToList)

        ' Run explicitly so Cls.Orden and the lines grid follow the new data source before
        ' UbicarOrden moves back to the previous order.
        Call dgvOTrabajo_SelectionChanged(Nothing, Nothing)
        Call UbicarOrden(idOrden)
    End Sub

    Private Sub dgvOTrabajo_SelectionChanged(sender As Object, e As EventArgs) Handles dgvOTrabajo.SelectionChanged
        Call btnCerrarPropiedadesProducto_Click(Nothing, Nothing)
        If (dgvOTrabajo.CurrentRow IsNot Nothing) Then
            ' The bound item is assigned to Cls.Orden, so the selected row and the shared order
            ' are the same object.
            Cls.Orden = dgvOTrabajo.CurrentRow.DataBoundItem
        Else
            Cls.Orden = Nothing
        End If
        ClsOT.Orden = Cls.Orden
        dgvOTrabLinea.DataSource = Cls.Orden.getSourceLineasOrden(False, False)
        Call HabilitarOpcionesOrden()
        ' Open companion windows are refreshed only while visible; hidden or closed ones are left
        ' alone.
        If frmDialogos IsNot Nothing AndAlso frmDialogos.Visible Then
            frmDialogos.CargarComunicacion(Cls.getHistoriaOrden(Cls.Orden))
            frmDialogos.gbxComunicacion.Text = "Orden Nro: " & Cls.Orden.nro_orden
        End If
        If frmOrdDet IsNot Nothing AndAlso frmOrdDet.Visible Then
            frmOrdDet.RefrescarOrden(Cls.Orden)
        End If

        ' These three buttons are available only while a row is current.
        btnVerFotos.Enabled = (dgvOTrabajo.CurrentRow IsNot Nothing)
        btnOrdDialogos.Enabled = (dgvOTrabajo.CurrentRow IsNot Nothing)
        btnOrdDetalle.Enabled = (dgvOTrabajo.CurrentRow IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Every menu item is enabled here; cmsOTrabajo_Opening applies the real per-order rules each
    ''' time the menu opens.
    ''' </summary>
    Private Sub HabilitarOpcionesOrden()
        For Each menu As ToolStripItem In cmsOTrabajo.Items
            menu.Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' Enter in either date picker reruns the search.
    ''' </summary>
    Private Sub dtpOTrabajo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dtpHasta.KeyPress, dtpDesde.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            Call btnBuscar_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnOTNueva_Click(sender As Object, e As EventArgs) Handles btnOTNueva.Click
        ' A new order for the current client; on OK, listeners are told of a new record and the
        ' grid is reloaded.
        If ClsPermisos.loadForm(New FrmOrdenProducto(Cls.Cliente), True).ShowDialog = DialogResult.OK Then
            RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.Nuevo)
            Call btnBuscar_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnOrdDialogos_Click(sender As Object, e As EventArgs) Handles btnOrdDialogos.Click
        If Cls.Orden IsNot Nothing AndAlso Cls.Orden.id > 0 Then
            ' The button toggles a modeless window: it is created if none exists or it is hidden,
            ' otherwise closed.
            If frmDialogos Is Nothing OrElse frmDialogos.Visible = False Then
                frmDialogos = New modComunicacion.FrmDialogos(Cls.getHistoriaOrden(Cls.Orden), True, False)
                AddHandler frmDialogos.FormClosing, AddressOf frmDialogos_FormClosing

                Dim lbl As Label = New Label
                ' A throwaway label receives the styled highlight colour, which is then passed to
                ' the dialog window.
                ClsEstilo.AplicarPropiedad(lbl, "ForeColor", "colorResaltado")
                frmDialogos.SetearColoresDialogos(Nothing, Nothing, Nothing, lbl.ForeColor)

                frmDialogos.lblContacto.Text = "Cliente:"
                frmDialogos.lblIniciadaPor.Text = "Producto:"

                frmDialogos.gbxComunicacion.Text = "Orden Nro: " & Cls.Orden.nro_orden

                frmDialogos.Text = "Detalle de Orden de Trabajo"
                frmDialogos.Show()
                Call ttp.SetToolTip(btnOrdDialogos, "Cerrar Detalle de la Orden")
            Else
                frmDialogos.Close()
                ' The reference is cleared only if closing actually hid the window, since
                ' FormClosing can cancel the close.
                If frmDialogos.Visible = False Then
                    frmDialogos = Nothing
                    Call ttp.SetToolTip(btnOrdDialogos, "Ver Detalle de la Orden")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the tooltip when the user closes the dialog window directly rather than through the
    ''' button.
    ''' </summary>
    Private Sub frmDialogos_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Call ttp.SetToolTip(btnOrdDialogos, "Ver Detalle de la Orden")
    End Sub

    Private Sub btnOrdDetalle_Click(sender As Object, e As EventArgs) Handles btnOrdDetalle.Click
        If Cls.Orden IsNot Nothing AndAlso Cls.Orden.id > 0 Then
            ' Same toggle pattern as the dialog window, for the order detail window.
            If frmOrdDet Is Nothing OrElse frmOrdDet.Visible = False Then
                frmOrdDet = New FrmOrdenDetalle(Cls.Orden, True)
                AddHandler frmOrdDet.FormClosing, AddressOf frmOrdDet_FormClosing

                Dim lbl As Label = New Label
                ClsEstilo.AplicarPropiedad(lbl, "ForeColor", "colorResaltado")

                frmOrdDet.Show()

                Call ttp.SetToolTip(btnOrdDetalle, "Cerrar información de la Orden")
            Else
                frmOrdDet.Close()
                If frmOrdDet.Visible = False Then
                    frmOrdDet = Nothing
                    Call ttp.SetToolTip(btnOrdDetalle, "Ver información de la Orden")
                End If
            End If
        End If
    End Sub

    Private Sub frmOrdDet_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Call ttp.SetToolTip(btnOrdDetalle, "Ver información de la Orden")
    End Sub

    Private Sub cmsOTrabajo_Opening(sender As Object, e As CancelEventArgs) Handles cmsOTrabajo.Opening
        ' Without a current row the menu does not open at all.
        If dgvOTrabajo.CurrentRow Is Nothing Then
            e.Cancel = True
        Else
            ' The order is refreshed first so the rules below use its current state rather than
            ' what the search loaded.
            Cls.Orden.Refresh()
            With Cls.Orden
                ' Orders from another branch cannot use the menu.
                If .sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then e.Cancel = True

                btnSuperusuario.Visible = ClsVariablesSesion.Instancia.Usuario.superusuario

                btnIniciarServicio.Enabled = Not .anulado AndAlso .v_Estado = "INGRESADA" AndAlso ClsVariablesSesion.Instancia.Usuario.vTienePermiso(btnIniciarServicio.Tag)
                btnIndicarMecanico.Enabled = Not .anulado AndAlso dgvOTrabajo.SelectedRows.Count = 1 AndAlso {"EN CURSO", "SUPERVISADA"}.Contains(.v_Estado) AndAlso
                    .lst_OrdenTrabajo.Exists(Function(x) x.usuario_id = 0 And x.vAnulado = 0) AndAlso ClsVariablesSesion.Instancia.Usuario.vTienePermiso(btnIndicarMecanico.Tag)
                btnModificar.Enabled = Not .anulado AndAlso dgvOTrabajo.SelectedRows.Count = 1 AndAlso
                    (.v_Estado = "INGRESADA" Or .v_Estado = "EN CURSO")
                btnDeshacerEstado.Enabled = Not .anulado AndAlso dgvOTrabajo.SelectedRows.Count = 1 AndAlso
                    .v_Estado <> "INGRESADA"
                btnAnular.Enabled = Not .anulado AndAlso {"INGRESADA", "EN CURSO", "FINALIZADA", "SUPERVISADA"}.Contains(.v_Estado) AndAlso .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                ' Finishing needs an order EN CURSO with no open ADVERTENCIA ORDEN characteristic,
                ' no unassigned, non-annulled work line outside a promotion, and no non-annulled
                ' stock line missing product, stock product and deposit.
                btnFinalizarServicio.Enabled = Not .anulado AndAlso .v_Estado = "EN CURSO" AndAlso
                    Not .lst_OrdenCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "ADVERTENCIA ORDEN" And x.usuario_fin_id = 0) AndAlso
                    Not .lst_OrdenTrabajo.Exists(Function(x) x.promocion_linea_cliente_id = 0 And x.usuario_id = 0 And x.vAnulado = 0) And
                    Not .lst_OrdenProducto_stk.Exists(Function(x) x.producto_id = 0 And x.producto_stk_id = 0 AndAlso x.deposito_id = 0 And x.vAnulado = 0)
                btnSupervisarServicio.Enabled = Not .anulado AndAlso .v_Estado = "FINALIZADA"
                btnEnviarMailOTSup.Enabled = .v_Estado = "SUPERVISADA"
                btnEnviarMensajeSupervisado.Enabled = .v_Estado = "SUPERVISADA" AndAlso Not .anulado
                btnOrdServicioAgil.Enabled = Not .anulado AndAlso {"INGRESADA", "EN CURSO"}.Contains(Cls.Orden.v_Estado)
                btnOpcionesFactura.Enabled = Cls.sePuedeFacturar(Cls.Orden, "", 0) And Cls.sePuedePrefacturar(Cls.Orden, "")
                btnVerPropiedades.Enabled = Cls.Orden.vPropiedadesProductoStkCliente.Any
                btnGenerarPresupuesto.Enabled = Not .anulado AndAlso {"INGRESADA", "EN CURSO", "FINALIZADA", "SUPERVISADA", "ENTREGADA"}.Contains(Cls.Orden.v_Estado)

                ' Overrides the value set a few lines above: SMS resending also needs the
                ' parameter set to SI and the REENVIAR_SMS_OT_SUPERVISADA authorisation.
                btnEnviarMensajeSupervisado.Enabled = parametro.GetValor("USA_SMS_ORDEN_SUPERVISADA ", "NO", "Indica si utiliza el servicio de envios de sms. (Valors SI/NO") = "SI" And Not .anulado AndAlso {"SUPERVISADA"}.Contains(Cls.Orden.v_Estado) AndAlso ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "REENVIAR_SMS_OT_SUPERVISADA", False, "", "Creado dinamicamente, agregar descripcion")

            End With
        End If
    End Sub

    Private Sub btnSenia_Click(sender As Object, e As EventArgs) Handles btnSenia.Click
        Dim lstO As New List(Of orden)
        ' Every selected row is used, not just the current one.
        lstO = dgvOTrabajo.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) DirectCast(r.DataBoundItem, orden)).ToList

        If lstO.Count = 0 Then
            MessageBox.Show("No hay órdenes para facturar.", "Atención")
            Exit Sub
        End If

        ' A deposit goes to one client, so orders from different clients are refused.
        If lstO.Select(Function(x) x.cliente_id).Distinct.Count > 1 Then
            MessageBox.Show("Las órdenes corresponden a diferentes clientes, no se puede registrar la seña.")
            Exit Sub
        End If

        Dim frm As Form = ClsPermisos.loadForm(New FrmFacturaExistencia(lstO,
                                                        "PREFACTURA", True, True, Nothing, True), True)
        ' Detached from any MDI parent because an MDI child form cannot be shown modally.
        frm.MdiParent = Nothing
        ' On OK the grid is reloaded and listeners are told of a new record.
        If frm.ShowDialog = DialogResult.OK Then
            Call btnBuscar_Click(Nothing, Nothing)
            RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.Nuevo)
        End If

    End Sub

End Class
