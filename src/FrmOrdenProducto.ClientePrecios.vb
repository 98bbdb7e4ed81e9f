' Shows the client's own product and the client on the order form, keeps the price list in step
' with the client and the loaded lines, and marks grid rows that still need assignment. Choosing a
' client ends in MostrarDatosCliente(True). That calls refrescarListaPrecios, which may set
' cbxListaPrecios. SelectedIndexChanged then reprices the lines through
' actualizarPreciosListaPrecios and rechecks authorization in ControlarAutorizacionListaPrecios.
' The Validating handler keeps the combo from being left while its authorization button is visible
' and enabled. All handlers share Cls.Orden, and MostrarProductoCliente rebuilds the product panel
' after every edit, properties dialog or resize.
Imports System.ComponentModel
Imports modEntidad
Imports modEntities
Imports modFunciones
Imports modPermisos
Imports modStock

Partial Public Class FrmOrdenProducto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the client-product panel from scratch. When the product's rubro_id is not above
    ''' zero, the panel and both buttons are left exactly as they were.
    ''' </summary>
    Private Sub MostrarProductoCliente()
        If Cls.Orden.vProductoCliente.Producto_stk.Producto.rubro_id > 0 Then
            lblProductoCliente.Text = Cls.Orden.vProductoCliente.v_ProdCodDescripcion

            ' Every child except btnPropiedadesProducto is disposed, because that button is
            ' reused. ToList takes a snapshot, since disposing a control removes it from the
            ' collection being walked.
            For Each ctl As Control In pnlDatosProducto.Controls.Cast(Of Control)().ToList()
                If ctl IsNot btnPropiedadesProducto Then ctl.Dispose()
            Next
            pnlDatosProducto.Controls.Clear()
            Dim anchoTable As Integer = pnlDatosProducto.Width - 25
            ' cantCol is a form field that holds the whole number of property columns that fit.
            ' For example, a 625 px panel gives anchoTable 600, and with anchoColProp 150 that is
            ' 4 columns.
            cantCol = Math.Truncate(anchoTable / anchoColProp)

            Dim tlp As TableLayoutPanel = ClsOrdenProducto.getTableDatosProductoCliente(Cls.Orden, anchoTable, cantCol, False)
            pnlDatosProducto.Controls.Add(tlp)
            ' Hovering over the table gives the panel focus, the same as hovering over the panel
            ' itself.
            AddHandler tlp.MouseEnter, AddressOf tlp_MouseEnter

            ' The button must be added back after Clear and brought to the front, so it sits over
            ' the table's top-right corner with the same size as btnImportarFoto.
            pnlDatosProducto.Controls.Add(btnPropiedadesProducto)
            btnPropiedadesProducto.BringToFront()
            btnPropiedadesProducto.Size = btnImportarFoto.Size
            btnPropiedadesProducto.Location = New Point((pnlDatosProducto.Width - btnImportarFoto.Width) - btnImportarFoto.Margin.Right, -1)

            ' When the table plus a 20 px margin runs past the panel's height, the vertical
            ' scrollbar is shown and the button moves 17 px left to clear it.
            If (tlp.Bottom + 20) > pnlDatosProducto.Height Then
                pnlDatosProducto.VerticalScroll.Visible = True
                pnlDatosProducto.HorizontalScroll.Visible = False
                btnPropiedadesProducto.Left -= 17
            End If

            btnModificarProductoCliente.Enabled = True
            btnPropiedadesProducto.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A resize changes the width, so the panel is redrawn to recompute cantCol.
    ''' </summary>
    Private Sub spcExtras_Panel1_SizeChanged(sender As Object, e As EventArgs) Handles spcExtras.SizeChanged
        If Cls.Orden.vProductoCliente.Producto_stk.rubro_id > 0 Then
            MostrarProductoCliente()
        End If
    End Sub

    Private Sub btnModificarProductoCliente_Click(sender As Object, e As EventArgs) Handles btnModificarProductoCliente.Click
        If Cls.Orden.vProductoCliente.Producto_stk.rubro_id > 0 Then
            ' The dialog edits a clone, so cancelling leaves the order's product untouched. On OK,
            ' the edited product comes back in frm.Tag.
            Dim frm As Form = ClsPermisos.loadMForm(New FrmProducto(ClsVariablesSesion.Instancia, Cls.Orden.vProductoCliente.Producto_stk.Producto.Clone, True, False, True, Name, True, False))
            frm.MdiParent = Nothing
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Cls.Orden.vProductoCliente.Producto_stk.Producto = frm.Tag
                ' The stock record is refreshed from the edited product before its description is
                ' copied onto the order line.
                Cls.Orden.vProductoCliente.Producto_stk.DatosFromProducto()
                Cls.Orden.vProductoCliente.descripcion = Cls.Orden.vProductoCliente.Producto_stk.Producto.descripcion
                MostrarProductoCliente()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for the list's authorization, passing True where ControlarAutorizacionListaPrecios
    ''' passes False. A granted authorization turns the button into a disabled open lock.
    ''' </summary>
    Private Sub btnAutorizarLP_Click(sender As Object, e As EventArgs) Handles btnAutorizarLP.Click
        If cbxListaPrecios.SelectedValue > 0 Then
            Dim lp As lista_precio = cbxListaPrecios.SelectedItem
            Dim estaAutorizado As Boolean = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, lp.vNombreAutorizacion, True, "", "Creado dinamicamente, agregar descripcion")
            If estaAutorizado Then
                btnAutorizarLP.Image = My.Resources.lock_break
                btnAutorizarLP.Enabled = False
            Else
                btnAutorizarLP.Image = My.Resources.lock
                btnAutorizarLP.Enabled = True
            End If
            ' Revalidates at once so the error icon matches the new button state. Passing Nothing
            ' means nothing is cancelled.
            cbxListaPrecios_Validating(cbxListaPrecios, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The button is visible and enabled only while the list needs an authorization that is not yet
    ''' granted. In that state, focus is held in the combo. When called with e = Nothing, only the
    ''' error icon is updated.
    ''' </summary>
    Private Sub cbxListaPrecios_Validating(sender As Object, e As CancelEventArgs) Handles cbxListaPrecios.Validating
        ErrorProvider1.SetError(sender, Nothing)
        If btnAutorizarLP.Visible AndAlso btnAutorizarLP.Enabled Then
            ErrorProvider1.SetError(sender, "Esta lista de precios requiere autorización.")
            If e IsNot Nothing Then e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Prices are recomputed only when the grid has rows, but authorization is rechecked on every
    ''' change.
    ''' </summary>
    Private Sub cbxListaPrecios_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxListaPrecios.SelectedIndexChanged
        If dgvLineas.RowCount > 0 Then
            actualizarPreciosListaPrecios(cbxListaPrecios.SelectedValue)
        End If
        ControlarAutorizacionListaPrecios()
    End Sub

    ''' <summary>
    ''' Every product and work line gets its agreed price from the given list, and the list id is
    ''' stored on each line through setAdicional.
    ''' </summary>
    Private Sub actualizarPreciosListaPrecios(listaPrecioId As Integer)
        If dgvLineas.RowCount > 0 Then
            For Each linea As orden_producto_stk In Cls.Orden.lst_OrdenProducto_stk
                ' The cached calculation list is cleared so the calculation from the previous
                ' price list is not reused.
                linea.Producto.lstProductoCalculo = Nothing
                Dim precioVta As Decimal = 0
                ' The price comes from the catalog product when producto_id is set, otherwise from
                ' the stock item's product. A line with neither gets 0.
                If linea.producto_id > 0 Then
                    precioVta = linea.Producto.ObtenerPrecioVta(linea.Producto.lstProductoCalculo, False, 0, listaPrecioId)
                ElseIf linea.producto_stk_id > 0 Then
                    precioVta = linea.Producto_stk.Producto.ObtenerPrecioVta(linea.Producto_stk.Producto.lstProductoCalculo, False, 0, listaPrecioId)
                End If
                linea.precio_pactado = precioVta
                linea.setAdicional("lista_precio_id", listaPrecioId)
            Next
            For Each linea As orden_trabajo In Cls.Orden.lst_OrdenTrabajo
                ' A matching variation with id > 0 replaces the line's trabajo_precio.
                ' precio_pactado takes tp.precio either way.
                Dim tp As trabajo_precio = linea.Trabajo_precio.getVariacionAsociada(listaPrecioId)
                If tp.id > 0 Then
                    linea.trabajo_precio_id = tp.id
                    linea.Trabajo_precio = tp
                End If
                linea.precio_pactado = tp.precio
                linea.setAdicional("lista_precio_id", listaPrecioId)
            Next
            ActualizarSource()
        End If
    End Sub

    Private Sub refrescarListaPrecios()
        Dim permitido As Boolean = False
        ' Lines whose EstadoFila is "D" do not count as loaded. For example, with client list 3,
        ' combo on 5, two live lines and a project other than TELDARO, the selection stays on 5.
        Dim lineasCargadas As Boolean = Cls.Orden.lst_OrdenProducto_stk.Exists(Function(x) x.EstadoFila <> "D") OrElse Cls.Orden.lst_OrdenTrabajo.Exists(Function(x) x.EstadoFila <> "D")
        ' With no lines and no client, the list goes back to the default. With a client whose list
        ' differs from the selection, it changes freely when there are no lines. When lines are
        ' loaded, it changes only for TELDARO and after the user agrees. In every other case the
        ' selection is kept.
        If Not lineasCargadas AndAlso CType(Cls.Orden.Cliente, entidad).id = 0 Then
            permitido = True
        ElseIf Cls.Orden.Cliente.lista_precio_id > 0 AndAlso Cls.Orden.Cliente.lista_precio_id <> cbxListaPrecios.SelectedValue Then
            If lineasCargadas AndAlso ClsVariablesSesion.Instancia.cfg.proyecto = cfg_Configuracion.cfg_proyecto.TELDARO Then
                If MessageBox.Show($"La lista de precios {Cls.Orden.vListaPrecio.nombre} es diferente a la lista del cliente ({Cls.Orden.Cliente.ListaPrecio.nombre}).{vbCrLf & vbCrLf}¿Desea cambiar y utilizar la lista del cliente? Los precios serán actualizados.", "Atención",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    permitido = True
                End If
            ElseIf Not lineasCargadas Then
                permitido = True
            End If
        End If
        ' Setting SelectedValue to a different list fires SelectedIndexChanged, which reprices the
        ' lines and rechecks authorization.
        If permitido Then
            If CType(Cls.Orden.Cliente, entidad).id > 0 Then
                cbxListaPrecios.SelectedValue = Cls.Orden.Cliente.lista_precio_id
            Else
                cbxListaPrecios.SelectedValue = cfg_Configuracion.Param_LISTA_PRECIO_DEFECTO.id
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the selected list needs the lock button and whether it is already unlocked.
    ''' When nothing valid is selected, the button keeps its state and only the validation is rerun.
    ''' </summary>
    Private Sub ControlarAutorizacionListaPrecios()
        If cbxListaPrecios.SelectedValue > 0 Then
            Dim lp As lista_precio = cbxListaPrecios.SelectedItem
            If lp.vAutorizarAdic Then
                btnAutorizarLP.Visible = True
                Dim estaAutorizado As Boolean = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, lp.vNombreAutorizacion, False, "", "Creado dinamicamente, agregar descripcion")
                ' A list also counts as authorized when it is the previously authorized list or
                ' the quote's list, as long as the client is unchanged. For example, with
                ' listaPrecioAutPreviaId 4, list 4 selected and both client ids 10, the button
                ' opens. After a change to client 11, it locks again.
                Dim lpPresupuesto As Boolean = (lp.id = listaPrecioAutPreviaId OrElse lp.id = Cls.Presupuesto.vListaPrecio.id) AndAlso clientePrevioId = CType(Cls.Orden.Cliente, entidad).id
                If estaAutorizado Or lpPresupuesto Then
                    btnAutorizarLP.Image = My.Resources.lock_break
                    btnAutorizarLP.Enabled = False
                    ToolTip1.SetToolTip(btnAutorizarLP, $"Está autorizado para: {lp.vNombreAutorizacion}")
                Else
                    btnAutorizarLP.Image = My.Resources.lock
                    btnAutorizarLP.Enabled = True
                    ToolTip1.SetToolTip(btnAutorizarLP, $"Se requiere la autorización: {lp.vNombreAutorizacion}")
                End If
            Else
                ' Lists without vAutorizarAdic hide the button, so Validating lets them through.
                btnAutorizarLP.Visible = False
            End If
        End If
        cbxListaPrecios_Validating(cbxListaPrecios, Nothing)
    End Sub

