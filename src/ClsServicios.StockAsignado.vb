Imports modEntities
Imports modEntities.ClsEnumerados
Imports modEntities.ClsVariablesSesion
Imports MySql.Data.MySqlClient
Imports modEntities.ClsArchivoModule
Imports modEntities.ClsModule

Partial Public Class ClsServicios
    Inherits modEntities.ClsMain

    ''' <summary>
    ''' Funcion que vuelve al estado anterior la orden a pasar
    ''' </summary>
    ''' <param name="estadoOrden">Este parametro es opcional. Si no nos pasan alguno, en base a la última linea se 
    ''' determina el estado anterior. Hay casos en que las últimas dos lineas creadas son CONCLUIDO y COMPLETADO, 
    ''' por eso tenemos que pasar el estado COMPLETADO para que pueda volver al estado anterior del COMPLETADO.
    ''' </param>
    Public Sub VolverEstadoAnterior(Optional ByVal estadoOrden As String = "")
        ' Reloaded so the invoice, branch and annulment checks use current data.
        Orden.Refresh()

        ' Only the latest invoice by process time matters. If it is an annulled sale or not a
        ' VENTA, the order can go back.
        If Orden.v_Estado = "ENTREGADA" AndAlso Orden.lst_FacturaLinea.Count > 0 Then
            Dim ultimaFactura As modEntities.factura = Orden.lst_FacturaLinea.OrderByDescending(Function(fl) fl.Factura.Proceso.fechahora).First.Factura
            If ultimaFactura.tipo_factura = "VENTA" And ultimaFactura.anulado = 0 Then
                Throw New Exception("No se puede volver atrás el estado porque la orden ya fue facturada. Intente primero hacer una Nota de Crédito o Anular la factura.")
            End If
        End If

        ' Orders can only be changed from their own branch.
        If Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
            Throw New Exception("No se puede modificar una orden de otra sucursal.")
        End If
        If Orden.anulado Then
            Throw New Exception("No se puede modificar una orden anulada.")
        End If

        Dim estadoOrdenLinea As String
        Dim lineaACopiar As modEntities.orden_linea
        Dim ultimaLinea As orden_linea = Orden.vUltimaLinea

        ' With no state given, the previous one is derived from the order's current state.
        If estadoOrden = "" Then
            estadoOrdenLinea = getEstadoVehiculoAnterior(Orden.v_Estado)
        Else
            estadoOrdenLinea = estadoOrden
        End If

        ' Newest line with that state first, so the most recent occurrence is copied.
        lineaACopiar = Orden.lst_OrdenLinea.OrderByDescending(Function(x) x.fechahora).ToList.Find(Function(x) x.estado = estadoOrdenLinea)
        If IsNothing(lineaACopiar) Then
            'Si entra acá significa que el estado anterior es el de una etapa posterior.
            'Por ejemplo, el estado anterior de SIN TRABAJOS es en RECEPCION
            lineaACopiar = Orden.lst_OrdenLinea.OrderByDescending(Function(x) x.fechahora).ToList.Find(Function(x) x.estado = ClsEnumerados.getEstadoVehiculoSiguiente(estadoOrdenLinea))
        End If
        If lineaACopiar IsNot Nothing AndAlso lineaACopiar.id > 0 Then
            estadoOrdenLinea = lineaACopiar.estado

            ' The new line is a copy of an earlier one. id 0 makes Insert create a row, and the
            ' history lines stay untouched.
            Me.OrdenLinea = lineaACopiar.Clone
            With Me.OrdenLinea
                .id = 0
                .fechahora = FechaHora
                .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                ' Uses the current connection and transaction, so the new line and its log go
                ' together.
                .Insert(getConn, gettrn)

                ' ultimaLinea was read before the insert, so the log shows the state being undone.
                Dim log As New modEntities.log("DESHACER ESTADO COMPOSTURA", "orden_linea", "Volver Orden Nro " + Orden.nro_orden + " del estado " + ultimaLinea.estado + " a " + .estado + ".")
                log.setAdicional("id", .id)
                log.Insert(getConn, gettrn)

                If ultimaLinea.estado = "ENTREGADA" Then
                    Dim cantFacturaLineaUltima As Integer = Orden.lst_FacturaLinea.Count
                End If
            End With
            Orden.lst_OrdenLinea = Nothing ' para que vuelva a tomar la última cuando haya que mandarle mail.
        Else
            Throw New Exception("No se encontró el estado anterior.")
        End If

        Dim c1 As Integer = Orden.lst_OrdenLinea.Count
    End Sub

    Public Sub BuscarTrabajosMaterialesAFacturar()
        'en el caso de existir ordenes extraordinarias no facturadas partimos la
        'facturacion en ordenes ordinarias y extraordinarias
        lst_OrdenTrabajo = Nothing
        lst_OrdenMaterial = Nothing
        Dim EstaRecibida As Boolean = False
        For Each linea In (From lin As orden_linea In Orden.lst_OrdenLinea Where lin.proveedor_id = Proveedor.id And lin.estado = "RECIBIDA").ToList
            If linea.lst_orden_extraordinaria.Count > 0 Then
                ' Set as soon as any received line has extras, even when they are all billed
                ' already. The general pass below is then skipped, so the lists may end up empty.
                EstaRecibida = True
                ' Only extras whose job and material both have no invoice line are taken.
                For Each extra In linea.lst_orden_extraordinaria.FindAll(Function(x) x.Orden_trabajo.FacturaLineaOrden.id = 0 And x.Orden_material.FacturaLineaOrden.id = 0)
                    'NO VEO ONDA SI QUIEREN REEMPLAZAR QUE NO LAS ENVIE PARA SER COMPLETADAS... Si no se envían para completar, no se apagan los colores de adicionales/complemento.
                    If extra.orden_trabajo_id > 0 AndAlso Not extra.Orden_trabajo.Trabajo_precio.marca.ToUpper.Contains("REEMPLAZARSE") AndAlso extra.Orden_trabajo.vCosto <> 0 Then
                        lst_OrdenTrabajo.Add(extra.Orden_trabajo)
                    End If


                    If extra.orden_material_id > 0 AndAlso extra.Orden_material.v_costo <> 0 Then
                        lst_OrdenMaterial.Add(extra.Orden_material)
                    End If
                Next
            End If
        Next


        If Not EstaRecibida Then
            For Each ot In Orden.lst_OrdenTrabajo.FindAll(Function(x) x.FacturaLineaOrden.id = 0 AndAlso Not x.Trabajo_precio.marca.ToUpper.Contains("REEMPLAZARSE") AndAlso x.vCosto <> 0)
                lst_OrdenTrabajo.Add(ot)
            Next

            ' Only materials belonging to TALLER are billed, with the same unbilled and non-zero
            ' cost filters as the jobs.
            For Each om In (From m As modEntities.orden_material In Orden.lst_OrdenMaterial Where m.pertenece = "TALLER" And m.FacturaLineaOrden.id = 0 And m.v_costo <> 0).ToList
                lst_OrdenMaterial.Add(om)
            Next
        End If

    End Sub

    Public Function ControlarStock()
        'Si este producto_stk no está en stock de la sucursal, lo saco
        For Each op In Orden.lst_OrdenProducto_stk
            If op.producto_stk_id > 0 Then
                ' With an order depot configured, the unit must have last entered that depot.
                ' Otherwise it is checked against its own last depot.
                If If(DepositoOrden.id > 0, ProductoStkEstaEnDepositoOrden(op.Producto_stk), op.Producto_stk.isStock(op.Producto_stk.vUltimoDeposito)) Then
                    ' Stops at the first unit still in stock. Lines before it may already have
                    ' been changed in memory. Nothing is saved in this function.
                    Return False
                Else
                    ' Keeps the product on the line so it still identifies what was used after
                    ' losing the unit.
                    If op.producto_id = 0 Then op.producto_id = op.Producto_stk.producto_id
                    op.producto_stk_id = 0  ' Lo desvinculo del producto_stk porque la última unidad que tenía vinculada fue vendida a un cliente particular
                End If
            ElseIf op.producto_id > 0 AndAlso Not op.Producto.es_producto_stk AndAlso op.deposito_id > 0 Then
                Dim lst_producto_id As List(Of Integer) = {op.producto_id}.ToList
                ' Products without units stay in the order depot if any quantity record for that
                ' depot is found. Otherwise the depot is removed from the line.
                If producto_cantidad.FillListByProductoIds(lst_producto_id, getConn, op.cantidad).ToList.Where(Function(pc) pc.Deposito.id = DepositoOrden.id).Any Then
                    Return False
                Else
                    op.deposito_id = 0
                End If
            End If
        Next


        Return True
    End Function

    ''' <summary>
    ''' Indica que el producto stk se encuentra en el depósito de la Orden
    ''' </summary>
    Protected Function ProductoStkEstaEnDepositoOrden(ps As producto_stk) As Boolean
        If DepositoOrden.id <> 0 AndAlso ps IsNot Nothing AndAlso ps.id <> 0 Then
            Dim mov_ = ps.vUltimoMovimiento
            ' Any later movement out of the depot makes this False, even if the unit entered it
            ' before.
            Return (mov_.id > 0 AndAlso mov_.deposito_id = DepositoOrden.id AndAlso mov_.Movimiento_estado.efecto = "INGRESO")
        End If
        Return False
    End Function

    ''' <summary>
    ''' Detecta stock asignado al taller y no disponible en él (vendido o ubicado en otro depósito).
    ''' No modifica ningún dato.
    ''' </summary>
    Public Function DiagnosticarStockAsignado() As List(Of CorreccionStockOT)
        Dim lst As New List(Of CorreccionStockOT)

        If DepositoOrden.id = 0 Then
            Throw New Exception("No está configurado el depósito de ingreso de órdenes para esta sucursal. Consulte con el administrador del sistema.")
        End If
        If Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
            Throw New Exception("No se puede corregir el stock de una orden de otra sucursal.")
        End If
        ' Any non-annulled invoice on the order blocks the diagnosis.
        If Orden.lst_FacturaLinea.Exists(Function(x) x.Factura.anulado = 0) Then
            Throw New Exception("La orden tiene facturas asociadas. No se puede corregir el stock asignado.")
        End If

        Dim ordenLineaIds As List(Of Integer) = Orden.lst_OrdenLinea.Select(Function(x) x.id).ToList
        Dim depositosVenta As List(Of modEntities.deposito) = ClsEnumerados.Instancia.lst_Deposito.FindAll(Function(x) x.Sector.sucursal_id = Orden.sucursal_id AndAlso x.Sector.tipo = "VENTA")

        ' One group per unit, skipping rows whose EstadoFila is D, so each line gets at most one
        ' correction.
        Dim prodStkIds = Orden.lst_OrdenProducto_stk.Where(Function(x) x.producto_stk_id > 0 AndAlso x.EstadoFila <> "D").GroupBy(Function(x) x.producto_stk_id).ToList

        For Each lineasUnidad In prodStkIds
            Dim ps As New modEntities.producto_stk
            ' Loaded by id so the last movement is read from the database.
            ps.FillByproducto_stk(lineasUnidad.Key, getConn)
            Dim ultimoMovimiento As movimiento = ps.vUltimoMovimiento

            Dim tieneStock As Boolean = (ultimoMovimiento.id > 0 AndAlso ultimoMovimiento.Movimiento_estado.efecto = "INGRESO")

            Dim stkEnDeposito = (tieneStock AndAlso
                            ultimoMovimiento.deposito_id = DepositoOrden.id _
                        AndAlso (ultimoMovimiento.orden_linea_id = 0 OrElse ordenLineaIds.Contains(ultimoMovimiento.orden_linea_id)))

            Dim lstOPS = (From x In lineasUnidad Where Not x.vAnulado Order By x.id).ToList
            Dim lstOPSAnuladas = (From x In lineasUnidad Where x.vAnulado).ToList

            If stkEnDeposito Then

                If lstOPS.Any Then
                    'una línea activa tiene asignada la unidad. Si hay más de una, desvincula las demás
                    For Each op In lstOPS.Skip(1)
                        lst.Add(New CorreccionStockOT With {.Accion = CorreccionStockOT.TipoAccion.Desvincular,
                                                            .OrdenProducto = op,
                                                            .ProductoStk = ps,
                                                            .Situacion = "la unidad está asignada también a otra línea de la orden"})
                    Next
                    'las ops anuladas asociadas a la misma unidad no corresponden. Desvincular.
                    For Each op In lstOPSAnuladas
                        lst.Add(New CorreccionStockOT With {.Accion = CorreccionStockOT.TipoAccion.Desvincular,
                                                            .OrdenProducto = op,
                                                            .ProductoStk = ps,
                                                            .Situacion = "línea anulada; la unidad está asignada a otra línea activa"})
                    Next
                Else
                    'ninguna línea está activa pero hay que tomar una para devolver el stock
                    lst.Add(New CorreccionStockOT With {.Accion = CorreccionStockOT.TipoAccion.Devolver,
                                                        .OrdenProducto = lstOPSAnuladas.First,
                                                        .ProductoStk = ps,
                                                        .Situacion = "línea anulada con la unidad todavía en el depósito de OT"})
                    'las siguientes asociadas a la misma unidad no corresponden. Desvincular
                    For Each op In lstOPSAnuladas.Skip(1)
                        lst.Add(New CorreccionStockOT With {.Accion = CorreccionStockOT.TipoAccion.Desvincular,
                                                            .OrdenProducto = op,
                                                            .ProductoStk = ps,
                                                            .Situacion = "línea anulada; la unidad se devuelve desde otra línea"})
                    Next
                End If
            Else

                Dim situacion As String
                If Not tieneStock Then
                    situacion = "la unidad no tiene stock (último movimiento: " + ultimoMovimiento.Movimiento_estado.nombre + ")"
                ElseIf ultimoMovimiento.deposito_id = DepositoOrden.id Then
                    situacion = "la unidad está en el depósito de OT pero la ingresó otra orden"
                Else
                    situacion = "la unidad está en el depósito " + ultimoMovimiento.Deposito.nombre + " (" + ultimoMovimiento.Deposito.v_SucursalNombre + ")"
                End If
                For Each op In lstOPSAnuladas
                    lst.Add(New CorreccionStockOT With {
                        .Accion = CorreccionStockOT.TipoAccion.Desvincular,
                        .OrdenProducto = op,
                        .ProductoStk = ps,
                        .Situacion = situacion
                    })
                Next
                For Each op In lstOPS.Skip(1)
                    'las otras ops en la misma orden están asociadas a una unidad que no corresponde. Desvincular
                    lst.Add(New CorreccionStockOT With {.Accion = CorreccionStockOT.TipoAccion.Desvincular,
                                                        .OrdenProducto = op,
                                                        .ProductoStk = ps,
                                                        .Situacion = situacion + "; además está asignada a otra línea de la orden"})
                Next

                If lstOPS.Any Then

                    'solo si alguna línea es activa
                    Dim situacionReasignable = (Not Orden.anulado AndAlso tieneStock AndAlso depositosVenta.Exists(Function(x) x.id = ultimoMovimiento.deposito_id) AndAlso Not HayOtraUnidadDisponible(ps, depositosVenta))
                    If situacionReasignable Then
                        situacion += ", y no hay otra unidad disponible en la sucursal"
                    ElseIf tieneStock AndAlso Not Orden.anulado AndAlso depositosVenta.Exists(Function(x) x.id = ultimoMovimiento.deposito_id) Then
                        situacion += ", y hay otras unidades disponibles en la sucursal (asigne la que corresponda)"
                    End If

                    lst.Add(New CorreccionStockOT() _
                                         With {
                                             .Accion = If(situacionReasignable, CorreccionStockOT.TipoAccion.Reingresar, CorreccionStockOT.TipoAccion.Desvincular),
                                             .OrdenProducto = lstOPS.First,
                                             .ProductoStk = ps,
                                             .Situacion = situacion
                                             })

                End If
            End If

        Next

        Return lst
    End Function

    Private Function HayOtraUnidadDisponible(ps As producto_stk, lstDepositos As List(Of modEntities.deposito)) As Boolean
        ' The unit itself is excluded, so only a different unit counts.
        Dim lstOtras As New List(Of Integer) From {ps.id}

        For Each dep As modEntities.deposito In lstDepositos
            Dim otraUnidadDisponible = modEntities.producto_stk.BuscarProductoEnStockDeposito(ps.producto_id, dep.id, lstOtras)
            ' Stops at the first depot that has another unit.
            If otraUnidadDisponible IsNot Nothing AndAlso otraUnidadDisponible.id > 0 Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Ejecuta en una transacción las correcciones indicadas.
    ''' </summary>
    Public Sub CorregirStockAsignado(lst As List(Of CorreccionStockOT))
        ' An empty list opens no transaction and writes no log.
        If lst Is Nothing OrElse lst.Count = 0 Then Return
        ' All movements are recorded against the order's latest line.
        OrdenLinea = Orden.vUltimaLinea

        ' All corrections and the log share one transaction. Any failure rolls everything back and
        ' the error goes to the caller.
        IniciarTrn()
        Try
            For Each cor In lst
                Select Case cor.Accion
                    Case CorreccionStockOT.TipoAccion.Reingresar
                        ' Reingresar only generates movements. The line keeps its unit.
                        GenerarMovimientosOrden(cor.ProductoStk, OrdenLinea, True, "", "")
                    Case CorreccionStockOT.TipoAccion.Devolver
                        'Genera los movimientos de salida del depósito de OT y el ingreso al depósito original, y da de baja el producto_stk de la OT
                        GenerarMovimientosOrden(cor.ProductoStk, OrdenLinea, False, "EGRESO - ANULAR PRODUCTO", "INGRESO - ANULAR PRODUCTO")
                        ' Devolver moves the unit back and then unlinks it from the line.
                        DesvincularUnidadLinea(cor.OrdenProducto, cor.ProductoStk)
                    Case Else
                        DesvincularUnidadLinea(cor.OrdenProducto, cor.ProductoStk)
                End Select
            Next


            Dim log As New modEntities.log("MODIFICACION ORDEN TRABAJO", "orden", "")
            log.setAdicional("orden_id", Orden.id)
            ' One text per correction, joined with " | ".
            log.log = "Corrección de stock asignado: " + String.Join(" | ", lst.Select(Function(x) x.Descripcion))
            log.Insert(getConn, gettrn)

            gettrn.Commit()
        Catch ex As Exception
            gettrn.Rollback()
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Desvincula el producto_stk de la línea de la orden.
    ''' </summary>
    Private Sub DesvincularUnidadLinea(op As modEntities.orden_producto_stk, ps As modEntities.producto_stk)
        ' debe existir un producto_id si se ha quitado el producto_stk_id
        If op.producto_id = 0 Then op.producto_id = ps.producto_id
        op.producto_stk_id = 0
        ' Clears the loaded reference as well so it doesn't keep pointing at the unlinked unit.
        op.Producto_stk = Nothing
        op.Update(getConn, gettrn)
    End Sub

End Class
