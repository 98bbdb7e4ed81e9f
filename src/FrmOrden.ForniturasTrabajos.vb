' Handles the order form's parts and jobs context menus. It shows, hides and relabels menu items
' from the state of the selected row, and it applies removals, discounts, observations and newly
' picked jobs to the order held in Cls. Selecting a job row stores it in Cls.Orden_trabajo, which
' the job menu and job button handlers then read and change. Rows with orden_id 0 are taken out of
' their lists, while other rows are kept and flagged EstadoFila "D"; new rows get "N". After each
' change the binding sources are reassigned and reset so the grids show the current lists.
Imports modEntities
Imports modFunciones
Imports modPermisos
Imports modVentas

Partial Public Class FrmOrden
    Inherits System.Windows.Forms.Form

    'CLASES

    'BINDINGS

    Private Sub cmsFornituras_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsFornituras.Opening
        ' Without a current row there is nothing to act on, so the menu is not shown at all.
        If dgvFornituras.CurrentRow Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If

        ' A part row in orden_fornitura with fornitura_id above zero takes precedence, and
        ' otherwise Orden_Fornitura_stk is read. Only the former offers the real-part action.
        btnFornituraReal.Visible = Cls.orden_fornitura.fornitura_id > 0

        If Cls.orden_fornitura.fornitura_id > 0 Then
            ' The button text doubles as state, because btnForDescuento_Click checks it for
            ' "agregar" to choose between adding and removing. A line shows "Agregar" only when
            ' both bonificacion and promocion_linea_id are zero.
            If Cls.orden_fornitura.bonificacion = 0 And Cls.orden_fornitura.promocion_linea_id = 0 Then
                btnForDescuento.Text = "Agregar Descuento"
                btnForDescuento.Image = My.Resources.Resources.add
            Else
                btnForDescuento.Text = "Quitar Descuento"
                btnForDescuento.Image = My.Resources.Resources.borrar
            End If
        Else
            If Cls.Orden_Fornitura_stk.bonificacion = 0 And Cls.Orden_Fornitura_stk.promocion_linea_id = 0 Then
                btnForDescuento.Text = "Agregar Descuento"
                btnForDescuento.Image = My.Resources.Resources.add
            Else
                btnForDescuento.Text = "Quitar Descuento"
                btnForDescuento.Image = My.Resources.Resources.borrar
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stock part rows are checked first. A row whose orden_id is 0 is dropped from its list, while
    ''' a row with an orden_id is flagged "D" instead of removed.
    ''' </summary>
    Private Sub btnQuitarFornitura_Click(sender As Object, e As EventArgs) Handles btnQuitarFornitura.Click
        With Cls
            If .Orden_Fornitura_stk.producto_stk_id > 0 Then
                If .Orden_Fornitura_stk.orden_id = 0 Then
                    .Orden.lst_OrdenProducto_stk.Remove(.Orden_Fornitura_stk)
                Else
                    .Orden_Fornitura_stk.EstadoFila = "D"
                End If
            ElseIf Cls.orden_fornitura.fornitura_id > 0 Then
                If .orden_fornitura.orden_id = 0 Then
                    .Orden.lst_OrdenFornitura.Remove(.orden_fornitura)
                Else
                    .orden_fornitura.EstadoFila = "D"
                End If
            End If
            ' Reassigning and resetting the source makes the grid reread v_lstFornituras after the
            ' change.
            bgsFornituras.DataSource = .Orden.v_lstFornituras
            bgsFornituras.ResetBindings(False)
        End With
    End Sub

    Private Sub btnFornituraReal_Click(sender As Object, e As EventArgs) Handles btnFornituraReal.Click
        ' AsignarFornituraReal is called with False, and then the parts grid is rebound so it
        ' shows the result.
        Cls.AsignarFornituraReal(False)
        bgsFornituras.DataSource = Cls.Orden.v_lstFornituras
        bgsFornituras.ResetBindings(False)
    End Sub

    Private Sub btnForDescuento_Click(sender As Object, e As EventArgs) Handles btnForDescuento.Click
        If btnForDescuento.Text.ToLower.Contains("agregar") Then
            ' The authorization dialog is built up front, but through OrElse it is shown only when
            ' EstaAutorizado denies the permission. Either path lets the user continue.
            Dim fAutorizar As New FrmAutorizar(ClsVariablesSesion.Instancia, "AGREGAR PROMOCION A FORNITURA", "")
            If usuario_autorizado.EstaAutorizado("AGREGAR PROMOCION A FORNITURA", 0) OrElse fAutorizar.ShowDialog = DialogResult.OK Then
                Dim frm As New Form
                Dim precio As Decimal = 0
                ' The price given to the promotion dialog comes from the row that will receive the
                ' discount. That is the stock row when producto_stk_id is above zero, and
                ' orden_fornitura otherwise.
                If Cls.Orden_Fornitura_stk.producto_stk_id > 0 Then
                    precio = Cls.Orden_Fornitura_stk.precio_pactado
                Else
                    precio = Cls.orden_fornitura.precio_pactado
                End If
                frm = ClsPermisos.loadForm(New DlgPromocion(Cls.Orden.Cliente.Entidad, precio, ClsVariablesSesion.Instancia, "ORDEN CLIENTE"), True)
                If frm.ShowDialog = DialogResult.OK Then
                    If Cls.Orden_Fornitura_stk.producto_stk_id > 0 Then
                        With Cls.Orden_Fornitura_stk
                            ' The dialog returns the chosen promotion line in its Tag. A
                            ' PORCENTAJE line becomes an amount on precio_pactado, for example
                            ' 1200 * 15 / 100 = 180. Any other type is taken as a fixed amount.
                            .PromocionLinea = frm.Tag
                            .promocion_linea_id = .PromocionLinea.id
                            If .PromocionLinea.tipo = "PORCENTAJE" Then
                                .bonificacion = .precio_pactado * .PromocionLinea.descuento / 100
                            Else
                                .bonificacion = .PromocionLinea.descuento
                            End If
                        End With
                    Else
                        With Cls.orden_fornitura
                            ' Same rule as the stock branch, applied to orden_fornitura.
                            .PromocionLinea = frm.Tag
                            .promocion_linea_id = .PromocionLinea.id
                            If .PromocionLinea.tipo = "PORCENTAJE" Then
                                .bonificacion = .precio_pactado * .PromocionLinea.descuento / 100
                            Else
                                .bonificacion = .PromocionLinea.descuento
                            End If
                        End With
                    End If

                    bgsFornituras.DataSource = Cls.Orden.v_lstFornituras
                    bgsFornituras.ResetBindings(False)
                End If
            End If
        Else
            Dim fAutorizar As New FrmAutorizar(ClsVariablesSesion.Instancia, "QUITAR PROMOCION A FORNITURA", "")
            If usuario_autorizado.EstaAutorizado("QUITAR PROMOCION A FORNITURA", 0) OrElse fAutorizar.ShowDialog = DialogResult.OK Then
                ' Clearing the promotion object, its id and bonificacion together puts the row
                ' back in the state where the menu shows "Agregar Descuento".
                If Cls.Orden_Fornitura_stk.producto_stk_id > 0 Then
                    With Cls.Orden_Fornitura_stk
                        .PromocionLinea = Nothing
                        .promocion_linea_id = 0
                        .bonificacion = 0
                    End With
                Else
                    With Cls.orden_fornitura
                        .PromocionLinea = Nothing
                        .promocion_linea_id = 0
                        .bonificacion = 0
                    End With
                End If

                bgsFornituras.DataSource = Cls.Orden.v_lstFornituras
                bgsFornituras.ResetBindings(False)
            End If
        End If
    End Sub

    Private Sub dgvTrabajosOrden_SelectionChanged(sender As Object, e As EventArgs) Handles dgvTrabajosOrden.SelectionChanged
        If dgvTrabajosOrden.CurrentRow IsNot Nothing Then
            ' Cls.Orden_trabajo follows the grid's current row, and the job menu and the job
            ' button handlers below read and modify it. It becomes Nothing when no row is current.
            Cls.Orden_trabajo = dgvTrabajosOrden.CurrentRow.DataBoundItem
        Else
            Cls.Orden_trabajo = Nothing
        End If
    End Sub

    Private Sub cmsTrabajos_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsTrabajos.Opening
        ' As with the parts menu, having no current row cancels opening. Otherwise the code below
        ' reads Cls.Orden_trabajo as the selected job.
        If dgvTrabajosOrden.CurrentRow Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If

        With Cls.Orden_trabajo
            ' Client and workshop discounts are tracked separately. Each button says "Agregar"
            ' only when its bonificacion and its promotion id are both zero, and the click
            ' handlers branch on that text.
            If .bonificacion_cliente = 0 And .promocion_linea_cliente_id = 0 Then
                btnTrabDescuentoCliente.Text = "Agregar Descuento Cliente"
                btnTrabDescuentoCliente.Image = My.Resources.Resources.add
            Else
                btnTrabDescuentoCliente.Text = "Quitar Descuento Cliente"
                btnTrabDescuentoCliente.Image = My.Resources.Resources.borrar
            End If
            If .bonificacion_proveedor = 0 And .promocion_linea_proveedor_id = 0 Then
                btnTrabDescuentoProveedor.Text = "Agregar Descuento Taller"
                btnTrabDescuentoProveedor.Image = My.Resources.Resources.add
            Else
                btnTrabDescuentoProveedor.Text = "Quitar Descuento Taller"
                btnTrabDescuentoProveedor.Image = My.Resources.Resources.borrar
            End If

            ' A job counts as not invoiced when it has no id yet or its FacturaLineaOrden id is 0,
            ' and OrElse skips reading FacturaLineaOrden for new rows. Deletion also requires that
            ' no extraordinary order is tied to the job.
            Dim sinFacturar = .id = 0 OrElse .FacturaLineaOrden.id = 0
            btnEliminarTrabajo.Visible = sinFacturar And .lstOrdenExtraordinaria.Count = 0

            ' The marca text of the price carries flags, matched after ToUpper. With "COSTO
            ' MODIFICABLE" the cost can be edited until the job is invoiced, and the workshop
            ' discount needs a nonzero cost as well. Without it the cost is locked and the
            ' discount depends only on invoicing.
            If .Trabajo_precio.marca.ToUpper.Contains("COSTO MODIFICABLE") Then
                btnTrabModifCosto.Enabled = sinFacturar
                btnTrabDescuentoProveedor.Visible = .costo_pactado <> 0 And sinFacturar
            Else
                btnTrabModifCosto.Enabled = False
                btnTrabDescuentoProveedor.Visible = sinFacturar
            End If
            ' With "PRECIO MODIFICABLE" the price is editable and the client discount appears only
            ' for a nonzero price. Otherwise the client discount is always shown.
            If Cls.Orden_trabajo.Trabajo_precio.marca.ToUpper.Contains("PRECIO MODIFICABLE") Then
                btnTrabModifPrecio.Enabled = True
                btnTrabDescuentoCliente.Visible = .precio_pactado <> 0
            Else
                btnTrabModifPrecio.Enabled = False
                btnTrabDescuentoCliente.Visible = True
            End If

            ' Replacement is offered only when marca contains "REEMPLAZARSE".
            btnTrabReemplazar.Visible = Cls.Orden_trabajo.Trabajo_precio.marca.ToUpper.Contains("REEMPLAZARSE")
        End With
    End Sub

    Private Sub btnBuscarTrab_Click(sender As Object, e As EventArgs) Handles btnBuscarTrab.Click

        Me.Cursor = Cursors.WaitCursor
        Dim Form As Form
        ' When the current stock product has a rubro, that rubro is passed to the job search, and
        ' otherwise Nothing is passed. Both calls receive the model of the order's vehicle.
        If Cls.Orden_producto_stk.Producto_stk.rubro_id > 0 Then
            Form = ClsPermisos.loadForm(New DlgTrabajos("", False, True, Cls.Orden.Vehiculo.Modelo, 0, Cls.Orden_producto_stk.Producto_stk.Rubro), True)
        Else
            Form = ClsPermisos.loadForm(New DlgTrabajos("", False, True, Cls.Orden.Vehiculo.Modelo, 0, Nothing), True)
        End If
        ' The wait cursor is reset whatever the dialog returns.
        If Form.ShowDialog = DialogResult.OK Then
            Me.Cursor = Cursors.Default
            ' Tag holds the chosen job price, and nothing is added when it carries no Trabajo.
            If Form.Tag.Trabajo IsNot Nothing Then
                With Cls
                    ' The members are written right after Orden_trabajo is set to Nothing, so this
                    ' sequence relies on Cls returning a new row from that property. The same
                    ' pattern starts each part row in the loop.
                    .Orden_trabajo = Nothing
                    .Orden_trabajo.Trabajo_precio = Form.Tag
                    .Orden_trabajo.trabajo_precio_id = Cls.Orden_trabajo.Trabajo_precio.id
                    .Orden_trabajo.costo_pactado = Cls.Orden_trabajo.Trabajo_precio.costo
                    .Orden_trabajo.precio_pactado = Cls.Orden_trabajo.Trabajo_precio.precio

                    ' Each part listed by the job price becomes one new order part row marked "N",
                    ' and these are added before the job itself.
                    For Each tf In Cls.Orden_trabajo.Trabajo_precio.lst_trabajo_fornitura
                        .orden_fornitura = Nothing
                        .orden_fornitura.fornitura_id = tf.fornitura_id
                        .orden_fornitura.EstadoFila = "N"
                        Cls.Orden.lst_OrdenFornitura.Add(.orden_fornitura)
                    Next

                    bgsFornituras.DataSource = .Orden.v_lstFornituras
                    bgsFornituras.ResetBindings(False)

                    .Orden_trabajo.EstadoFila = "N"
                    .Orden.lst_OrdenTrabajo.Add(.Orden_trabajo)

                    ' The jobs grid is bound to a filtered copy made by ToList, so it must be
                    ' rebuilt after every add or delete on the job list. Rows flagged "D" are left
                    ' out.
                    bgsTrabajos.DataSource = .Orden.lst_OrdenTrabajo.Where(Function(ot) ot.EstadoFila <> "D").ToList
                    bgsTrabajos.ResetBindings(False)

                    ' The grid's validation handler is run directly, with fresh event arguments,
                    ' once the new job is in the list.
                    dgvTrabajosOrden_Validating(dgvTrabajosOrden, New Global.System.ComponentModel.CancelEventArgs)
                End With
            End If
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub tsbEliminarTrabajo_Click(sender As Object, e As EventArgs) Handles btnEliminarTrabajo.Click
        With Cls
            ' Only a stored job can be matched by an extraordinary order with the same
            ' trabajo_precio_id and trabajo_modelo_id. In that case the user must confirm, with No
            ' as the default button.
            If .Orden_trabajo.orden_id > 0 AndAlso .Orden.v_lstOrdenExtraordinaria.Exists(Function(oe) oe.trabajo_id = .Orden_trabajo.trabajo_precio_id AndAlso oe.trabajo_modelo_id = .Orden_trabajo.trabajo_modelo_id) Then
                If MessageBox.Show("El trabajo fue asignado a un taller. ¿Desea quitarlo de todos modos?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            End If

            ' For each part listed by the job's price, one matching part row is removed or
            ' flagged. If two jobs each added the same part, there are two rows, and deleting one
            ' job removes only one of them, since the flagged row is skipped by later Finds.
            For Each tf In .Orden_trabajo.Trabajo_precio.lst_trabajo_fornitura
                ' Find returns the first part row with the same fornitura_id not flagged "D". Parts no longer in
                ' the order are skipped.
                Dim f = (.Orden.lst_OrdenFornitura.Find(Function(of1) tf.fornitura_id = of1.fornitura_id AndAlso of1.EstadoFila <> "D"))

                If f IsNot Nothing Then
                    If f.orden_id = 0 Then
                        .Orden.lst_OrdenFornitura.Remove(f)
                    Else
                        f.EstadoFila = "D"
                    End If
                End If
            Next

            bgsFornituras.DataSource = Cls.Orden.v_lstFornituras
            bgsFornituras.ResetBindings(False)

            ' The job follows the same remove-or-flag rule as its parts.
            If .Orden_trabajo.orden_id = 0 Then
                .Orden.lst_OrdenTrabajo.Remove(.Orden_trabajo)
            Else
                .Orden_trabajo.EstadoFila = "D"
            End If
            bgsTrabajos.DataSource = .Orden.lst_OrdenTrabajo.Where(Function(t) t.EstadoFila <> "D").ToList
            bgsTrabajos.ResetBindings(False)
        End With
    End Sub

    Private Sub btnTrabDescuentoCliente_Click(sender As Object, e As EventArgs) Handles btnTrabDescuentoCliente.Click
        Dim modificarYaRecibido As Boolean = False
        ' When any extraordinary order line for this job is RECIBIDA, the user must confirm and
        ' pass the MODIFICAR TRABAJO RECIBIDO check. That grant then stands in for the add or
        ' remove permission below.
        If Cls.Orden_trabajo.lstOrdenExtraordinaria.Exists(Function(x) x.Orden_linea.estado = "RECIBIDA") Then
            If MessageBox.Show("El trabajo ya fue recibido del taller. ¿Está seguro de que desea modificarlo? Se requiere autorización.", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            Dim fAutorizar As New FrmAutorizar(ClsVariablesSesion.Instancia, "MODIFICAR TRABAJO RECIBIDO", "")
            If usuario_autorizado.EstaAutorizado("MODIFICAR TRABAJO RECIBIDO", 0) OrElse fAutorizar.ShowDialog = DialogResult.OK Then
                modificarYaRecibido = True
            Else
                Exit Sub
            End If
        End If
        If btnTrabDescuentoCliente.Text.ToLower.Contains("agregar") Then
            Dim fAutorizar As New FrmAutorizar(ClsVariablesSesion.Instancia, "AGREGAR PROMOCION A TRABAJO CLIENTE", "")
            If modificarYaRecibido OrElse usuario_autorizado.EstaAutorizado("AGREGAR PROMOCION A TRABAJO CLIENTE", 0) OrElse fAutorizar.ShowDialog = DialogResult.OK Then
                Dim frm As New Form
                ' The client discount is based on precio_pactado and uses the ORDEN CLIENTE
                ' promotion context.
                frm = ClsPermisos.loadForm(New DlgPromocion(Cls.Orden.Cliente.Entidad, Cls.Orden_trabajo.precio_pactado, ClsVariablesSesion.Instancia, "ORDEN CLIENTE"), True)
                If frm.ShowDialog = DialogResult.OK Then
                    With Cls.Orden_trabajo
                        .PromocionLineaCliente = frm.Tag
                        .promocion_linea_cliente_id = .PromocionLineaCliente.id
                        If .PromocionLineaCliente.tipo = "PORCENTAJE" Then
                            ' For example, precio_pactado 800 with a PORCENTAJE line of 5 gives
                            ' bonificacion_cliente 40. Other types store descuento as the amount.
                            .bonificacion_cliente = .precio_pactado * .PromocionLineaCliente.descuento / 100
                        Else
                            .bonificacion_cliente = .PromocionLineaCliente.descuento
                        End If
                    End With

                    bgsTrabajos.DataSource = Cls.Orden.lst_OrdenTrabajo.Where(Function(t) t.EstadoFila <> "D").ToList
                    bgsTrabajos.ResetBindings(False)
                End If
            End If
        Else
            Dim fAutorizar As New FrmAutorizar(ClsVariablesSesion.Instancia, "QUITAR PROMOCION A TRABAJO CLIENTE", "")
            If modificarYaRecibido OrElse usuario_autorizado.EstaAutorizado("QUITAR PROMOCION A TRABAJO CLIENTE", 0) OrElse fAutorizar.ShowDialog = DialogResult.OK Then

                With Cls.Orden_trabajo
                    ' Clearing all three fields makes the job menu offer the client discount as
                    ' "Agregar" again.
                    .PromocionLineaCliente = Nothing
                    .promocion_linea_cliente_id = 0
                    .bonificacion_cliente = 0
                End With

                bgsTrabajos.DataSource = Cls.Orden.lst_OrdenTrabajo.Where(Function(t) t.EstadoFila <> "D").ToList
                bgsTrabajos.ResetBindings(False)
            End If
        End If
    End Sub

    Private Sub btnTrabDescuentoProveedor_Click(sender As Object, e As EventArgs) Handles btnTrabDescuentoProveedor.Click
        Dim modificarYaRecibido As Boolean = False
        ' This is the same received-job gate as in the client discount handler.
        If Cls.Orden_trabajo.lstOrdenExtraordinaria.Exists(Function(x) x.Orden_linea.estado = "RECIBIDA") Then
            If MessageBox.Show("El trabajo ya fue recibido del taller. ¿Está seguro de que desea modificarlo? Se requiere autorización.", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            Dim fAutorizar As New FrmAutorizar(ClsVariablesSesion.Instancia, "MODIFICAR TRABAJO RECIBIDO", "")
            If usuario_autorizado.EstaAutorizado("MODIFICAR TRABAJO RECIBIDO", 0) OrElse fAutorizar.ShowDialog = DialogResult.OK Then
                modificarYaRecibido = True
            Else
                Exit Sub
            End If
        End If
        If btnTrabDescuentoProveedor.Text.ToLower.Contains("agregar") Then
            Dim fAutorizar As New FrmAutorizar(ClsVariablesSesion.Instancia, "AGREGAR PROMOCION A TRABAJO TALLER", "")
            If modificarYaRecibido OrElse usuario_autorizado.EstaAutorizado("AGREGAR PROMOCION A TRABAJO TALLER", 0) OrElse fAutorizar.ShowDialog = DialogResult.OK Then
                Dim frm As New Form
                ' The workshop discount is based on costo_pactado and the ORDEN PROVEEDOR context,
                ' though the entity of the order's client is still passed.
                frm = ClsPermisos.loadForm(New DlgPromocion(Cls.Orden.Cliente.Entidad, Cls.Orden_trabajo.costo_pactado, ClsVariablesSesion.Instancia, "ORDEN PROVEEDOR"), True)
                If frm.ShowDialog = DialogResult.OK Then
                    With Cls.Orden_trabajo
                        .PromocionLineaProveedor = frm.Tag
                        .promocion_linea_proveedor_id = .PromocionLineaProveedor.id
                        If .PromocionLineaProveedor.tipo = "PORCENTAJE" Then
                            ' A PORCENTAJE line applies to the cost, for example 600 * 10 / 100 =
                            ' 60.
                            .bonificacion_proveedor = .costo_pactado * .PromocionLineaProveedor.descuento / 100
                        Else
                            .bonificacion_proveedor = .PromocionLineaProveedor.descuento
                        End If
                    End With

                    bgsTrabajos.DataSource = Cls.Orden.lst_OrdenTrabajo.Where(Function(t) t.EstadoFila <> "D").ToList
                    bgsTrabajos.ResetBindings(False)
                End If
            End If
        Else
            Dim fAutorizar As New FrmAutorizar(ClsVariablesSesion.Instancia, "QUITAR PROMOCION A TRABAJO TALLER", "")
            If modificarYaRecibido OrElse usuario_autorizado.EstaAutorizado("QUITAR PROMOCION A TRABAJO TALLER", 0) OrElse fAutorizar.ShowDialog = DialogResult.OK Then
                With Cls.Orden_trabajo
                    .PromocionLineaProveedor = Nothing
                    .promocion_linea_proveedor_id = 0
                    ' Clearing all three fields makes the job menu offer the workshop discount as
                    ' "Agregar" again.
                    .bonificacion_proveedor = 0
                End With

                bgsTrabajos.DataSource = Cls.Orden.lst_OrdenTrabajo.Where(Function(t) t.EstadoFila <> "D").ToList
                bgsTrabajos.ResetBindings(False)
            End If
        End If
    End Sub

    Private Sub btnTrabObservacion_Click(sender As Object, e As EventArgs) Handles btnTrabObservacion.Click
        ' The prompt is filled in with the current observacion and titled from
        ' v_trabajoObservacion, and the edited text comes back in Tag.
        Dim form = ClsPermisos.loadForm(New FrmIngresar("Trabajo: " & Cls.Orden_trabajo.v_trabajoObservacion, "Observaciones", Cls.Orden_trabajo.observacion, "V", 0, False, True), True)
        If form.ShowDialog = DialogResult.OK Then
            Cls.Orden_trabajo.observacion = form.Tag
            ' Only the row's text changed, so the grid is reset without rebuilding the filtered
            ' list.
            bgsTrabajos.ResetBindings(False)
        End If
    End Sub

End Class