#Region "Propiedades del producto_stk"

    Private Sub btnPropiedadesProducto_Click(sender As Object, e As EventArgs) Handles btnPropiedadesProducto.Click
        PedirPropiedades()
    End Sub

    ''' <summary>
    ''' Points Cls.Orden_producto_stk at the client-product line so the properties dialog edits it.
    ''' The panel is redrawn whatever the dialog returns.
    ''' </summary>
    Private Sub PedirPropiedades()
        Cls.Orden_producto_stk = Cls.Orden.vProductoCliente
        solicitarPropiedadesStk("PRODUCTO,PRODUCTO_STK,ESTADO,PREGUNTA", 3)
        MostrarProductoCliente()
    End Sub
    ''' <summary>
    ''' Returns True when the user confirms or when there are no properties to ask for. Returns
    ''' False on cancel, or when loadForm returns a different form, which is then just shown. The
    ''' wait cursor is reset on every path.
    ''' </summary>
    Private Function solicitarPropiedadesStk(pertenece As String, cantCol As Integer) As Boolean
        Cursor = Cursors.WaitCursor
        Dim frm As Form = ClsPermisos.loadForm(New FrmPropiedadesStk(Cls.Orden_producto_stk.Producto_stk, pertenece, cantCol, Date.MinValue), True)
        frm.MdiParent = Nothing
        If frm.GetType() Is GetType(FrmPropiedadesStk) Then
            If CType(frm, FrmPropiedadesStk).lstPropiedades.Count > 0 Then
                If frm.ShowDialog = DialogResult.OK Then
                    ' The edited stock record comes back in frm.Tag and replaces the line's
                    ' Producto_stk.
                    Cls.Orden_producto_stk.Producto_stk = frm.Tag
                    Dim cantUltProp As Integer = Cls.Orden_producto_stk.Producto_stk.v_lst_UltimasPropiedadesProducto_stk.Count
                    Cursor = Cursors.Default
                    Return True
                End If
            Else
                Cursor = Cursors.Default
                Return True
            End If
        Else
            frm.ShowDialog()
        End If
        Cursor = Cursors.Default
        Return False
    End Function

    Private Sub pnlDatosCliente_MouseEnter(sender As Object, e As EventArgs) Handles pnlDatosProducto.MouseEnter
        pnlDatosProducto.Focus()
    End Sub

    Private Sub tlp_MouseEnter(sender As Object, e As EventArgs)
        pnlDatosProducto.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Gathers the quote lines already linked to non-deleted order lines and passes them to the
    ''' dialog with the vehicle and client.
    ''' </summary>
    Private Sub btnTraerPresupuesto_Click(sender As Object, e As EventArgs) Handles btnTraerPresupuesto.Click
        Dim lst As New List(Of presupuesto_linea)
        lst.AddRange((From x As orden_trabajo In Cls.Orden.lst_OrdenTrabajo.FindAll(Function(t) t.EstadoFila <> "D")
                      Select x.PresupuestoLinea).ToList)
        lst.AddRange((From x As orden_producto_stk In Cls.Orden.lst_OrdenProducto_stk.FindAll(Function(t) t.EstadoFila <> "D")
                      Select x.PresupuestoLinea).ToList)
        Dim dlg As New DlgPresupuestosLineas(Cls.Orden.Vehiculo, Cls.Orden.Cliente, lst, True)
        If dlg.ShowDialog = DialogResult.OK Then
            ' dlg.Tag holds the quote lines the user selected. The observation typed for them is added
            ' to what the box holds, and the box shows the result, which Aceptar saves.
            Cls.Orden.observaciones = txtObservaciones.Text
            Cls.AgregarLineasAOrden(dlg.Tag, True, Nothing)
            txtObservaciones.Text = Cls.Orden.observaciones
            ' Rebinds the grid so the added lines and the new total show.
            ActualizarSource()
        End If
    End Sub

    Private Sub btnBuscarCliente_Click(sender As Object, e As EventArgs) Handles btnBuscarCliente.Click
        Dim id As Integer = CType(Cls.Orden.Cliente, entidad).id
        Dim dlg As New modEntidad.DlgCliente()
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim nueCliente As New cliente
            nueCliente = dlg.Tag
            Dim borrar As Boolean = False
            ' The user is asked to confirm only when the client really changes and a client
            ' product is loaded. Answering No leaves the order untouched.
            If id <> CType(nueCliente, entidad).id AndAlso Cls.Orden.vProductoCliente.Producto_stk.id > 0 Then
                If MessageBox.Show("El producto informado corresponde al cliente anterior. Si confirma el cambio, deberá cargar nuevamente el producto. ¿Confirma que desea cambiar el cliente?", "Atención",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    borrar = True
                Else
                    Exit Sub
                End If
            End If
            Cls.Orden.Cliente = nueCliente
            btnProductoStk.Select()
            If borrar Then
                ' Lines of tipo "CLIENTE" belong to the old client. They are dropped, and the
                ' product search opens again.
                Cls.Orden.lst_OrdenProducto_stk.RemoveAll(Function(x) x.tipo = "CLIENTE")
                MostrarProductoCliente()
                btnBuscarProdCli_Click(Nothing, Nothing)
            End If
        End If
        ' Runs even when the dialog is cancelled, so the price list is still refreshed.
        MostrarDatosCliente(True)
    End Sub

    ''' <summary>
    ''' Shows the client in bold, or "(Sin especificar)" in regular type. The price list is
    ''' refreshed only when the caller asks for it.
    ''' </summary>
    Private Sub MostrarDatosCliente(actualizarListaPreciosCliente As Boolean)
        If CType(Cls.Orden.Cliente, entidad).id > 0 Then
            btnModificarCliente.Enabled = True
            lblCliente.Text = Cls.Orden.Cliente.ApeyNom
            lblCliente.Font = New Drawing.Font(lblCliente.Font.FontFamily.Name, 8, FontStyle.Bold)
        Else
            btnModificarCliente.Enabled = False
            lblCliente.Text = "(Sin especificar)"
            lblCliente.Font = New Drawing.Font(lblCliente.Font.FontFamily.Name, 8, FontStyle.Regular)
        End If
        If actualizarListaPreciosCliente Then
            refrescarListaPrecios()
        End If
    End Sub


    ''' <summary>
    ''' One-shot timer, stopped and disposed on its first tick. The quote import is offered only
    ''' when both line lists are empty, counting deleted lines too.
    ''' </summary>
    Private Sub tmrPresupuestos_Tick(sender As Object, e As EventArgs) Handles tmrPresupuestos.Tick
        tmrPresupuestos.Stop()
        tmrPresupuestos.Dispose()
        If Cls.Orden.lst_OrdenProducto_stk.Count = 0 And Cls.Orden.lst_OrdenTrabajo.Count = 0 Then
            btnTraerPresupuesto_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' After every bind, updates the total, shows the annulled column only if some line is
    ''' annulled, and sets each row's status icons.
    ''' </summary>
    Private Sub dgvLineas_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvLineas.DataBindingComplete
        lblTotal.Text = $"Total: {Cls.Orden.v_precioTotal:c}"
        colAnulado.Visible = Cls.Orden.lst_OrdenProducto_stk.Exists(Function(x) x.anulado <> orden_trabajo.SinAnular) Or
                             Cls.Orden.lst_OrdenTrabajo.Exists(Function(x) x.anulado <> orden_trabajo.SinAnular)
        For Each dgvr As DataGridViewRow In dgvLineas.Rows
            ' The icon is reset first, because rows are reused across binds.
            dgvr.Cells(colProd.Index).Value = My.Resources.vacio
            dgvr.Cells(colProd.Index).ToolTipText = ""
            Dim prodStk As orden_producto_stk = dgvr.DataBoundItem.OrdenProducto
            ' A catalog product with no stock item or warehouse chosen, and not annulled, still
            ' needs stock assigned.
            If prodStk.producto_id > 0 AndAlso prodStk.producto_stk_id = 0 AndAlso prodStk.deposito_id = 0 AndAlso Not prodStk.vAnulado Then
                dgvr.Cells(colProd.Index).Value = My.Resources.orden_falta_asignar_prod_stock
                dgvr.Cells(colProd.Index).ToolTipText = "Falta indicar el producto del stock"
            End If
            prodStk = Nothing
            Dim tstb As orden_trabajo = dgvr.DataBoundItem.OrdenTrabajo
            ' The work check runs after the product check, so on a row matching both, the
            ' missing-mechanic icon wins. The label word comes from the NOMBRE_MECANICO parameter,
            ' with "mecánico" as its default.
            If tstb.trabajo_precio_id > 0 AndAlso tstb.usuario_id = 0 AndAlso Not tstb.vAnulado Then
                dgvr.Cells(colProd.Index).Value = My.Resources.orden_falta_asignar_mecanico
                dgvr.Cells(colProd.Index).ToolTipText = $"Falta asignar {parametro.GetValor("NOMBRE_MECANICO", "mecánico", "Como llamamos al mecanico, ya que en algunos casos puede ser tecnico", CType(1, ClsEnumerados.Acceso))}"
            End If
            tstb = Nothing
            ' The 1900-01-01 date marks a line that is not annulled. Any other date shows a cross
            ' with the date and the reason.
            If dgvr.DataBoundItem.anulado <> "1900-01-01 00:00:00" Then
                dgvr.Cells(colAnulado.Index).Value = My.Resources.cross
                dgvr.Cells(colAnulado.Index).ToolTipText = dgvr.DataBoundItem.anulado.ToShortDateString & " Anulado: " & dgvr.DataBoundItem.vMotivoAnulacion
            Else
                dgvr.Cells(colAnulado.Index).Value = My.Resources.vacio
                dgvr.Cells(colAnulado.Index).ToolTipText = ""
            End If
        Next
    End Sub

End Class
