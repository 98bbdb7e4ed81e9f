' Lets the user change the description, the unit price or the line promotion (a discount or a
' surcharge) on the selected grid line of an order, or remove that promotion, for all of the
' line's units or only some of them. Each grid row keeps the entries behind it as a list in a
' cell: work entries in colLstOT and product entries in colLstOP. Cls.Orden_trabajo and
' Cls.Orden_producto_stk supply the current entry used for checks and dialog defaults. Each
' editing action runs in the same order: ask for the new value, ask how many units if the row
' quantity is not 1, walk the row's list and split off any untouched remainder as a new entry in
' Cls.Orden, then call ActualizarSource. Description, price and promotion removal test the work
' entry first, while adding a promotion tests the product entry first.
Imports modEntities
Imports modFunciones
Imports modPermisos
Imports modVentas
Imports modStock
Imports modEstilos

Partial Public Class FrmOrdenProducto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Changes the shown text of some or all units of the selected line. Work entries store it in
    ''' observacion and product entries in descripcion. The prompt shows vDescripcionOriginal so the
    ''' user can see which line is being renamed.
    ''' </summary>
    Private Sub btnModificarDescripcion_Click(sender As Object, e As EventArgs) Handles btnModificarDescripcion.Click
        ' Both flags come from the current entries before the row check. A line counts as a
        ' product when either producto_id or producto_stk_id is set.
        Dim esProductoDescModif As Boolean = Cls.Orden_producto_stk.producto_id > 0 Or Cls.Orden_producto_stk.producto_stk_id > 0,
            esTrabajoDescModif As Boolean = Cls.Orden_trabajo.trabajo_precio_id > 0

        If dgvLineas.CurrentRow IsNot Nothing Then
            ' Work descriptions are editable only when the price's marca contains DESCRIPCION
            ' MODIFICABLE. The check runs on the upper-cased text, so the flag may be written in
            ' any case.
            Dim descripcionModificable As Boolean = esTrabajoDescModif AndAlso Cls.Orden_trabajo.Trabajo_precio.marca.ToUpper.Contains("DESCRIPCION MODIFICABLE")
            ' The product branch is an ElseIf, so a work line whose marca lacks the flag does
            ' nothing and never reaches the product check.
            If esTrabajoDescModif Then
                If descripcionModificable Then
                    ' The dialog is seeded with the current observacion. After OK, its Tag carries
                    ' the entered text that is written to the entries.
                    Dim descripcionAnt As String = Cls.Orden_trabajo.observacion,
                        descripcionOriginal As String = Cls.Orden_trabajo.vDescripcionOriginal,
                        frm As New FrmIngresar("Indique la descripción que desee mostrar para la línea: " + descripcionOriginal, "Descripción", descripcionAnt, "V"c, 0, True, True)

                    ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)

                    ' Cancelling the dialog leaves the line and the grid unchanged.
                    If frm.ShowDialog = DialogResult.OK Then
                        ' The count is held as an Integer because each work entry stands for one
                        ' unit. cantidad is the row total shown in colCantidad.
                        Dim lstOT As List(Of orden_trabajo) = DirectCast(dgvLineas.CurrentRow.Cells(colLstOT.Index).Value, List(Of orden_trabajo)),
                            tipoNumerico As String = GetTipoNumericoOTLinea(),
                            cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value,
                            dataRow As New npProductoExistencia With {.cantidad = cantidad},
                            cantidadDescModificada As Integer = 0

                        ' A row with quantity 1 skips the prompt and applies the change to its
                        ' single unit. Otherwise SolicitarCantidades asks how many of the row's
                        ' units to change, and a result of 0 changes nothing.
                        If cantidad <> 1 Then
                            cantidadDescModificada = ClsProductoExistencia.SolicitarCantidades(dataRow, tipoNumerico, True, cantidad, "Indique a qué cantidad aplicar la nueva descripción:")
                        Else
                            cantidadDescModificada = cantidad
                        End If

                        If cantidadDescModificada <> 0 Then
                            ' Walks the row's entries from the front, one unit each, until the
                            ' requested count is used up or the list is empty. For example, 3
                            ' requested on a row of 5 work entries rewrites the first three and
                            ' leaves two as they were.
                            While cantidadDescModificada > 0 AndAlso lstOT.Count > 0
                                Dim ordenTrabajo As orden_trabajo = lstOT.First,
                                    cantidadDescModificadaLst As Integer = 1
                                ' This split branch is guarded by a remaining count below one
                                ' unit. The clone is added to the order's work list with
                                ' EstadoFila N and is not given the new text.
                                If cantidadDescModificadaLst > cantidadDescModificada Then
                                    Dim ordenNueva As orden_trabajo = ordenTrabajo.Clone
                                    ordenNueva.EstadoFila = "N"c
                                    cantidadDescModificadaLst = cantidadDescModificada
                                    Cls.Orden.lst_OrdenTrabajo.Add(ordenNueva)
                                End If

                                ordenTrabajo.observacion = frm.Tag
                                cantidadDescModificada -= cantidadDescModificadaLst
                                ' Removing the entry moves the loop on to the next one. The list
                                ' is the cell's own value, so the row's list shrinks as well.
                                lstOT.Remove(ordenTrabajo)
                            End While
                            ' Refreshes once after all entries are changed, so the grid shows the
                            ' new text and any added rows.
                            ActualizarSource()
                        End If
                    End If
                End If
            ElseIf esProductoDescModif AndAlso ClsPresupuesto.ProductoModificable(IIf(Cls.Orden_producto_stk.producto_stk_id > 0, Cls.Orden_producto_stk.Producto_stk.Producto, Cls.Orden_producto_stk.Producto)) Then
                ' Seeded with the product entry's current descripcion. frm.Tag returns the entered
                ' text after OK.
                Dim descripcionAnt As String = Cls.Orden_producto_stk.descripcion,
                    descripcionOriginal As String = Cls.Orden_producto_stk.vDescripcionOriginal,
                    frm As New FrmIngresar("Indique la descripción que desee mostrar para la línea: " + descripcionOriginal, "Descripción", descripcionAnt, "V"c, 0, True, True)

                ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)

                If frm.ShowDialog = DialogResult.OK Then
                    ' Product counts are Decimal because one product entry can hold several units
                    ' in its Decimal cantidad.
                    Dim lstOP As List(Of orden_producto_stk) = DirectCast(dgvLineas.CurrentRow.Cells(colLstOP.Index).Value, List(Of orden_producto_stk)),
                        tipoNumerico As String = GetTipoNumericoOTLinea(),
                        cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value,
                        dataRow As npProductoExistencia,
                        cantidadDescModificada As Decimal = 0

                    ' SolicitarCantidades needs the row's stock data. Stock items pass
                    ' Producto_stk with the row quantity. Other products pass a clone of
                    ' ProductoCantidad set to that quantity, so the entry's own ProductoCantidad
                    ' is not edited.
                    If Cls.Orden_producto_stk.vProducto.es_producto_stk Then
                        dataRow = New npProductoExistencia(Cls.Orden_producto_stk.Producto_stk, cantidad)
                    Else
                        Dim prodCant As producto_cantidad = Cls.Orden_producto_stk.ProductoCantidad.Clone
                        prodCant.cantidad = cantidad
                        dataRow = New npProductoExistencia(prodCant)
                    End If

                    If cantidad <> 1 Then
                        cantidadDescModificada = ClsProductoExistencia.SolicitarCantidades(dataRow, tipoNumerico, True, cantidad, "Indique a qué cantidad aplicar la nueva descripción:")
                    Else
                        cantidadDescModificada = cantidad
                    End If

                    If cantidadDescModificada <> 0 Then
                        ' Consumes entries from the front and splits any entry larger than what
                        ' remains, so only the requested units change. For example, entries of 3
                        ' and 2 units with 4 requested: the first takes the text whole, leaving 1.
                        ' The second is cut to 1 unit, a 1-unit clone that does not get the new
                        ' text is added, and the counter reaches 0.
                        While cantidadDescModificada > 0 AndAlso lstOP.Count > 0
                            Dim orden As orden_producto_stk = lstOP.First
                            ' The clone takes the surplus and joins the order's product list
                            ' flagged N. The original keeps exactly the units still requested.
                            If orden.cantidad > cantidadDescModificada Then
                                Dim orden_nuevo As orden_producto_stk = orden.Clone
                                orden_nuevo.EstadoFila = "N"c
                                orden_nuevo.cantidad = orden.cantidad - cantidadDescModificada
                                orden.cantidad = cantidadDescModificada
                                Cls.Orden.lst_OrdenProducto_stk.Add(orden_nuevo)
                            End If

                            orden.descripcion = frm.Tag
                            ' Subtracting the entry's cantidad after any split keeps the counter
                            ' exact. It reaches 0 after a split and stays positive otherwise.
                            cantidadDescModificada -= orden.cantidad
                            lstOP.Remove(orden)
                        End While
                        ActualizarSource()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the current product entry, the row's entry list and the order to
    ''' Cls.AsignarProductoStk, then refreshes the grid so any reassignment shows.
    ''' </summary>
    Private Sub btnProductoStk_Click(sender As Object, e As EventArgs) Handles btnProductoStk.Click
        Dim lstOP As List(Of orden_producto_stk) = DirectCast(dgvLineas.CurrentRow.Cells(colLstOP.Index).Value, List(Of orden_producto_stk))
        Cls.AsignarProductoStk(Cls.Orden_producto_stk, False, lstOP, Cls.Orden, True)
        ActualizarSource()
    End Sub

    ''' <summary>
    ''' Opens a price editor only when the line's price may change and vAnulado is false. Work lines
    ''' need PRECIO MODIFICABLE in the price's marca, and product lines need
    ''' ClsPresupuesto.ProductoModificable to accept the product.
    ''' </summary>
    Private Sub btnModificarPrecio_Click(sender As Object, e As EventArgs) Handles btnModificarPrecio.Click
        If dgvLineas.CurrentRow IsNot Nothing Then
            Dim esProductoPrecioModif As Boolean = Cls.Orden_producto_stk.producto_id > 0 Or Cls.Orden_producto_stk.producto_stk_id > 0,
                esTrabajoPrecioModif As Boolean = Cls.Orden_trabajo.trabajo_precio_id > 0

            If esTrabajoPrecioModif Then
                Dim precioModificable As Boolean = Cls.Orden_trabajo.Trabajo_precio.marca.ToUpper.Contains("PRECIO MODIFICABLE"),
                    anulado As Boolean = Cls.Orden_trabajo.vAnulado
                If precioModificable AndAlso Not anulado Then
                    ModificarPrecioTrabajo()
                End If
            ElseIf esProductoPrecioModif Then
                Dim precioModificable As Boolean = ClsPresupuesto.ProductoModificable(IIf(Cls.Orden_producto_stk.producto_stk_id > 0, Cls.Orden_producto_stk.Producto_stk.Producto, Cls.Orden_producto_stk.Producto)),
                    anulado As Boolean = esTrabajoPrecioModif And Cls.Orden_trabajo.vAnulado Or esProductoPrecioModif And Cls.Orden_producto_stk.vAnulado
                If precioModificable AndAlso Not anulado Then
                    ModificarPrecioProducto()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets a new precio_pactado on some or all of the row's work entries. The prompt starts at the
    ''' current price rounded to two decimals, and after OK frm.Tag holds the entered price.
    ''' </summary>
    Private Sub ModificarPrecioTrabajo()
        Dim frm As New FrmIngresar(String.Format("Indique el precio unitario para: {0}", Cls.Orden_trabajo.v_trabajoObservacion),
                                   "Precio Unitario", Math.Round(Cls.Orden_trabajo.precio_pactado, 2), "D"c, 0, False, True)
        ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)

        If frm.ShowDialog = DialogResult.OK Then
            Dim lstOT As List(Of orden_trabajo) = DirectCast(dgvLineas.CurrentRow.Cells(colLstOT.Index).Value, List(Of orden_trabajo)),
                tipoNumerico As String = GetTipoNumericoOTLinea(),
                cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value,
                dataRow As New npProductoExistencia With {.cantidad = cantidad},
                cantidadPrecioModif As Integer = 0

            ' Uses the same unit prompt as the description flow. Quantity 1 applies directly, and
            ' a 0 from the prompt means no change and no refresh.
            If cantidad <> 1 Then
                cantidadPrecioModif = ClsProductoExistencia.SolicitarCantidades(dataRow, tipoNumerico, True, cantidad, "Indique a qué cantidad aplicar el nuevo precio:")
            Else
                cantidadPrecioModif = cantidad
            End If

            If cantidadPrecioModif <> 0 Then
                ' Each work entry counts as one unit. With 2 requested on a row of 4 entries, the
                ' first two get the new price and the last two keep theirs.
                While cantidadPrecioModif > 0 AndAlso lstOT.Any
                    Dim ordenTrabajo As orden_trabajo = lstOT.First,
                        cantidadOrden As Integer = 1

                    If cantidadOrden > cantidadPrecioModif Then
                        Dim ordenNueva As orden_trabajo = ordenTrabajo.Clone
                        ordenNueva.EstadoFila = "N"c
                        cantidadOrden = cantidadPrecioModif
                        Cls.Orden.lst_OrdenTrabajo.Add(ordenNueva)
                    End If

                    ordenTrabajo.precio_pactado = frm.Tag
                    cantidadPrecioModif -= cantidadOrden
                    lstOT.Remove(ordenTrabajo)
                End While
                ActualizarSource()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Product counterpart of ModificarPrecioTrabajo. Entries are split by cantidad so the price
    ''' changes on exactly the requested units, and the split-off clone is added to the order as a
    ''' new line.
    ''' </summary>
    Private Sub ModificarPrecioProducto()
        Dim frm As New FrmIngresar(String.Format("Indique el precio unitario para: {0}", Cls.Orden_producto_stk.v_ProdCodDescripcion),
                                   "Precio Unitario", Math.Round(Cls.Orden_producto_stk.precio_pactado, 2), "D"c, 0, False, True)
        ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)

        If frm.ShowDialog = DialogResult.OK Then
            Dim lstOP As List(Of orden_producto_stk) = DirectCast(dgvLineas.CurrentRow.Cells(colLstOP.Index).Value, List(Of orden_producto_stk)),
                tipoNumerico As String = GetTipoNumericoOTLinea(),
                cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value,
                dataRow As npProductoExistencia,
                cantidadPrecioModif As Decimal = 0

            ' Builds the stock data for the quantity prompt the same way as the description flow,
            ' with the row total as the quantity.
            If Cls.Orden_producto_stk.vProducto.es_producto_stk Then
                dataRow = New npProductoExistencia(Cls.Orden_producto_stk.Producto_stk, cantidad)
            Else
                Dim prodCant As producto_cantidad = Cls.Orden_producto_stk.ProductoCantidad.Clone
                prodCant.cantidad = cantidad
                dataRow = New npProductoExistencia(prodCant)
            End If

            If cantidad <> 1 Then
                cantidadPrecioModif = ClsProductoExistencia.SolicitarCantidades(dataRow, tipoNumerico, True, cantidad, "Indique a qué cantidad aplicar el nuevo precio:")
            Else
                cantidadPrecioModif = cantidad
            End If

            If cantidadPrecioModif <> 0 Then
                While cantidadPrecioModif > 0 AndAlso lstOP.Any
                    Dim orden As orden_producto_stk = lstOP.First
                    ' For example, one entry of 5 units at 100 with 2 requested at 80: a clone of
                    ' 3 units, not repriced, is added to the order, and the original becomes 2
                    ' units at 80.
                    If orden.cantidad > cantidadPrecioModif Then
                        Dim orden_nuevo As orden_producto_stk = orden.Clone
                        orden_nuevo.EstadoFila = "N"c
                        orden_nuevo.cantidad = orden.cantidad - cantidadPrecioModif
                        orden.cantidad = cantidadPrecioModif
                        Cls.Orden.lst_OrdenProducto_stk.Add(orden_nuevo)
                    End If

                    orden.precio_pactado = frm.Tag
                    ' After a split this brings the counter to 0 and ends the loop.
                    cantidadPrecioModif -= orden.cantidad
                    lstOP.Remove(orden)
                End While
                ActualizarSource()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes True so the promotion dialog opens in discount mode. btnRecargo passes False for
    ''' surcharge mode.
    ''' </summary>
    Private Sub btnDescuento_Click(sender As Object, e As EventArgs) Handles btnDescuento.Click
        AgregarPromocionLinea(True)
    End Sub

    Private Sub btnRecargo_Click(sender As Object, e As EventArgs) Handles btnRecargo.Click
        AgregarPromocionLinea(False)
    End Sub

    ''' <summary>
    ''' Attaches a promotion chosen in DlgPromocion to some or all units of the line and recomputes
    ''' each affected entry's bonus from it. The product entry is tested first, so a line with both
    ''' a product id and a work price is handled as a product. tipoPromo only words the quantity
    ''' prompt.
    ''' </summary>
    Private Sub AgregarPromocionLinea(ByVal descuento As Boolean)
        Dim tipoPromo As String = If(descuento, "descuento", "recargo")

        If Cls.Orden_producto_stk.producto_id > 0 Or Cls.Orden_producto_stk.producto_stk_id > 0 Then
            ' The dialog receives the current bonus, subtotal and promotion as defaults, plus the
            ' discount and surcharge flags as opposites. It also gets the product, its MarKa and
            ' the customer's Entidad.
            Dim prod As producto = IIf(Cls.Orden_producto_stk.producto_stk_id > 0, Cls.Orden_producto_stk.Producto_stk.Producto, Cls.Orden_producto_stk.Producto),
                dlg As Form = ClsPermisos.loadForm(New DlgPromocion("FACTURA CLIENTE",
                                                                    Cls.Orden_producto_stk.bonificacion,
                                                                    Cls.Orden_producto_stk.vSubTotal,
                                                                    Cls.Orden_producto_stk.PromocionLinea, descuento, Not descuento, prod, Nothing,
                                                                    Cls.Orden.Cliente.Entidad, prod.MarKa, True, Nothing, Nothing, False),
                                                                    False)
            ' Cleared so the form returned by loadForm can be shown as a modal dialog rather than
            ' as an MDI child.
            dlg.MdiParent = Nothing
            ' After OK, dlg.Tag holds the chosen promotion object, which is assigned to each
            ' affected entry.
            If dlg.ShowDialog = DialogResult.OK Then
                Dim tipoNumerico As String = GetTipoNumericoOTLinea(),
                    cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value,
                    dataRow As npProductoExistencia,
                    cantidadPromoDescModif As Decimal = 0

                ' Builds the stock data for the quantity prompt as in the price and description
                ' flows.
                If Cls.Orden_producto_stk.vProducto.es_producto_stk Then
                    dataRow = New npProductoExistencia(Cls.Orden_producto_stk.Producto_stk, cantidad)
                Else
                    Dim prodCant As producto_cantidad = Cls.Orden_producto_stk.ProductoCantidad.Clone
                    prodCant.cantidad = cantidad
                    dataRow = New npProductoExistencia(prodCant)
                End If

                ' There is no separate check for 0 here: a 0 count just skips the loop, and the
                ' grid is still refreshed.
                If cantidad <> 1 Then
                    cantidadPromoDescModif = ClsProductoExistencia.SolicitarCantidades(dataRow, tipoNumerico, True, cantidad, String.Format("Indique a qué cantidad aplicar el {0}:", tipoPromo))
                Else
                    cantidadPromoDescModif = cantidad
                End If

                Dim lstOP As List(Of orden_producto_stk) = DirectCast(dgvLineas.CurrentRow.Cells(colLstOP.Index).Value, List(Of orden_producto_stk))
                While cantidadPromoDescModif > 0 AndAlso lstOP.Any
                    Dim orden As orden_producto_stk = lstOP.First, ordenNueva As orden_producto_stk
                    ' Splits the same way as the price flow, so the promotion lands on exactly the
                    ' requested units. The clone holding the surplus is not given the new
                    ' promotion.
                    If orden.cantidad > cantidadPromoDescModif Then
                        ordenNueva = orden.Clone
                        ordenNueva.EstadoFila = "N"c
                        ordenNueva.cantidad = orden.cantidad - cantidadPromoDescModif
                        orden.cantidad = cantidadPromoDescModif
                        Cls.Orden.lst_OrdenProducto_stk.Add(ordenNueva)
                    End If

                    With orden
                        .PromocionLinea = dlg.Tag
                        .promocion_linea_id = .PromocionLinea.id
                        ' Percentage promotions are taken from the unit price times the units this
                        ' line kept. For example, a price of 200 on 2 units at 15 gives 60.
                        If .PromocionLinea.tipo.ToUpper = "PORCENTAJE" Then
                            .bonificacion = (.precio_pactado * .cantidad * .PromocionLinea.descuento) / 100
                        Else
                            ' A fixed promotion is the per-unit amount times the units this entry
                            ' kept, so 10 on 3 units gives 30.
                            .bonificacion = .PromocionLinea.descuento * orden.cantidad
                        End If
                    End With
                    cantidadPromoDescModif -= orden.cantidad
                    lstOP.Remove(orden)
                End While
                ActualizarSource()
            End If
        ElseIf Cls.Orden_trabajo.trabajo_precio_id > 0 Then
            ' Work-line variant. No product, brand or customer is passed, and the defaults come
            ' from the work entry's customer-side fields bonificacion_cliente and
            ' PromocionLineaCliente.
            Dim dlg As Form = ClsPermisos.loadForm(New DlgPromocion("FACTURA CLIENTE",
                                                                    Cls.Orden_trabajo.bonificacion_cliente,
                                                                    Cls.Orden_trabajo.vSubTotalPrecio,
                                                                    Cls.Orden_trabajo.PromocionLineaCliente, descuento, Not descuento,
                                                                    Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, False),
                                                                    False)
            dlg.MdiParent = Nothing
            If dlg.ShowDialog = DialogResult.OK Then
                Dim tipoNumerico As String = GetTipoNumericoOTLinea(),
                    cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value,
                    dataRow As New npProductoExistencia With {.cantidad = cantidad},
                    cantidadPromoDescModif As Integer = 0

                ' Each work entry is one unit, so the count is an Integer, as in the other work
                ' flows.
                If cantidad <> 1 Then
                    cantidadPromoDescModif = ClsProductoExistencia.SolicitarCantidades(dataRow, tipoNumerico, True, cantidad, String.Format("Indique a qué cantidad aplicar el {0}:", tipoPromo))
                Else
                    cantidadPromoDescModif = cantidad
                End If

                Dim lstOT As List(Of orden_trabajo) = DirectCast(dgvLineas.CurrentRow.Cells(colLstOT.Index).Value, List(Of orden_trabajo))
                While cantidadPromoDescModif > 0 AndAlso lstOT.Any
                    Dim ordenTrabajo As orden_trabajo = lstOT.First,
                        cantidadPromoDescModifLstOT As Integer = 1

                    If cantidadPromoDescModifLstOT > cantidadPromoDescModif Then
                        Dim ordenNueva As orden_trabajo = ordenTrabajo.Clone
                        ordenNueva.EstadoFila = "N"c
                        cantidadPromoDescModifLstOT = cantidadPromoDescModif
                        Cls.Orden.lst_OrdenTrabajo.Add(ordenNueva)
                    End If

                    With ordenTrabajo
                        .PromocionLineaCliente = dlg.Tag
                        .promocion_linea_cliente_id = .PromocionLineaCliente.id
                        ' A percentage on a work entry is taken on a single unit price, so 200 at
                        ' 15 gives 30. The fixed case multiplies by the one unit the entry stands
                        ' for.
                        If .PromocionLineaCliente.tipo.ToUpper = "PORCENTAJE" Then
                            .bonificacion_cliente = (.precio_pactado * .PromocionLineaCliente.descuento) / 100
                        Else
                            .bonificacion_cliente = .PromocionLineaCliente.descuento * cantidadPromoDescModifLstOT
                        End If
                    End With
                    cantidadPromoDescModif -= cantidadPromoDescModifLstOT
                    lstOT.Remove(ordenTrabajo)
                End While
                ActualizarSource()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the promotion and bonus from some or all units of the line, testing the work entry
    ''' before the product entry.
    ''' </summary>
    Private Sub btnQuitarPromo_Click(sender As Object, e As EventArgs) Handles btnQuitarPromo.Click
        If dgvLineas.CurrentRow IsNot Nothing Then
            ' The prompt wording follows the sign of the stored bonus: zero or positive reads as
            ' descuento, negative as recargo. The bonus is read from the work entry when it has a
            ' work price, otherwise from the product entry.
            Dim tipoPromo As Object = IIf(IIf(Cls.Orden_trabajo.trabajo_precio_id > 0, Cls.Orden_trabajo.bonificacion_cliente, Cls.Orden_producto_stk.bonificacion) >= 0, "descuento", "recargo")

            If Cls.Orden_trabajo.trabajo_precio_id > 0 Then
                Dim tipoNumerico As String = GetTipoNumericoOTLinea(),
                    cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value,
                    dataRow As New npProductoExistencia With {.cantidad = cantidad},
                    cantidadPromoDescModif As Integer = 0

                ' Asks how many units to clear. Quantity 1 clears the single unit without asking.
                If cantidad <> 1 Then
                    cantidadPromoDescModif = ClsProductoExistencia.SolicitarCantidades(dataRow, tipoNumerico, True, cantidad, String.Format("Indique a qué cantidad quitar el {0}:", tipoPromo))
                Else
                    cantidadPromoDescModif = cantidad
                End If

                Dim lstOT As List(Of orden_trabajo) = DirectCast(dgvLineas.CurrentRow.Cells(colLstOT.Index).Value, List(Of orden_trabajo))
                While cantidadPromoDescModif > 0 AndAlso lstOT.Any
                    Dim ordenTrabajo As orden_trabajo = lstOT.First,
                        cantidadPromoDescModifLstOT As Integer = 1

                    If cantidadPromoDescModifLstOT > cantidadPromoDescModif Then
                        Dim ordenNueva As orden_trabajo = ordenTrabajo.Clone
                        ordenNueva.EstadoFila = "N"c
                        cantidadPromoDescModifLstOT = cantidadPromoDescModif
                        Cls.Orden.lst_OrdenTrabajo.Add(ordenNueva)
                    End If

                    With ordenTrabajo
                        ' Clears the id and the promotion object together, so the entry carries no
                        ' promotion and a zero bonus.
                        .bonificacion_cliente = 0
                        .promocion_linea_cliente_id = Nothing
                        .PromocionLineaCliente = Nothing
                    End With
                    cantidadPromoDescModif -= cantidadPromoDescModifLstOT
                    lstOT.Remove(ordenTrabajo)
                End While
                ActualizarSource()
            ElseIf Cls.Orden_producto_stk.producto_stk_id > 0 Or Cls.Orden_producto_stk.producto_id > 0 Then
                Dim tipoNumerico As String = GetTipoNumericoOTLinea(),
                    cantidad As Decimal = dgvLineas.CurrentRow.Cells(colCantidad.Index).Value,
                    dataRow As npProductoExistencia,
                    cantidadPromoDescModif As Decimal = 0

                ' Builds the stock data for the quantity prompt as in the other product flows.
                If Cls.Orden_producto_stk.vProducto.es_producto_stk Then
                    dataRow = New npProductoExistencia(Cls.Orden_producto_stk.Producto_stk, cantidad)
                Else
                    Dim prodCant As producto_cantidad = Cls.Orden_producto_stk.ProductoCantidad.Clone
                    prodCant.cantidad = cantidad
                    dataRow = New npProductoExistencia(prodCant)
                End If

                If cantidad <> 1 Then
                    cantidadPromoDescModif = ClsProductoExistencia.SolicitarCantidades(dataRow, tipoNumerico, True, cantidad, String.Format("Indique a qué cantidad quitar el {0}:", tipoPromo))
                Else
                    cantidadPromoDescModif = cantidad
                End If

                Dim lstOP As List(Of orden_producto_stk) = DirectCast(dgvLineas.CurrentRow.Cells(colLstOP.Index).Value, List(Of orden_producto_stk))
                ' Uses the same split rule as adding a promotion. The clone holding the surplus is
                ' not cleared.
                While cantidadPromoDescModif > 0 AndAlso lstOP.Any
                    Dim orden As orden_producto_stk = lstOP.First, ordenNueva As orden_producto_stk
                    If orden.cantidad > cantidadPromoDescModif Then
                        ordenNueva = orden.Clone
                        ordenNueva.EstadoFila = "N"c
                        ordenNueva.cantidad = orden.cantidad - cantidadPromoDescModif
                        orden.cantidad = cantidadPromoDescModif
                        Cls.Orden.lst_OrdenProducto_stk.Add(ordenNueva)
                    End If

                    With orden
                        .bonificacion = 0
                        .promocion_linea_id = Nothing
                        .PromocionLinea = Nothing
                    End With
                    ' Subtracts the units just cleared. After a split this reaches 0 and the loop
                    ' ends.
                    cantidadPromoDescModif -= orden.cantidad
                    lstOP.Remove(orden)
                End While
                ActualizarSource()
            End If
        End If
    End Sub

End Class
