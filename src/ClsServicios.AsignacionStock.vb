Imports MySql.Data.MySqlClient
Imports modEntities

Partial Public Class ClsServicios
    Inherits modEntities.ClsMain

    ''' <summary>
    ''' Lets the user pick stock for unassigned order lines and writes the choice into the lines.
    ''' When persistir is set, it saves the lines and the stock movements in one transaction. If
    ''' lstOP has items, those lines are used; otherwise only OrdenProd is used. It returns False on
    ''' cancel, rejection or failed save.
    ''' </summary>
    Public Function AsignarProductoStk(ByVal OrdenProd As orden_producto_stk, _
                                       ByVal persistir As Boolean, _
                                       Optional ByVal lstOP As List(Of modEntities.orden_producto_stk) = Nothing, _
                                       Optional ByVal Orden As modEntities.orden = Nothing, _
                                       Optional ByVal excluirProd As Boolean = True) As Boolean

        Dim rta As Boolean = False

        'ESTA BANDERA INDICA QUE NO SE DEBEN REPETIR DIALOGO PARA INGRESAR STOCK, CUANDO FUE ELEGIDO EN STOCK TOMADO
        Dim SoloUnaVez As Boolean = True

        If Not lstOP Is Nothing AndAlso lstOP.Any Then

            Dim lstOP2 As modEntities.orden = OrdenProd.Orden
            ' A line whose order has not been saved yet (id 0) uses the Orden argument instead,
            ' when one is given.
            If lstOP2.id = 0 AndAlso Not Orden Is Nothing Then lstOP2 = Orden

            'GUARDARÉ SOLO LOS PRODUCTOS DE LINEA SELECCIONADOS, LUEGO RECORRO CADA UNO PARA BUSCAR CUALES TIENEN PRODUCTO STOCK, Y FINALMENTE
            'EJECUTO EL FORMULARIO DLGPRODUCTOEXISTENCIAS PARA ELEGIR EL STOCK QUE SE DESEA ASIGNAR.
            For Each op In lstOP

                ' Only lines with a product but no warehouse and no unit are treated as still
                ' needing stock.
                If op.producto_id > 0 AndAlso op.deposito_id = 0 AndAlso op.producto_stk_id = 0 Then

                    'OBTENGO LA CANTIDAD FALTANTE QUE DESEO ASIGNAR
                    If SoloUnaVez Then
                        ' This is the total of the lines in lstOP of this product still without
                        ' stock. It caps what the dialog may select and is the base for the
                        ' remainder line.
                        Dim lstSinStock = lstOP.FindAll(Function(x) x.producto_id = op.producto_id AndAlso x.deposito_id = 0 AndAlso x.producto_stk_id = 0)
                        Dim cant As Decimal = lstSinStock.Sum(Function(x) x.cantidad)


                        Dim blackList As New List(Of modEntities.npProductoExistencia)

                        If excluirProd Then
                            blackList = modEntities.npProductoExistencia.GetBlackList(lstOP2)
                        End If

                        Dim ControlesInactivos As Boolean = False
                        Dim frmStk As New modStock.DlgProductoExistencias(blackList, True, op.Producto.cod_bar, True, Nothing, True, _
                                                            True, False, True, ControlesInactivos, cant,
                             lstOP2.Vehiculo, False, False, lstOP2.Equipo, lstOP2.Cliente.lista_precio_id, True, False, "", False)
                        ' Cancelling the dialog stops the whole loop. Lines already handled keep
                        ' their changes, and rta stays False.
                        If frmStk.ShowDialog = DialogResult.OK Then

                            'CON EL STOCK ELEGIDO, HAGO LAS VALIDACIONES DE ANTES DE PROSEGUIR
                            Dim lstPSaCargar As List(Of npProductoExistencia) = DirectCast(frmStk.Tag, List(Of npProductoExistencia)).FindAll(Function(x) x.producto_id = op.producto_id)
                            Dim cantPSaCargar As Decimal = lstPSaCargar.Sum(Function(x) x.cantidad)
                            Dim lstRestos As New List(Of orden_producto_stk)

                            ' Selecting more than the order needs is rejected before any line is
                            ' changed.
                            If cantPSaCargar > cant Then
                                MessageBox.Show(String.Format("La cantidad indicada ({0}) no coincide con la utilizada en la orden ({1}).", _
                                              cantPSaCargar, cant))

                                Return False

                            ElseIf cantPSaCargar < cant Then
                                ' A short selection turns off the dialog for every later line in
                                ' this call. The shortfall goes into the new line built below
                                ' instead.
                                SoloUnaVez = False
                            End If


                            'VALIDO QUE LA UNIDAD ELEGIDA NO YA ESTE ASIGNADA EN UNA LINEA DE LA ORDEN
                            Dim pes2 As npProductoExistencia = lstPSaCargar.Find(Function(x) x.producto_stk_id > 0 AndAlso x.ProductoStk.cod_bar = op.Producto_stk.cod_bar)
                            ' If a selected unit's barcode matches the one on this line, nothing
                            ' is changed and the call returns False.
                            If Not pes2 Is Nothing Then
                                'ASIGNACION
                                MessageBox.Show($"La unidad {pes2.ProductoStk.cod_bar} ya está vinculada a otra línea de esta orden. " &
                                                "Elija otra unidad o utilice la opción 'Corregir Stock Asignado' de la orden.",
                                                "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Return False
                            End If

                            'AHORA HAGO EL PROCEDIMIENTO DE CARGAR EN LINEA AQUELLOS PRODUCTOS ELEGIDOS
                            If lstPSaCargar.Count Then

                                For Each pes As modEntities.npProductoExistencia In lstPSaCargar

                                    'COMO EN UN MISMO STOCK PUEDE HABER MUCHOS PRODUCTOS, NECESITO FILTRAR AQUELLOS PARA SERIALIZADOS
                                    If pes.Producto.es_producto_stk Then
                                        'ACÁ TENGO QUE BUSCAR CON EL DETALLE (PROD_ID, DEPÓSITO, PROD_STK_ID)
                                        Dim opFound As orden_producto_stk = lstOP.Find(Function(x) x.producto_id = pes.producto_id AndAlso x.deposito_id = 0 AndAlso
                                                                                       x.producto_stk_id = 0)
                                        ' A selected unit with no unassigned line left for it is
                                        ' skipped without a message.
                                        If Not opFound Is Nothing Then
                                            'AGREGO EL PROD_SKt
                                            opFound.Producto_stk = pes.ProductoStk
                                            opFound.producto_stk_id = pes.producto_stk_id
                                            opFound.vDepositoTomado = pes.ProductoStk.vUltimoDeposito
                                        End If

                                    Else
                                        ' The lines of the product still without a warehouse receive
                                        ' this selection's quantity.
                                        Dim aglst As List(Of modEntities.orden_producto_stk) = lstOP.FindAll(Function(x) x.producto_id = pes.producto_id AndAlso x.deposito_id = 0)

                                        'ACÁ LO HAGO PARA QUE SE AGREGUEN LOS LOTES DE PRODUCTOS
                                        'PARA CADA UNO, VEO QUE RESTO TECNICAMENTE ENTRE LO CAPTURADO

                                        For Each ap As modEntities.orden_producto_stk In aglst

                                            'COMO ESTO ES ASIGNACION DE STOCK, siempre las cantidades faltantes son iguales a la orden, si
                                            'la cantidad de stock elegida es menor, es drir el usuario está sacando más de prdocutos

                                            If cantPSaCargar < cant Then

                                                'ANTES DE SUMARLO EN LINEA, CREO UNA COPIA DE DICHO PRODUCTO PARA INGRESARLO MANUAL LUEGO

                                                Dim ProductoCantidad As New modEntities.producto_cantidad
                                                Dim opNew As New orden_producto_stk

                                                'ASIGNO EL STOCK
                                                ProductoCantidad.cantidad = pes.cantidad
                                                ProductoCantidad.deposito_id = pes.deposito_id
                                                ProductoCantidad.producto_id = ap.producto_id
                                                ' v_orden_linea_id ties the quantity record to its
                                                ' order line. The stock movements and the later
                                                ' release use it to know which line the stock
                                                ' belongs to.
                                                ProductoCantidad.v_orden_linea_id = ap.id
                                                ap.ProductoCantidad = ProductoCantidad

                                                'CARGO EN EL STOCK EL PRODUCTO TOMADO
                                                ap.producto_id = pes.producto_id
                                                ap.deposito_id = pes.deposito_id
                                                ap.vDepositoTomado = pes.Deposito
                                                ap.cantidad = pes.cantidad


                                                'FALTA AGREGAR UNA LINEA NUEVA DONDE VALGA LA DIFERENCIA ENTRE LO TOMADO Y LO USADO, REFERENCIANDO COMO CLONE AL AP
                                                opNew = ap.Clone
                                                ' An id of 0 together with EstadoFila "N" marks the
                                                ' clone as a row to insert, not to update.
                                                opNew.id = 0
                                                opNew.EstadoFila = "N"c
                                                opNew.deposito_id = 0
                                                ' The remainder is the selection total subtracted
                                                ' from cant. For example, 10 ordered and 6 selected
                                                ' gives a new line of 4. With deposito_id 0 that
                                                ' line still passes the unassigned guard, so stock
                                                ' can be assigned to it later.
                                                opNew.cantidad = cant - cantPSaCargar

                                                ' When saving, the line is inserted in the save's
                                                ' transaction, after the confirmation.
                                                lstRestos.Add(opNew)
                                                Me.Orden.lst_OrdenProducto_stk.Add(opNew)


                                            Else
                                                Dim ProductoCantidad As New modEntities.producto_cantidad
                                                'ASIGNO EL STOCK
                                                ProductoCantidad.cantidad = pes.cantidad
                                                ProductoCantidad.deposito_id = pes.deposito_id
                                                ProductoCantidad.producto_id = ap.producto_id
                                                ProductoCantidad.v_orden_linea_id = ap.id
                                                ap.ProductoCantidad = ProductoCantidad
                                                'CARGO EN EL STOCK EL PRODUCTO TOMADO
                                                ap.producto_id = pes.producto_id
                                                ap.deposito_id = pes.deposito_id
                                                ap.vDepositoTomado = pes.Deposito
                                                ap.cantidad = pes.cantidad

                                            End If

                                        Next

                                    End If

                                Next

                                ' True means the lines were assigned in memory. It becomes False
                                ' only if saving fails.
                                rta = True

                                If persistir Then


                                    'ACA SE ARMA LA LISTA PARA GENAR LOS MOVIMIENTOS DE STOCK (ES EL STOK CANTIDADES A ELMINAR, QUE EN CASO DE HABER UN CICLO PREVIO DE IMPORTAR, EL OP DE AGRUPADOR NO TIENE UNA FILA)
                                    Dim lstR As New List(Of modEntities.producto_cantidad)

                                    ' The default button is No, so pressing Enter does not save.
                                    ' Answering No leaves rta True with the lines changed only in
                                    ' memory.
                                    If MessageBox.Show("¿Está seguro de que desea guardar los datos?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                                        ' Every movement generated in this save refers to the
                                        ' order's last line.
                                        OrdenLinea = Me.Orden.vUltimaLinea

                                        Dim rtaG As Boolean = False
                                        IniciarTrn()
                                        Try
                                            lstRestos.ForEach(Sub(r) r.Insert(getConn, gettrn))
                                            'SOLO AGREGO PRODUCTOS DE STOK QUE FALTEN EN DICHO STOCK Y SI NO ESTAN, SI DESAPARECEON, LOS MARCO COMO ACTUALIZAR Y GUARDO EL CAMBIO
                                            For Each pe In lstPSaCargar
                                                Dim ProductoAdd As modEntities.orden_producto_stk = New modEntities.orden_producto_stk
                                                'CREO LA LINEA Y GUARDOP
                                                If pe.producto_stk_id > 0 AndAlso pe.ProductoStk.es_producto_stk Then
                                                    ProductoAdd = lstOP.Find(Function(x) x.producto_stk_id = pe.producto_stk_id)
                                                ElseIf pe.producto_id > 0 AndAlso Not pe.Producto.es_producto_stk Then
                                                    ProductoAdd = lstOP.Find(Function(x) x.producto_id = pe.producto_id AndAlso x.deposito_id = pe.deposito_id)
                                                End If
                                                If ProductoAdd.Producto_stk.Producto.es_producto_stk Then
                                                    ' If the unit is not in stock in the warehouse it
                                                    ' was taken from, and it is not already in the
                                                    ' order's warehouse, another unit of the same
                                                    ' product in that warehouse takes its place.
                                                    If ProductoAdd.vDepositoTomado.id > 0 AndAlso Not ProductoAdd.Producto_stk.isStock(ProductoAdd.vDepositoTomado) _
                                                    AndAlso Not ProductoStkYaEstaEnDepositoOrden(ProductoAdd.Producto_stk) Then
                                                        Dim prod_id As Integer = ProductoAdd.Producto_stk.producto_id
                                                        Dim dep_id As Integer = ProductoAdd.vDepositoTomado.id
                                                        Dim prodstk_id As modEntities.producto_stk = modEntities.producto_stk.BuscarProductoEnStockDeposito(prod_id, dep_id, _
                                                                                                                      lstOP2.lst_OrdenProducto_stk.Select(Function(x) x.producto_stk_id).ToList)
                                                        If Not prodstk_id Is Nothing AndAlso prodstk_id.id > 0 Then
                                                            ProductoAdd.Producto_stk = prodstk_id
                                                            ProductoAdd.producto_stk_id = prodstk_id.id
                                                        Else
                                                            ' Throwing here rolls back every update and movement
                                                            ' made so far in this transaction, not only this
                                                            ' line's.
                                                            Throw New Exception("No se encontro stock del producto " & ProductoAdd.Producto_stk.vCodDesc & " en el depósito " & ProductoAdd.vDepositoTomado.nombre & ".")
                                                        End If
                                                    End If
                                                    ProductoAdd.Update(getConn, gettrn)
                                                Else
                                                    Dim opc As List(Of orden_producto_stk) = lstSinStock.FindAll(Function(x) x.producto_id = pe.producto_id AndAlso x.deposito_id = pe.deposito_id)
                                                    'aca hago el arme de la lista
                                                    For Each da As orden_producto_stk In opc

                                                        'ACÁ AGREGO PRODUCTO CANT EN DEPOSITO PARA PODER GENERAR LOS MOVIMIENTOS AL FINAL
                                                        Dim pc3 As New modEntities.producto_cantidad
                                                        pc3.producto_id = da.producto_id
                                                        pc3.cantidad = da.cantidad
                                                        pc3.deposito_id = da.deposito_id
                                                        pc3.v_orden_linea_id = da.id
                                                        lstR.Add(pc3)

                                                        'ACÁ DESCARGA STOCK DEL PDO EN CANTIDAD
                                                        da.Update(getConn, gettrn)

                                                    Next

                                                End If
                                                If ProductoAdd.Producto_stk.Producto.es_producto_stk Then
                                                    ' The True flag makes this an assignment movement.
                                                    ' DesasignarProductosStk calls the same method with
                                                    ' False to return the unit.
                                                    Me.GenerarMovimientosOrden(ProductoAdd.Producto_stk, OrdenLinea, True, "", "")
                                                End If
                                                ' Clearing EstadoFila marks the row as saved.
                                                ProductoAdd.EstadoFila = Nothing
                                            Next

                                            ' Quantity movements are collected in lstR across all
                                            ' selections and generated in a single call after the
                                            ' loop, inside the same transaction.
                                            If lstR.Any Then Me.GenerarMovimientosCantidadOrden(lstR, OrdenLinea, True, "", "")

                                            'FINALMENTE SOLO RESTA GUARDAR LO MODIFICADO LUEGO DEL FROMULARIO STOCK
                                            gettrn.Commit()
                                            rtaG = True

                                        Catch ex As Exception
                                            ' Rollback undoes the line updates and movements made
                                            ' in this transaction, but the in-memory line objects
                                            ' keep their assigned values.
                                            gettrn.Rollback()
                                            MessageBox.Show("No se han podido guardar los datos." + vbNewLine + ex.Message, _
                                                            "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            rta = False
                                        End Try

                                        If rtaG Then
                                            MessageBox.Show(My.Resources.EXITO_GUARDAR, "Éxito")
                                        End If
                                    End If

                                Else
                                    'RTA TRUE ES CUANDO NO PERSISTIO PERO SI FUERON ASIGNADOS LOS VALORES DE STOCK
                                End If

                            Else
                                MessageBox.Show("Debe seleccionar el stock del producto sobre el cual indico: ASIGNAR STOCK", _
                                                "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If

                        Else
                            Exit For
                        End If

                    End If

                End If

            Next

        Else

            If OrdenProd.producto_id > 0 And _
               OrdenProd.deposito_id = 0 And _
               OrdenProd.producto_stk_id = 0 Then

                ' This branch reads Orden without a null check, so Orden must be passed when lstOP
                ' is empty. OrdenProd.deposito_id is 0 here, so this sums the order's unassigned
                ' lines for this product.
                Dim cant As Decimal = Orden.lst_OrdenProducto_stk.FindAll(Function(x) x.producto_id = OrdenProd.producto_id AndAlso x.deposito_id = OrdenProd.deposito_id).Sum(Function(x) x.cantidad)

                ' Unlike the list path, this path always applies the blacklist and ignores
                ' excluirProd.
                Dim blackList As List(Of modEntities.npProductoExistencia) = modEntities.npProductoExistencia.GetBlackList(OrdenProd.Orden)


                Dim ControlesInactivos As Boolean = False
                Dim frmStk As New modStock.DlgProductoExistencias(blackList, True, OrdenProd.Producto.cod_bar, True, Nothing, True, _
                                                    True, False, True, ControlesInactivos, cant,
                     OrdenProd.Orden.Vehiculo, False, False, OrdenProd.Orden.Equipo, OrdenProd.Orden.Cliente.lista_precio_id, True, False, "", False)

                If frmStk.ShowDialog = DialogResult.OK Then

                    'CON EL STOCK ELEGIDO, HAGO LAS VALIDACIONES DE ANTES DE PROSEGUIR
                    Dim lstPSaCargar As List(Of npProductoExistencia) = DirectCast(frmStk.Tag, List(Of npProductoExistencia)).FindAll(Function(x) x.producto_id = OrdenProd.producto_id AndAlso
                                                                                                                                     x.deposito_id = OrdenProd.deposito_id)
                    Dim cantPSaCargar As Decimal = lstPSaCargar.Sum(Function(x) x.cantidad)

                    ' This path never splits a line, so the selection must match the order
                    ' quantity exactly. Both more and less are rejected.
                    If cantPSaCargar <> cant Then
                        MessageBox.Show(String.Format("La cantidad indicada ({0}) no coincide con la utilizada en la orden ({1}).",
                                                      cantPSaCargar, cant))
                        rta = False
                    Else
                        'AHORA HAGO EL PROCEDIMIENTO DE CARGAR EN LINEA AQUELLOS PRODUCTOS ELEGIDOS
                        If lstPSaCargar.Count Then

                            For Each ap As npProductoExistencia In lstPSaCargar

                                'DEBO BUSCAR PRODUCTOS SERIALIZADOS Y LOS SERIALIZADOS ME SIRVEN COMO REFERENCIA

                                If ap.Producto.es_producto_stk Then
                                    Dim opFound As orden_producto_stk = Orden.lst_OrdenProducto_stk.Find(Function(x) x.producto_id = ap.producto_id AndAlso x.deposito_id = ap.deposito_id AndAlso
                                                                                                x.producto_stk_id = ap.producto_stk_id)
                                    If Not opFound Is Nothing Then
                                        'AGREGO EL PROD_SKt
                                        opFound.Producto_stk = ap.ProductoStk
                                        opFound.producto_stk_id = ap.producto_stk_id
                                        opFound.vDepositoTomado = ap.ProductoStk.vUltimoDeposito
                                    End If

                                Else
                                    Dim aglst As List(Of modEntities.orden_producto_stk) = Orden.lst_OrdenProducto_stk.FindAll(Function(x) x.producto_id = ap.producto_id AndAlso x.deposito_id = ap.deposito_id)

                                    'ACÁ LO HAGO PARA QUE SE AGREGUEN LOS LOTES DE PRODUCTOS
                                    'PARA CADA UNO, VEO QUE RESTO TECNICAMENTE ENTRE LO CAPTURADO

                                    For Each pa As modEntities.orden_producto_stk In aglst

                                        'COMO ESTO ES ASIGNACION DE STOCK, siempre las cantidades faltantes son iguales a la orden
                                        Dim ProductoCantidad As New modEntities.producto_cantidad

                                        'ASIGNO EL STOCK
                                        ProductoCantidad.cantidad = pa.cantidad
                                        ' The warehouse comes from the selection, but the quantity
                                        ' stays the line's own quantity.
                                        ProductoCantidad.deposito_id = ap.deposito_id
                                        ProductoCantidad.producto_id = pa.producto_id
                                        ProductoCantidad.v_orden_linea_id = pa.id
                                        pa.ProductoCantidad = ProductoCantidad

                                        'CARGO EN EL STOCK EL PRODUCTO TOMADO
                                        pa.producto_id = ap.producto_id
                                        pa.deposito_id = ap.deposito_id
                                        pa.vDepositoTomado = ap.Deposito
                                        pa.cantidad = pa.cantidad
                                    Next

                                End If

                            Next

                            rta = True

                            If persistir Then


                                'ACA SE ARMA LA LISTA PARA GENAR LOS MOVIMIENTOS DE STOCK (ES EL STOK CANTIDADES A ELMINAR, QUE EN CASO DE HABER UN CICLO PREVIO DE IMPORTAR, EL OP DE AGRUPADOR NO TIENE UNA FILA)
                                Dim lstR As New List(Of modEntities.producto_cantidad)

                                If MessageBox.Show("¿Está seguro de que desea guardar los datos?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                                    OrdenLinea = Me.Orden.vUltimaLinea

                                    Dim rtaG As Boolean = False
                                    IniciarTrn()
                                    Try
                                        'SOLO AGREGO PRODUCTOS DE STOK QUE FALTEN EN DICHO STOCK Y SI NO ESTAN, SI DESAPARECEON, LOS MARCO COMO ACTUALIZAR Y GUARDO EL CAMBIO
                                        For Each op In lstPSaCargar
                                            Dim ProductoAdd As modEntities.orden_producto_stk = New modEntities.orden_producto_stk
                                            'CREO LA LINEA Y GUARDOP
                                            If op.producto_stk_id > 0 AndAlso op.ProductoStk.es_producto_stk Then
                                                ProductoAdd = Orden.lst_OrdenProducto_stk.Find(Function(x) x.producto_stk_id = op.producto_stk_id)
                                            ElseIf op.producto_id > 0 AndAlso Not op.Producto.es_producto_stk Then
                                                ProductoAdd = Orden.lst_OrdenProducto_stk.Find(Function(x) x.producto_id = op.producto_id AndAlso x.deposito_id = op.deposito_id)
                                            End If
                                            If ProductoAdd.Producto_stk.Producto.es_producto_stk Then
                                                ' Unlike the list path, this check does not consult
                                                ' ProductoStkYaEstaEnDepositoOrden.
                                                If ProductoAdd.vDepositoTomado.id > 0 AndAlso Not ProductoAdd.Producto_stk.isStock(ProductoAdd.vDepositoTomado) Then
                                                    Dim prod_id As Integer = ProductoAdd.Producto_stk.producto_id
                                                    Dim dep_id As Integer = ProductoAdd.vDepositoTomado.id
                                                    Dim prodstk_id As modEntities.producto_stk = modEntities.producto_stk.BuscarProductoEnStockDeposito(prod_id, dep_id, _
                                                                                                                      Orden.lst_OrdenProducto_stk.Select(Function(x) x.producto_stk_id).ToList)
                                                    If Not prodstk_id Is Nothing AndAlso prodstk_id.id > 0 Then
                                                        ProductoAdd.Producto_stk = prodstk_id
                                                        ProductoAdd.producto_stk_id = prodstk_id.id
                                                    Else
                                                        Throw New Exception("No se encontro stock del producto " & ProductoAdd.Producto_stk.vCodDesc & " en el depósito " & ProductoAdd.vDepositoTomado.nombre & ".")
                                                    End If
                                                End If
                                                ProductoAdd.Update(getConn, gettrn)
                                            Else
                                                Dim opc As List(Of orden_producto_stk) = Orden.lst_OrdenProducto_stk.FindAll(Function(x) x.producto_id = op.producto_id AndAlso x.deposito_id = op.deposito_id)
                                                'aca hago el arme de la lista
                                                For Each da As orden_producto_stk In opc

                                                    'ACÁ AGREGO PRODUCTO CANT EN DEPOSITO PARA PODER GENERAR LOS MOVIMIENTOS AL FINAL
                                                    Dim pc3 As New modEntities.producto_cantidad
                                                    pc3.producto_id = da.producto_id
                                                    pc3.cantidad = da.cantidad
                                                    pc3.deposito_id = da.deposito_id
                                                    pc3.v_orden_linea_id = da.id
                                                    lstR.Add(pc3)

                                                    'ACÁ DESCARGA STOCK DEL PDO EN CANTIDAD
                                                    da.Update(getConn, gettrn)

                                                Next

                                            End If
                                            If ProductoAdd.Producto_stk.Producto.es_producto_stk Then
                                                Me.GenerarMovimientosOrden(ProductoAdd.Producto_stk, OrdenLinea, True, "", "")
                                            End If
                                            ProductoAdd.EstadoFila = Nothing
                                        Next

                                        If lstR.Any Then Me.GenerarMovimientosCantidadOrden(lstR, OrdenLinea, True, "", "")

                                        'FINALMENTE SOLO RESTA GUARDAR LO MODIFICADO LUEGO DEL FROMULARIO STOCK
                                        gettrn.Commit()
                                        rtaG = True

                                    Catch ex As Exception
                                        gettrn.Rollback()
                                        MessageBox.Show("No se han podido guardar los datos." + vbNewLine + ex.Message,
                                                        "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                        rta = False
                                    End Try

                                    If rtaG Then
                                        MessageBox.Show(My.Resources.EXITO_GUARDAR, "Éxito")
                                    End If
                                End If

                            Else
                                'RTA TRUE ES CUANDO NO PERSISTIO PERO SI FUERON ASIGNADOS LOS VALORES DE STOCK
                            End If

                        Else
                            MessageBox.Show("Debe seleccionar el stock del producto sobre el cual indico: ASIGNAR STOCK",
                                                "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

                    End If

                End If

            End If
        End If

        Return rta

    End Function

    ''' <summary>
    ''' Releases stock from order lines. Serialized units have their unit cleared, and quantity
    ''' lines have their warehouse cleared. In both cases a return movement is generated. It returns
    ''' False when authorization is refused or the save fails.
    ''' </summary>
    Public Function DesasignarProductosStk(ByVal lstOP As List(Of modEntities.orden_producto_stk),
                                           ByVal persistir As Boolean,
                                           Optional ByVal pedirAutorizacion As Boolean = True,
                                           Optional ByVal trn As MySqlTransaction = Nothing,
                                           Optional ByVal NombreMovEgreso As String = "", Optional ByVal NombreMovIngreso As String = "") As Boolean

        ' The permission check is skipped only when pedirAutorizacion is False. A refusal falls
        ' through to Return False.
        If Not pedirAutorizacion OrElse modPermisos.ClsPermisos.EstaAutorizadoPara(modEntities.ClsVariablesSesion.Instancia.Usuario, "QUITAR STOCK ORDEN", True, "", "Creado dinamicamente, agregar descripcion") Then

            If persistir Then
                OrdenLinea = Orden.vUltimaLinea

                ' A caller that passes trn owns commit and rollback. In that case this method
                ' neither starts, commits nor rolls back a transaction, and it writes through
                ' getConn/gettrn.
                If trn Is Nothing Then Me.IniciarTrn()

                Try
                    For Each op In lstOP
                        If op.producto_stk_id > 0 Then
                            'SOLO tengo que generar movimientos e ingresar elñ PSTK a null
                            GenerarMovimientosOrden(op.Producto_stk, OrdenLinea, False, NombreMovEgreso, NombreMovIngreso)

                            ' This returns the line to the unassigned state that
                            ' AsignarProductoStk looks for: producto_id > 0, deposito_id 0 and
                            ' producto_stk_id 0.
                            op.producto_stk_id = 0
                            ' producto_id has to be read from the unit before Producto_stk is
                            ' cleared on the next line, or the line would be left with no product.
                            If op.producto_id = 0 Then op.producto_id = op.Producto_stk.producto_id
                            op.Producto_stk = Nothing
                            op.Update(getConn, gettrn)
                        ElseIf op.deposito_id > 0 Then

                            Dim lstR As New List(Of modEntities.producto_cantidad)
                            'ACÁ DEVUELVO STOCK AL DEPOSITO INGRESANDO CANTIDAD
                            op.ProductoCantidad.v_orden_linea_id = op.id
                            lstR.Add(op.ProductoCantidad)

                            GenerarMovimientosCantidadOrden(lstR, Me.OrdenLinea, False, NombreMovEgreso, NombreMovIngreso)
                            'ACÁ DESCARGA STOCK DEL PDO EN CANTIDAD
                            op.deposito_id = 0
                            op.ProductoCantidad = Nothing
                            op.Update(getConn, gettrn)

                        End If
                    Next

                    ' The commit happens only when this method started the transaction.
                    If trn Is Nothing Then gettrn.Commit()

                    Return True

                Catch ex As Exception

                    If trn Is Nothing Then gettrn.Rollback()
                    ' The error is shown here and not rethrown, so the caller only sees False.
                    MessageBox.Show(My.Resources.ERROR_GUARDAR + vbNewLine + ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End Try

            Else

                For Each op In lstOP
                    If op.producto_stk_id > 0 Then
                        op.producto_stk_id = 0
                        op.Producto_stk = Nothing
                    ElseIf op.deposito_id > 0 Then
                        op.deposito_id = 0
                        op.ProductoCantidad = Nothing
                    End If
                Next
                Return True

            End If

        End If

        Return False
    End Function

End Class
