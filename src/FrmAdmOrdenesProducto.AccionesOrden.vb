' Handlers for the order grid's buttons and menu items: invoicing, modifying, reverting the state
' of, voiding and starting orders, assigning or removing stock products, and recording who did
' each job. They share the helper Cls, whose Orden and Orden_producto_stk hold the current order
' and line, and whose IniciarTrn/gettrn pair holds the open transaction. Handlers that loop over
' selected rows overwrite Cls.Orden as they go, so it is left on the last row read. Writes open a
' transaction, commit or roll back, and only after a commit reload the grid through
' btnBuscar_Click and raise RefreshNeeded. Most edits first reject orders of another branch and
' voided orders.
Imports System.ComponentModel
Imports System.Linq
Imports modEntities
Imports modEntidad
Imports modFunciones
Imports modPermisos
Imports modVentas

Partial Public Class FrmAdmOrdenesProducto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Second menu entry wired to the same invoice handler; when it is the sender, the customer
    ''' search dialog is always shown, even if all orders share one customer.
    ''' </summary>
    Protected Friend WithEvents btnOrdFacturaOtroCli As ToolStripMenuItem

    ''' <summary>
    ''' Invoices the selected orders through FrmFacturaExistencia. When the orders belong to several
    ''' customers, the user picks one of those customers; if that pick is cancelled, or the
    ''' other-customer entry was used, a general customer search follows. cli stays Nothing when
    ''' neither dialog runs, for example with one shared customer.
    ''' </summary>
    Protected Overridable Sub btnOrdFactura_Click(sender As Object, e As EventArgs) Handles btnOrdFactura.Click, btnOrdFacturaOtroCli.Click
        Dim cli As entidad
        Dim lstO As List(Of orden) = New List(Of orden)

        ' Rows that Cls.sePuedeFacturar rejects are dropped without notice; the user is warned
        ' only if none remain.
        lstO = dgvOTrabajo.SelectedRows.Cast(Of DataGridViewRow) _
            .Where(Function(r) Cls.sePuedeFacturar(DirectCast(r.DataBoundItem, orden), "", 0)) _
            .Select(Function(r) DirectCast(r.DataBoundItem, orden)) _
            .ToList()
        If lstO.Count = 0 Then
            MessageBox.Show("No hay órdenes para facturar.", "Atención")
            Exit Sub
        End If

        Dim mostrarCliente As Boolean = False
        ' Example: orders with cliente_id 5, 5 and 0 give two distinct ids, so a customer must be
        ' chosen. Orders without a customer (id 0) are left out of the pick list.
        If lstO.Select(Function(x) x.cliente_id).Distinct.Count > 1 Then
            Dim str = String.Join(" | ", (From o In lstO
                                          Group By o.cliente_id Into Group
                                          Select If(Group.First.cliente_id = 0, "(Sin cliente)", Group.First.v_ClienteAyN)).ToList)
            Dim mnsj As String = "Las órdenes no pertenecen al mismo cliente. "
            mostrarCliente = True
            If lstO.Exists(Function(x) x.cliente_id > 0) Then
                mnsj = mnsj & "Elija uno o cancele para buscar un cliente diferente para la factura."
                Dim lst As List(Of orden) = lstO.FindAll(Function(x) x.cliente_id > 0)
                ' The list holds one entry per order, not per customer, so a customer with several
                ' orders appears more than once.
                Dim lstC As List(Of cliente) = lst.Select(Function(x) x.Cliente).ToList
                Dim ingClie As FrmIngresar
                ingClie = New FrmIngresar(mnsj, "Cliente", lstC, "id", "ApeyNom", "")
                modEstilos.ClsEstilo.AplicarEstilo(ingClie, ClsVariablesSesion.Instancia)
                If ingClie.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    cli = ingClie.Tag
                    mostrarCliente = False
                End If
            End If
        End If

        ' Cancelling the customer search aborts the whole invoice.
        If mostrarCliente = True Or sender Is btnOrdFacturaOtroCli Then
            Dim dlg As DlgCliente
            dlg = New DlgCliente()
            If dlg.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If
            cli = dlg.Tag
        End If

        Dim frmVta = ClsPermisos.loadMForm(New modVentas.FrmFacturaExistencia(lstO, "PREFACTURA", True, True, cli, False))
        ' Cleared so the form can be shown with ShowDialog, which WinForms refuses for an MDI
        ' child.
        frmVta.MdiParent = Nothing
        If frmVta.ShowDialog() = Windows.Forms.DialogResult.OK Then
            btnBuscar_Click(Nothing, Nothing)
            RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.FACTURA_GENER)
        End If
    End Sub

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        ' Relies on Cls.Orden already matching the single selected row. With zero or several rows
        ' selected, nothing happens.
        If dgvOTrabajo.SelectedRows.Count = 1 Then
            If Cls.Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
                MessageBox.Show("No se puede modificar una orden de otra sucursal.")
                Exit Sub
            End If
            If Cls.Orden.anulado Then
                MessageBox.Show("No se puede modificar una orden anulada.")
                Exit Sub
            End If
            Dim frmO
            If usaEquipo Then
                ' The dialog edits Cls.Orden.Clone() rather than the bound order; on OK the grid
                ' is reloaded from btnBuscar_Click.
                frmO = ClsPermisos.loadForm(New FrmOrdenProducto(Cls.Orden.Clone(), mostrarCostos), True)
            Else
                frmO = ClsPermisos.loadForm(New FrmOrdenProducto(Cls.Orden.Clone(), mostrarCostos), True)
            End If
            If frmO.ShowDialog() = Windows.Forms.DialogResult.OK Then
                btnBuscar_Click(Nothing, Nothing)
                RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ORDEN_MODIF)
            End If
        End If
    End Sub

    Private Sub btnDeshacerEstado_Click(sender As Object, e As EventArgs) Handles btnDeshacerEstado.Click
        If dgvOTrabajo.SelectedRows.Count = 1 Then
            Dim ingEstado As String
            If Cls.Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
                MessageBox.Show("No se puede modificar una orden de otra sucursal.")
                Exit Sub
            End If
            If Cls.Orden.anulado Then
                MessageBox.Show("No se puede modificar una orden anulada.")
                Exit Sub
            End If
            ' The target state is the one before the current state. If the order has no line with
            ' that state, it falls back to the state of the line whose id matches vUltimaLinea.
            ' The sort does not affect which line is found, because Find matches by id.
            ingEstado = Cls.getEstadoVehiculoAnterior(Cls.Orden.v_Estado)
            If Not Cls.Orden.lst_OrdenLinea.Exists(Function(x) x.estado = ingEstado) Then
                Dim ultimaLinea = Cls.Orden.vUltimaLinea
                ingEstado = (From x In Cls.Orden.lst_OrdenLinea Order By x.fechahora Descending).ToList.Find(Function(x) x.id = ultimaLinea.id).estado
            End If
            ' Button2 (No) is the default, so pressing Enter does not confirm.
            If MessageBox.Show("¿Está seguro de que desea colocar la orden Nro " & Cls.Orden.nro_orden & " en estado " & ingEstado & "?",
                               "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Dim frmA As FrmAutorizar = New FrmAutorizar(ClsVariablesSesion.Instancia, "DESHACER ESTADO ORDEN", "")
                ' With OrElse, the authorization dialog is shown only when the user lacks the
                ' "DESHACER ESTADO ORDEN" permission.
                If usuario_autorizado.EstaAutorizado("DESHACER ESTADO ORDEN", 0) OrElse frmA.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim save As Boolean = False
                    ' The save flag keeps the message and refresh outside the Try. An exception
                    ' thrown after Commit would otherwise reach Rollback on a transaction that is
                    ' already committed.
                    Cls.IniciarTrn()
                    Try
                        Cls.VolverEstadoAnterior("")
                        Cls.gettrn.Commit()
                        save = True
                    Catch ex As Exception
                        Cls.gettrn.Rollback()
                        MessageBox.Show(My.Resources.Resources.ERROR_GUARDAR & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                    If save Then
                        ' v_Estado is read after VolverEstadoAnterior, so it shows the state the
                        ' order now has.
                        MessageBox.Show(My.Resources.Resources.EXITO_GUARDAR & vbCrLf & "La orden se ha colocado en estado " & Cls.Orden.v_Estado & ".", "Éxito", MessageBoxButtons.OK)
                        btnBuscar_Click(Nothing, Nothing)
                        RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ORDEN_MODIF)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub btnAnular_Click(sender As Object, e As EventArgs) Handles btnAnular.Click
        If dgvOTrabajo.SelectedRows.Count = 1 Then
            If Cls.Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
                MessageBox.Show("No se puede anular una orden de otra sucursal.")
                Exit Sub
            End If
            ' Voiding is blocked while any line holds a stock product, identified by a stock id or
            ' by a product plus warehouse, unless that product is marked externo. Such lines must
            ' first be removed through btnAsignarStock.
            If Cls.Orden.lst_OrdenProducto_stk.Exists(Function(x) (x.producto_stk_id > 0 OrElse (x.producto_id > 0 AndAlso x.deposito_id > 0)) AndAlso Not DirectCast(x.Producto_stk, producto).externo) Then
                MessageBox.Show("No se puede anular la orden porque tiene productos de stock asignados. Quite estos productos e intente nuevamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If Cls.Orden.anulado Then
                MessageBox.Show("La orden ya ha sido anulada.")
                Exit Sub
            End If
            If MessageBox.Show("¿Está seguro de que desea anular la orden Nro " & Cls.Orden.nro_orden & "?",
                                          "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Dim frmA As FrmAutorizar = New FrmAutorizar(ClsVariablesSesion.Instancia, "ANULAR ORDEN", "")
                If usuario_autorizado.EstaAutorizado("ANULAR ORDEN", 0) OrElse frmA.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The refresh and success message depend only on the Boolean that AnularOrden
                    ' returns.
                    If Cls.AnularOrden(True, "ORDEN.ANULADA", False) Then
                        MessageBox.Show("La orden se ha anulado correctamente.", "Éxito", MessageBoxButtons.OK)
                        btnBuscar_Click(Nothing, Nothing)
                        RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ORDEN_MODIF)
                    End If
                End If
            End If
        End If

    End Sub


    Private Sub btnIniciarServicio_Click(sender As Object, e As EventArgs) Handles btnIniciarServicio.Click
        ' Validates each selected order before asking anything. One order from another branch, in
        ' a state other than INGRESADA or EN ESPERA, or voided, aborts the whole batch.
        Dim lstO As List(Of orden)

        If dgvOTrabajo.SelectedRows.Count > 0 Then
            lstO = New List(Of orden)
            For Each dgvr As DataGridViewRow In dgvOTrabajo.SelectedRows
                Cls.Orden = dgvr.DataBoundItem
                If Cls.Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
                    MessageBox.Show("No se puede indicar los trabajos realizados para una orden de otra sucursal.")
                    Exit Sub
                End If
                If Not (Cls.Orden.v_Estado = "INGRESADA" Or Cls.Orden.v_Estado = "EN ESPERA") Then
                    MessageBox.Show("No se puede iniciar una orden en estado " & Cls.Orden.v_Estado & ".")
                    Exit Sub
                End If
                If Cls.Orden.anulado Then
                    MessageBox.Show("No se puede modificar una orden anulada.")
                    Exit Sub
                End If
                lstO.Add(Cls.Orden)
            Next
            Dim mnsj As String
            Dim mnsj2 As String
            mnsj2 = "Nros: " & String.Join(",", lstO.Select(Function(x) x.nro_orden))
            If lstO.Count > 1 Then
                mnsj = "¿Está seguro de que desea colocar las órdenes en estado EN CURSO?"
            Else
                mnsj = "¿Está seguro de que desea colocar la orden en estado EN CURSO?"
                ' With a single order, Cls.Orden is still the only row read in the loop, so its
                ' vehicle is shown.
                mnsj2 = mnsj2 & vbCrLf & Cls.Orden.Vehiculo.vChapaMarcaModelo
            End If
            Dim frmC As Form = New FrmConfirmar(mnsj, mnsj2, MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button1, False, False)
            modEstilos.ClsEstilo.AplicarEstilo(frmC, ClsVariablesSesion.Instancia)
            If CType(frmC, FrmConfirmar).ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim save As Boolean = False
                Cls.IniciarTrn()
                Try
                    ' All orders start inside one transaction; a failure on any of them rolls back
                    ' every order in the batch.
                    For Each o As orden In lstO
                        Cls.Orden = o
                        Cls.IniciarOrden()
                    Next
                    Cls.gettrn.Commit()
                    save = True
                Catch ex As Exception
                    Cls.gettrn.Rollback()
                    MessageBox.Show(My.Resources.Resources.ERROR_GUARDAR & vbCrLf & ex.Message, My.Resources.Resources.ATENCION, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
                If save Then
                    MessageBox.Show(My.Resources.Resources.EXITO_GUARDAR, "Éxito")
                    btnBuscar_Click(Nothing, Nothing)
                    RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ORDEN_MODIF)
                End If
            End If
        End If
    End Sub

    Private Sub btnAsignarStock_Click(sender As Object, e As EventArgs) Handles btnAsignarStock.Click
        ' The branch depends on the current stock line. A product with neither a stock item nor a
        ' warehouse is assigned. A product with either one is removed and returned to its
        ' warehouse. The colLstOP cell holds the list of stock lines behind the grid row.
        If dgvOTrabLinea.CurrentRow IsNot Nothing Then
            'Si no hay instancia, se asignan todos los productos a stock.
            If Cls.Orden_producto_stk.producto_id > 0 AndAlso
                Cls.Orden_producto_stk.producto_stk_id = 0 AndAlso
                Cls.Orden_producto_stk.deposito_id = 0 Then
                Dim lstOp As List(Of orden_producto_stk) = dgvOTrabLinea.CurrentRow.Cells(colLstOP.Index).Value
                Cls.AsignarProductoStk(Cls.Orden_producto_stk, True, lstOp, Nothing, True)
                RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ORDEN_MODIF)
                RefrescarOrdenes()
            ElseIf Cls.Orden_producto_stk.producto_id > 0 AndAlso
                (Cls.Orden_producto_stk.producto_stk_id > 0 Or Cls.Orden_producto_stk.deposito_id > 0) Then
                Dim lstOP As List(Of orden_producto_stk) = dgvOTrabLinea.CurrentRow.Cells(colLstOP.Index).Value
                Dim esPStk As Boolean = Cls.Orden_producto_stk.Producto.es_producto_stk
                Dim strQP As String = "¿Está seguro de que desea quitar los productos de stock? Serán devueltos a su depósito anterior."
                Dim cant As Decimal = Cls.Orden_producto_stk.cantidad
                If esPStk Then
                    strQP &= " Indique la cantidad."
                    ' For stock products the user enters how many to remove. Example: with 4 lines
                    ' and a quantity of 2, the first two lines of the list are removed. CInt
                    ' rounds the quantity, and GetRange needs it to be no larger than the list's
                    ' count.
                    cant = ClsFacturaVta.getCantidad(lstOP, "Quitar Producto de Stock", strQP)
                ElseIf MessageBox.Show(strQP, "Quitar Producto de Stock", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                ' For other products the quantity is the line's own cantidad, so a line with
                ' quantity 0 removes nothing.
                If cant > 0 Then
                    Dim lstOPaUsar As List(Of orden_producto_stk) = New List(Of orden_producto_stk)
                    If esPStk Then
                        lstOPaUsar = lstOP.GetRange(0, CInt(cant))
                    Else
                        lstOPaUsar.Add(Cls.Orden_producto_stk)
                    End If
                    If Cls.DesasignarProductosStk(lstOPaUsar, True, True, Nothing, "", "") Then
                        RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ORDEN_MODIF)
                        RefrescarOrdenes()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub btnIndicarMecanico_Click(sender As Object, e As EventArgs) Handles btnIndicarMecanico.Click
        ' Only EN CURSO or SUPERVISADA orders that still have a job with usuario_id 0 (no worker
        ' recorded) can be edited here.
        If dgvOTrabajo.CurrentRow IsNot Nothing Then
            If Cls.Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
                MessageBox.Show("No se puede indicar los trabajos realizados para una orden de otra sucursal.")
                Exit Sub
            End If
            If Cls.Orden.anulado Then
                MessageBox.Show("No se puede modificar una orden anulada.")
                Exit Sub
            End If
            Dim estados As String() = {"EN CURSO", "SUPERVISADA"}
            If Not estados.Contains(Cls.Orden.v_Estado) Then
                MessageBox.Show("No se puede indicar los trabajos realizados para una orden en estado " & Cls.Orden.v_Estado & ".")
                Exit Sub
            End If
            If Not Cls.Orden.lst_OrdenTrabajo.Exists(Function(x) x.usuario_id = 0) Then
                MessageBox.Show("La orden no tiene trabajos sin informar.")
                Exit Sub
            End If
            ' From here Cls.Orden is a clone, so the dialog's edits do not touch the bound order
            ' until they are saved.
            Cls.Orden = Cls.Orden.Clone
            If ClsPermisos.loadForm(New FrmTrabajosUsuario(Cls.Orden), True).ShowDialog() = DialogResult.OK Then
                Dim save As Boolean = False
                Cls.IniciarTrn()
                Try
                    Cls.PersistirTrabajosOrden(Cls.Orden.lst_OrdenTrabajo)
                    Cls.gettrn.Commit()
                    save = True
                Catch ex As Exception
                    Cls.gettrn.Rollback()
                    MessageBox.Show(My.Resources.Resources.ERROR_GUARDAR & vbCrLf & ex.Message, My.Resources.Resources.ATENCION, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
                If save Then
                    MessageBox.Show(My.Resources.Resources.EXITO_GUARDAR, "Éxito")
                    btnBuscar_Click(Nothing, Nothing)
                    RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ORDEN_MODIF)
                    ' When every job now has a worker and finishing is enabled, the handler goes
                    ' straight on to the finish handler with the same sender.
                    If Not Cls.Orden.lst_OrdenTrabajo.Exists(Function(x) x.usuario_id = 0) AndAlso btnFinalizarServicio.Enabled Then
                        btnFinalizarServicio_Click(sender, e)
                    End If
                End If
            Else
                ' On cancel the selection handler is run again, so state tied to the selection is
                ' rebuilt from the grid instead of the clone.
                dgvOTrabajo_SelectionChanged(Nothing, Nothing)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Makes the row of the given order current, then runs the selection and context-menu handlers
    ''' directly, because setting CurrentCell in code is not relied on to raise them. An id of 0 or
    ''' less does nothing. An unknown id still refreshes from whatever row is current.
    ''' </summary>
    Private Sub UbicarOrden(idOrden As Integer)
        If idOrden > 0 Then
            Dim filas As IEnumerable(Of DataGridViewRow) = _
                dgvOTrabajo.Rows.Cast(Of DataGridViewRow) _
                .Where(Function(r) DirectCast(r.DataBoundItem, orden).id = idOrden)
            If filas.Count > 0 Then
                dgvOTrabajo.CurrentCell = filas.First.Cells(0)
            End If

            dgvOTrabajo_SelectionChanged(Nothing, Nothing)
            cmsOTrabajo_Opening(Nothing, New CancelEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Adds every selected order to lstO; because it is ByRef, the caller gets the list, and a list
    ''' passed in is appended to, not replaced. Cls.sePuedenFinalizar decides the result and fills
    ''' mns, which is shown only if not blank. Returns False with no selection. Leaves Cls.Orden on
    ''' the last selected row.
    ''' </summary>
    Private Function sePuedenFinalizar(Optional ByRef lstO As List(Of orden) = Nothing, Optional ServicioAgil As Boolean = False) As Boolean
        If dgvOTrabajo.SelectedRows.Count > 0 Then
            If lstO Is Nothing Then
                lstO = New List(Of orden)
            End If
            For Each dgvr As DataGridViewRow In dgvOTrabajo.SelectedRows
                Cls.Orden = dgvr.DataBoundItem
                lstO.Add(Cls.Orden)
            Next
            Dim mns As String = ""
            Dim puedo As Boolean = Cls.sePuedenFinalizar(lstO, ServicioAgil, mns)
            If mns.Trim.Length > 0 Then
                MessageBox.Show(mns)
            End If
            Return puedo
        End If
        Return False
    End Function

End Class
