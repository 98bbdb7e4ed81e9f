' Manages the line grid and saving of an order form: adding job and product lines, removing
' unsaved units, annulling saved ones, setting up the row context menu, and validating and
' persisting the order. Selecting a grid row copies that row's job and product entities into
' Cls.Orden_trabajo and Cls.Orden_producto_stk, and the menu, remove and annul handlers read those
' two fields, so a row must be selected first. Each grid row keeps its underlying orden_trabajo
' and orden_producto_stk entries in list cells. Handlers change those entries' EstadoFila,
' cantidad or anulado and then call ActualizarSource to rebuild the grid. Saving validates the
' child controls, copies the form fields into Cls.Orden and persists it in one transaction before
' printing.
Imports modImagenes
Imports modEntidad
Imports modEstilos
Imports modEntities.ClsEnumerados
Imports modEntities
Imports modComunicacion
Imports System.ComponentModel
Imports modReportes
Imports modStock
Imports modPermisos
Imports modFunciones
Imports modVentas
Imports modTesoreria
Partial Public Class FrmOrdenProducto
    Inherits Form

    ''' <summary>
    ''' Removes units of the selected line that are not saved yet. The quantity prompt appears only
    ''' when the line quantity is not 1. Entries are then taken from the front of the line's own
    ''' list until that many units are used up. Unsaved entries are marked "D", and saved ones only
    ''' raise a notice at the end.
    ''' </summary>
    Private Sub btnQuitar_Click(sender As Object, e As EventArgs) Handles btnQuitar.Click
        Dim quedanTrabajos As Boolean = False
        Dim quedanProductos As Boolean = False
        ' Job lines, including promotion job lines, count one orden_trabajo per unit; product
        ' lines below count each entry's cantidad instead.
        If Cls.Orden_trabajo.trabajo_precio_id > 0 Or Cls.Orden_trabajo.promocion_linea_cliente_id > 0 Then
            Dim tipo As String = GetTipoNumericoOTLinea()
            Dim cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value
            Dim pExistencia As npProductoExistencia = New npProductoExistencia() With {.cantidad = cantidad}
            Dim cantquitar As Integer = 0
            If cantidad <> 1 Then
                cantquitar = ClsProductoExistencia.SolicitarCantidades(pExistencia, tipo, True, cantidad, "Indique la cantidad a quitar:")
            Else
                cantquitar = cantidad
            End If
            ' The hidden cell holds the orden_trabajo entries grouped into this row, so changes to
            ' this list show after ActualizarSource.
            Dim lstOT As List(Of orden_trabajo) = dgvLineas.CurrentRow.Cells(colLstOT.Index).Value
            While cantquitar > 0 AndAlso lstOT.Any
                Dim ot As orden_trabajo = lstOT.First
                ' Each job entry is one unit, so removing three units uses up three entries.
                Dim cant As Integer = 1
                If cant > cantquitar Then
                    Dim [nOT] As orden_trabajo = ot.Clone
                    [nOT].EstadoFila = "N"
                    cant = cantquitar 'Lo que falta quitar
                    Cls.Orden.lst_OrdenTrabajo.Add([nOT])
                End If
                ' An id of 0 means the entry was never persisted. An entry with an id is left
                ' unmarked and only sets the flag behind the closing notice.
                If ot.id = 0 Then
                    ot.EstadoFila = "D"
                Else
                    quedanTrabajos = True
                End If
                cantquitar -= cant
                ' The entry leaves the row's collection whether or not it was saved.
                lstOT.Remove(ot) 'Quitamos de la coleccion de la linea
            End While
        ElseIf Cls.Orden_producto_stk.producto_id > 0 Then
            Dim tipo As String = GetTipoNumericoOTLinea()
            Dim cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value
            Dim pExistencia As npProductoExistencia
            If Cls.Orden_producto_stk.vProducto.es_producto_stk Then
                pExistencia = New npProductoExistencia(Cls.Orden_producto_stk.Producto_stk, cantidad)
            Else
                Dim nPC As producto_cantidad = Cls.Orden_producto_stk.ProductoCantidad.Clone
                nPC.cantidad = cantidad
                pExistencia = New npProductoExistencia(nPC)
            End If
            Dim cantquitar As Decimal = 0
            If cantidad <> 1 Then
                cantquitar = ClsProductoExistencia.SolicitarCantidades(pExistencia, tipo, True, cantidad, "Indique la cantidad a quitar:")
            Else
                cantquitar = cantidad
            End If
            ' Holds the orden_producto_stk entries grouped into this row; the split below works on
            ' them one at a time.
            Dim lstOP As List(Of orden_producto_stk) = dgvLineas.CurrentRow.Cells(colLstOP.Index).Value
            While cantquitar > 0 AndAlso lstOP.Any
                Dim op As orden_producto_stk = lstOP.First
                ' Example: an entry with cantidad 5 and 2 units to remove gives a clone with 3
                ' that is marked "N" and added to the order's product list, while the original
                ' keeps 2 and is removed.
                If op.cantidad > cantquitar Then 'Hace falta hacer un split
                    Dim nOP As orden_producto_stk = op.Clone
                    nOP.EstadoFila = "N"
                    nOP.cantidad = op.cantidad - cantquitar
                    op.cantidad = cantquitar
                    Cls.Orden.lst_OrdenProducto_stk.Add(nOP)
                End If
                If op.id = 0 Then
                    op.EstadoFila = "D"
                Else
                    quedanProductos = True
                End If
                ' After a split the entry holds exactly what was left to remove, so this brings
                ' cantquitar to 0. A smaller entry leaves the remainder for the next pass.
                cantquitar -= op.cantidad
                lstOP.Remove(op) 'Quitamos de la coleccion de la linea
            End While
        End If
        ' Names only the kinds that had saved entries, for example "Quedaron productos sin
        ' quitar..." when only product entries were saved.
        If quedanTrabajos Or quedanProductos Then
            MessageBox.Show("Quedaron " & IIf(quedanTrabajos, "trabajos ", "") & IIf(quedanProductos, "productos ", "") & "sin quitar porque ya fueron guardados. Deberá anularlos.",
                             "Atención",
                             MessageBoxButtons.OK,
                             MessageBoxIcon.Information)
        End If
        ' Rebuilds the grid so the row shows its reduced list and quantity.
        ActualizarSource()
    End Sub

    ''' <summary>
    ''' Annuls units of the selected line after asking for a reason. Unlike removal, annulled
    ''' entries stay in the order with a timestamp and reason, and only leave the row's collection.
    ''' </summary>
    Private Sub btnAnularTrabajo_Click(sender As Object, e As EventArgs) Handles btnAnularTrabajo.Click
        Dim dlgMotivoAnulacion As Form = New FrmIngresar("Indique el motivo de la anulación.", "Motivo", "", "V"c, 0D, True, True)
        ClsEstilo.AplicarEstilo(dlgMotivoAnulacion, ClsVariablesSesion.Instancia)
        ' Cancelling the reason dialog exits before any entry is touched; on OK the dialog's Tag
        ' carries the typed text.
        If dlgMotivoAnulacion.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim motivoanulacion As String = dlgMotivoAnulacion.Tag
        ' Taken once, so every entry annulled in this click shares the same anulado value.
        Dim fa As Date = FechaHora
        ' Here only lines with trabajo_precio_id count as job lines; promotion-only job lines fall
        ' through to the product check.
        If Cls.Orden_trabajo.trabajo_precio_id > 0 Then
            Dim tipo As String = GetTipoNumericoOTLinea()
            Dim cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value
            Dim pExistencia As npProductoExistencia = New npProductoExistencia() With {.cantidad = cantidad}
            Dim cantanular As Integer = 0
            If cantidad <> 1 Then
                cantanular = ClsProductoExistencia.SolicitarCantidades(pExistencia, tipo, True, cantidad, "Indique la cantidad a anular:")
            Else
                cantanular = cantidad
            End If
            Dim lstOT As List(Of orden_trabajo) = dgvLineas.CurrentRow.Cells(colLstOT.Index).Value
            While cantanular > 0 AndAlso lstOT.Any
                Dim ot As orden_trabajo = lstOT.First
                Dim cant As Integer = 1
                If cant > cantanular Then
                    Dim [nOT] As orden_trabajo = ot.Clone
                    [nOT].EstadoFila = "N"
                    cant = cantanular 'Lo que falta quitar
                    Cls.Orden.lst_OrdenTrabajo.Add([nOT])
                End If
                ' The reason is stored as the adicional "anulado_motivo" next to the anulado
                ' timestamp.
                ot.anulado = fa
                ot.setAdicional("anulado_motivo", motivoanulacion)
                cantanular -= cant
                lstOT.Remove(ot) 'Quitamos de la coleccion de la linea
            End While
        ElseIf Cls.Orden_producto_stk.producto_id > 0 Or Cls.Orden_producto_stk.producto_stk_id > 0 Then
            ' A line counts as holding stock when it has a stock unit, or a product with a
            ' deposit. Answering Yes continues only if the user passes the "QUITAR STOCK ORDEN"
            ' permission check; answering No, or failing the check, exits with nothing changed.
            If Cls.Orden_producto_stk.producto_stk_id > 0 OrElse (Cls.Orden_producto_stk.producto_id > 0 AndAlso Cls.Orden_producto_stk.deposito_id > 0) Then
                If MessageBox.Show("La línea tiene asignado un producto del stock. ¿Desea desasignarlo para poder anular la línea?",
                                   "Atención",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "QUITAR STOCK ORDEN", True, "", "Creado dinamicamente, agregar descripcion") Then Exit Sub
                Else
                    MessageBox.Show("No se puede anular la línea porque tiene asignado un producto del stock.",
                                    "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
            Dim tipo As String = GetTipoNumericoOTLinea()
            Dim cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value
            Dim pExistencia As npProductoExistencia
            If Cls.Orden_producto_stk.vProducto.es_producto_stk Then
                pExistencia = New npProductoExistencia(Cls.Orden_producto_stk.Producto_stk, cantidad)
            Else
                Dim nPC As producto_cantidad = Cls.Orden_producto_stk.ProductoCantidad.Clone
                nPC.cantidad = cantidad
                pExistencia = New npProductoExistencia(nPC)
            End If
            Dim cantanular As Decimal = 0
            If cantidad <> 1 Then
                cantanular = ClsProductoExistencia.SolicitarCantidades(pExistencia, tipo, True, cantidad, "Indique la cantidad a anular:")
            Else
                cantanular = cantidad
            End If
            Dim lstOP As List(Of orden_producto_stk) = dgvLineas.CurrentRow.Cells(colLstOP.Index).Value
            While cantanular > 0 AndAlso lstOP.Any
                Dim op As orden_producto_stk = lstOP.First
                ' Same split as in btnQuitar_Click: the clone keeps the part that is not annulled
                ' as a new "N" entry in the order.
                If op.cantidad > cantanular Then 'Hace falta hacer un split
                    Dim nOP As orden_producto_stk = op.Clone
                    nOP.EstadoFila = "N"
                    nOP.cantidad = op.cantidad - cantanular
                    op.cantidad = cantanular
                    Cls.Orden.lst_OrdenProducto_stk.Add(nOP)
                End If
                With op
                    .anulado = fa
                    .setAdicional("anulado_motivo", motivoanulacion)
                    cantanular -= .cantidad
                    lstOP.Remove(op)
                End With
            End While
        End If
        ActualizarSource()
    End Sub
    Private Sub FrmOrdenProducto_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    End Sub
    Private Sub dgvLineas_SelectionChanged(sender As Object, e As EventArgs) Handles dgvLineas.SelectionChanged
        ' Mono raises this while the rows of an emptied source are cleared, when a row has no item left.
        If dgvLineas.CurrentRow?.DataBoundItem Is Nothing Then
            Cls.Orden_trabajo = Nothing : Cls.Orden_producto_stk = Nothing
        Else
            ' DataBoundItem is read late-bound; its OrdenTrabajo and OrdenProducto become the
            ' entities that the menu, remove and annul handlers use.
            Cls.Orden_trabajo = dgvLineas.CurrentRow.DataBoundItem.OrdenTrabajo
            Cls.Orden_producto_stk = dgvLineas.CurrentRow.DataBoundItem.OrdenProducto
        End If
    End Sub
    ''' <summary>
    ''' Sets which line actions show and are enabled for the selected row; with no current row the
    ''' menu does not open.
    ''' </summary>
    Private Sub cmsLineas_Opening(sender As Object, e As CancelEventArgs) Handles cmsLineas.Opening
        If dgvLineas.CurrentRow Is Nothing Then
            e.Cancel = True : Exit Sub
        End If
        Dim esTrabajo As Boolean = Cls.Orden_trabajo.trabajo_precio_id > 0
        Dim esProducto As Boolean = Cls.Orden_producto_stk.producto_id > 0 Or Cls.Orden_producto_stk.producto_stk_id > 0
        ' A line is annulled if the entity matching its kind reports vAnulado.
        Dim esAnulado As Boolean = (esTrabajo And Cls.Orden_trabajo.vAnulado) Or (esProducto And Cls.Orden_producto_stk.vAnulado)
        Dim PrecioPactado As Decimal
        If esTrabajo Then
            PrecioPactado = Cls.Orden_trabajo.precio_pactado
        ElseIf esProducto Then
            PrecioPactado = Cls.Orden_producto_stk.precio_pactado
        End If
        ' IIf evaluates both arguments, so both Producto_stk.Producto and Producto are read. When
        ' a stock unit is assigned, its product decides whether the line can be modified.
        Dim esProductoStkModificable As Boolean = esProducto AndAlso ClsPresupuesto.ProductoModificable(IIf(Cls.Orden_producto_stk.producto_stk_id > 0, Cls.Orden_producto_stk.Producto_stk.Producto, Cls.Orden_producto_stk.Producto))
        ' Jobs are editable only when their price's marca text contains "DESCRIPCION MODIFICABLE",
        ' compared in upper case.
        btnModificarDescripcion.Enabled = (esTrabajo AndAlso Cls.Orden_trabajo.Trabajo_precio.marca.ToUpper.Contains("DESCRIPCION MODIFICABLE")) OrElse
            (esProducto AndAlso esProductoStkModificable)
        ' Assigning stock is offered only for product lines with no stock unit yet, not annulled,
        ' and only to users holding the permission named in the button's Tag.
        btnProductoStk.Enabled = esProducto AndAlso Not esAnulado AndAlso Cls.Orden_producto_stk.producto_stk_id = 0 AndAlso
                                ClsVariablesSesion.Instancia.Usuario.vTienePermiso(btnProductoStk.Tag)
        Dim PrecModificable As Boolean = (esTrabajo AndAlso Cls.Orden_trabajo.Trabajo_precio.marca.ToUpper.Contains("PRECIO MODIFICABLE"))
        btnModificarPrecio.Visible = (esProductoStkModificable Or PrecModificable) And Not esAnulado
        Dim esPromoTrabajo As Boolean = esTrabajo AndAlso Cls.Orden_trabajo.promocion_linea_cliente_id > 0
        Dim esPromoProducto As Boolean = esProducto AndAlso Cls.Orden_producto_stk.promocion_linea_id > 0
        Dim esPromocion = esPromoTrabajo Or esPromoProducto
        ' Discount and surcharge need a positive agreed price; for example, PrecioPactado 0 hides
        ' both buttons.
        btnDescuento.Visible = Not PrecModificable And Not esPromocion And Not esAnulado And PrecioPactado > 0
        btnRecargo.Visible = Not PrecModificable And Not esPromocion And Not esAnulado And PrecioPactado > 0
        btnQuitarPromo.Visible = esPromocion
        Dim bonificacion = IIf(esTrabajo, Cls.Orden_trabajo.bonificacion_cliente, Cls.Orden_producto_stk.bonificacion)
        ' A bonificacion of 10 gives "Quitar Descuento" and -10 gives "Quitar Recargo"; zero
        ' counts as a discount.
        btnQuitarPromo.Text = "Quitar " & IIf(bonificacion >= 0, "Descuento", "Recargo")
        ' Removal is allowed only while both entities are unsaved (id 0); saved lines can only be
        ' annulled.
        btnQuitar.Enabled = Cls.Orden_trabajo.id = 0 And Cls.Orden_producto_stk.id = 0
        btnAnularTrabajo.Enabled = Not esAnulado AndAlso ClsVariablesSesion.Instancia.Usuario.vTienePermiso(btnAnularTrabajo.Tag) And (esTrabajo Or esProducto)
    End Sub
    Private Sub btnBuscarTrabajos_Click(sender As Object, e As EventArgs) Handles btnBuscarTrabajos.Click
        ' Opens the job search filtered by the typed text, the vehicle model and the chosen price
        ' list; on OK the dialog's Tag holds the chosen job.
        Dim ft As New DlgTrabajos(txtTrabajo.Text, True, mostrarCostos, Cls.Orden.Vehiculo.Modelo, cbxListaPrecios.SelectedValue, Nothing)
        If ft.ShowDialog = Windows.Forms.DialogResult.OK Then
            Cls.AgregarLinea(ft.Tag, Nothing, Nothing, cbxListaPrecios.SelectedValue, Nothing, Nothing, 0)
            ActualizarSource()
        End If
    End Sub
    Private Sub txtTrabajo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTrabajo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Tries a direct lookup of the typed text first; if nothing is found, Enter falls back
            ' to the search dialog.
            Dim ctr As trabajo_precio = ClsPres.getTrabajoPrecio(txtTrabajo.Text)
            If ctr IsNot Nothing Then
                Cls.AgregarLinea(ctr, Nothing, Nothing, cbxListaPrecios.SelectedValue, Nothing, Nothing, 0)
                ActualizarSource()
            Else
                btnBuscarTrabajos_Click(Nothing, Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the numeric type passed to the quantity prompt: "I" by default, and "D" only for a
    ''' product line whose product is not stock-tracked while PRODUCTO_CANTIDAD_CON_DECIMALES is
    ''' "SI".
    ''' </summary>
    Private Function GetTipoNumericoOTLinea() As String
        Dim tipo As String = "I"
        If Cls.Orden_producto_stk.producto_id > 0 Or Cls.Orden_producto_stk.producto_stk_id > 0 Then
            Dim pCdeci As Boolean = cfg_Configuracion.Param_PRODUCTO_CANTIDAD_CON_DECIMALES = "SI"
            If Not Cls.Orden_producto_stk.vProducto.es_producto_stk Then
                If pCdeci Then
                    tipo = "D"
                End If
            End If
        End If
        Return tipo
    End Function
    ''' <summary>
    ''' Builds the same existence object for the selected product line that btnQuitar_Click and
    ''' btnAnularTrabajo_Click build inline, using the grid quantity.
    ''' </summary>
    Private Function GetProductoExistenciaSeleccionado() As npProductoExistencia
        Dim cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value
        Dim pExistencia As npProductoExistencia
        If Cls.Orden_producto_stk.vProducto.es_producto_stk Then
            pExistencia = New npProductoExistencia(Cls.Orden_producto_stk.Producto_stk, cantidad)
        Else
            ' Works on a clone, so overwriting cantidad does not alter the line's own
            ' ProductoCantidad.
            Dim nPC As producto_cantidad = Cls.Orden_producto_stk.ProductoCantidad.Clone
            nPC.cantidad = cantidad
            pExistencia = New npProductoExistencia(nPC)
        End If
        Return pExistencia
    End Function
    Private Sub btnBuscarProductoStk_Click(sender As Object, e As EventArgs) Handles btnBuscarProductoStk.Click
        ' The list built from the current order goes to the search dialog along with the typed
        ' text and the chosen price list.
        Dim BL As List(Of npProductoExistencia) = npProductoExistencia.GetBlackList(Cls.Orden)
        Dim dlg As New DlgProductoExistencias(BL, True, txtProducto.Text, True, Nothing, True, mostrarCostos, False, True, False, 0D, Nothing, False, False, Nothing, cbxListaPrecios.SelectedValue, False, False, "", False)
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim lstResult As List(Of npProductoExistencia) = dlg.Tag
            For Each pe As npProductoExistencia In lstResult
                ' A product chosen with a quantity of zero or less loses its stock unit id and
                ' deposit, so its line is not tied to stock.
                If pe.producto_id > 0 AndAlso pe.cantidad <= 0 Then
                    pe.ProductoStk.id = 0
                    pe.ProductoCantidad.deposito_id = 0
                End If
                ' The chosen quantity is copied into whichever object AgregarLinea receives for
                ' that kind: the stock unit for stock-tracked products, ProductoCantidad
                ' otherwise.
                If pe.Producto.es_producto_stk Then
                    pe.ProductoStk.cantidad = pe.cantidad
                    Cls.AgregarLinea(Nothing, pe.Producto, pe.ProductoStk, cbxListaPrecios.SelectedValue, Nothing, pe, 0)
                Else
                    pe.ProductoCantidad.cantidad = pe.cantidad
                    Cls.AgregarLinea(Nothing, pe.Producto, Nothing, cbxListaPrecios.SelectedValue, pe.ProductoCantidad, pe, 0)
                End If
            Next
            ' The grid is refreshed once, after all chosen products are added.
            ActualizarSource()
        End If
    End Sub
    Private Sub txtProducto_KeyDown(sender As Object, e As KeyEventArgs) Handles txtProducto.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim cpe As New ClsProductoExistencia
            Dim BL As List(Of npProductoExistencia) = npProductoExistencia.GetBlackList(Cls.Orden)
            ' Direct lookup by the typed text, using the same list from the order as the search
            ' dialog.
            Dim pExistencia As npProductoExistencia = cpe.GetProductosExistencias(txtProducto.Text, "", 0, BL, "", True, False)
            If pExistencia IsNot Nothing AndAlso pExistencia.producto_id > 0 Then
                ' When cfg.proyecto equals 9 and the user lacks "AGREGAR PRODUCTO_STK A ORDEN",
                ' the stock unit, deposit and ProductoCantidad are cleared, so the line is added
                ' as a plain product.
                If ClsVariablesSesion.Instancia.cfg.proyecto = 9 AndAlso Not ClsVariablesSesion.Instancia.Usuario.vTienePermiso("AGREGAR PRODUCTO_STK A ORDEN") Then
                    pExistencia.producto_stk_id = 0
                    pExistencia.deposito_id = 0
                    pExistencia.ProductoCantidad = Nothing
                    pExistencia.ProductoStk = Nothing
                End If
                Cls.AgregarLinea(Nothing, pExistencia.Producto, pExistencia.ProductoStk, cbxListaPrecios.SelectedValue, pExistencia.ProductoCantidad, Nothing, 0)
                ActualizarSource()
            Else
                btnBuscarProductoStk_Click(Nothing, Nothing)
            End If
        End If
    End Sub
    Private Sub txtProducto_Enter(sender As Object, e As EventArgs) Handles txtProducto.Enter
        ' Shows the control's own tooltip as soon as the product box gets focus.
        ToolTip1.Show(ToolTip1.GetToolTip(sender), sender)
    End Sub
    Private Sub dgvLineas_Validating(sender As Object, e As CancelEventArgs) Handles dgvLineas.Validating
        ' These Validating handlers run from ValidateChildren in btnAceptar_Click; cancelling any
        ' one of them stops the save.
        If dgvLineas.RowCount = 0 Then
            ErrorProvider1.SetError(sender, "Agregue al menos una línea")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(sender, Nothing)
        End If
    End Sub

    Private Sub btnBuscarCliente_Validating(sender As Object, e As CancelEventArgs) Handles btnBuscarCliente.Validating
        If Cls.Orden.Cliente.id = 0 Then
            ErrorProvider1.SetError(sender, "Indique el cliente")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(sender, Nothing)
        End If
    End Sub
    Private Sub btnBuscarProdCli_Validating(sender As Object, e As CancelEventArgs) Handles btnBuscarProdCli.Validating
        ' The product counts as missing while its rubro_id is 0.
        If Cls.Orden.vProductoCliente.Producto_stk.Producto.rubro_id = 0 Then
            ErrorProvider1.SetError(sender, "Indique el producto")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(sender, Nothing)
        End If
    End Sub
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' Saving stops if any child control fails validation; the ErrorProvider marks show which
        ' one.
        If Not ValidateChildren() Then Exit Sub
        Dim cambiosPlanes As Boolean = Cls.Orden.id > 0
        If MessageBox.Show(My.Resources.CONFIRMACION_GUARDAR, My.Resources.ATENCION,
                       MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            With Cls.Orden
                .nro_orden = lblNroOrden.Text
                .fecha_compromiso = dtpFechaFin.Value
                .observaciones = txtObservaciones.Text.Trim
                .observacion_proveedor = txtObservacionesProv.Text.Trim
                .cliente_id = .Cliente.id
                ' Characteristic changes are written into Cls.Orden before the transaction, so the
                ' persistence call includes them.
                GuardarCaracteristicas()
                Dim procesoExitoso = False
                ' Any exception during persistence rolls back and shows the error; the form stays
                ' open so the user can retry.
                Cls.IniciarTrn()
                Try
                    Cls.PersistirOrdenProductoBasica()
                    Cls.gettrn.Commit()
                    procesoExitoso = True
                Catch ex As Exception
                    Cls.gettrn.Rollback()
                    MessageBox.Show(My.Resources.ERROR_GUARDAR & vbNewLine & ex.Message)
                End Try
                If procesoExitoso Then
                    MessageBox.Show(My.Resources.EXITO_GUARDAR & vbNewLine & "Orden de Trabajo Nro:  " & Cls.Orden.nro_orden & ".", "Éxito")
                    Me.Tag = Cls.Orden
                    ' The second, extended print runs only when an active template of category
                    ' "ORDEN DE TRABAJO" exists and the order's EstadoFila is still "N".
                    Dim ImprimeComprobante As Boolean = ClsEnumerados.Instancia.lstSalutacionPlantillaActiva.Exists(Function(x) x.Salutacion_categoria.vTipoAdic = "ORDEN DE TRABAJO")
                    Cls.ImprimirOrdenProducto(False, True, False, False)
                    If ImprimeComprobante AndAlso Cls.Orden.EstadoFila = "N" Then
                        Cls.ImprimirOrdenProducto(True, True, True, True)
                    End If
                    ' The parameter defaults to "0"; only "1" prints the label.
                    If parametro.GetValor("IMPRIME ETIQUETA ORDEN DE TRABAJO", "0", "1=Si generea e imprime - 0=No imprime etiqueta (defecto)", Acceso.Administrador, "ORDEN DE TRABAJO") = "1" Then
                        Cls.ImprimirEtiqueta()
                    End If
                    ' The caller reads the saved order from Tag once the dialog returns OK.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the order's "ORDEN.CARACTERISTICA" entries from the checked list. Every such entry
    ''' is first marked "D", then each checked one is restored or created. For example, a saved A
    ''' still checked is kept, a saved B unchecked stays "D", and a new checked C is added as "N".
    ''' </summary>
    Private Sub GuardarCaracteristicas()
        For Each oc As orden_caracteristica In Cls.Orden.lst_OrdenCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "ORDEN.CARACTERISTICA")
            oc.EstadoFila = "D"
        Next
        For Each t In ClsEnumerados.Instancia.lstCaracteristicaActivas.FindAll(Function(y) y.tipo = "ORDEN.CARACTERISTICA" AndAlso clbCaracteristicas.CheckedItems.Contains(y.descripcion))
            Dim oc As orden_caracteristica = Cls.Orden.lst_OrdenCaracteristica.Find(Function(x) x.caracteristica_id = t.id)
            If oc IsNot Nothing Then
                If oc.id > 0 Then
                    ' Setting EstadoFila to Nothing undoes the "D" set above and leaves the saved
                    ' entry unchanged.
                    oc.EstadoFila = Nothing
                Else
                    oc.EstadoFila = "N"
                End If
            Else
                oc = New orden_caracteristica
                oc.EstadoFila = "N"
                ' The new entry records the current user and time as its start.
                oc.Caracteristica = ClsEnumerados.Instancia.lstCaracteristicaActivas.Find(Function(x) x.id = t.id)
                oc.caracteristica_id = oc.Caracteristica.id
                oc.usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                oc.inicio = FechaHora
                Cls.Orden.lst_OrdenCaracteristica.Add(oc)
            End If
        Next
    End Sub
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' A new order with no lines closes without asking; OrElse skips the confirmation in that
        ' case.
        If (Cls.Orden.id = 0 And dgvLineas.RowCount = 0) OrElse
            MessageBox.Show(My.Resources.CONFIRMACION_SALIR, My.Resources.ATENCION,
                       MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub FrmOrdenProducto_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' AutoValidate is EnableAllowFocusChange: an order left without lines, client or product does not keep Cancelar from closing (Mono cancels the close).
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = False
    End Sub

    ''' <summary>
    ''' Only shows a warning and never cancels the focus change. Because e is never used,
    ''' btnModificarCliente_Click can call this with Nothing.
    ''' </summary>
    Private Sub lblCliente_Validating(sender As Object, e As CancelEventArgs) Handles lblCliente.Validating
        erpWarning.SetError(sender, Nothing)
        Dim faltantes As String = ""
        If Cls.Orden.Cliente.id > 0 Then
            ' TieneDatosObligatorios fills faltantes with the missing fields, which become the
            ' warning text.
            If Not cliente.TieneDatosObligatorios(Cls.Orden.Cliente, faltantes) Then
                erpWarning.SetError(sender, faltantes)
            End If
        Else
            erpWarning.SetError(sender, Nothing)
        End If
    End Sub
    Private Sub btnModificarCliente_Click(sender As Object, e As EventArgs) Handles btnModificarCliente.Click
        If Cls.Orden.Cliente.id > 0 Then
            Dim f As Form = ClsPermisos.loadForm(New FrmAsociado(Cls.Orden.Cliente), False)
            ' Clearing MdiParent lets the form be shown modally; WinForms does not show MDI
            ' children with ShowDialog.
            f.MdiParent = Nothing
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The cached characteristics are dropped before the edited client from f.Tag
                ' replaces the old one. The entity is then refreshed, the client data redrawn, and
                ' the warning checked again.
                Cls.Orden.Cliente.Entidad.lstEntidadCaracteristica = Nothing
                Cls.Orden.Cliente = Nothing
                Cls.Orden.Cliente = f.Tag
                Cls.Orden.Cliente.Entidad.Refresh()
                MostrarDatosCliente(True)
                lblCliente_Validating(lblCliente, Nothing)
            End If
        End If
    End Sub
End Class
