' Compares the in-memory order (Orden) with its stored copy to record which kinds of change were
' made, and moves stock between other deposits and the branch's order deposit (DepositoOrden).
' DefinirSituacionesModificacion reloads the order by id and checks dates, price, cost and product
' properties, appending a label to Orden.vLstGruposModificados for each kind that changed.
' GenerarMovimientosOrden writes egress and ingress movement rows for single stock items, and
' GenerarMovimientosCantidadOrden does the same for quantity products through
' ClsProductoCantidad.ActualizarStock; both throw when no order deposit is set. The loading
' methods fill the shared lists lst_Orden, lst_OrdenTrabajo and lst_Orden_producto_stk.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports modEntities
Imports modFunciones
Imports modImagenes
Imports modComunicacion
Imports modPermisos
Imports modRecursos
Imports modRecursos.modRecursos
Imports modEstilos
Imports modReportes
Imports modVentas
Imports modStock
Imports modTesoreria
Imports modWebServices

Partial Public Class ClsServicios
    Inherits ClsMain

#Region "Funciones Auxiliares"

    ''' <summary>
    ''' Returns True if the latest product, stock, state or question properties differ between the
    ''' current Orden and ordOrig: a value changed for the same stock item and property, or a stock
    ''' item and property pair exists on only one side. It does not stop at the first difference;
    ''' every pair is scanned.
    ''' </summary>
    Private Function SeModificoPropiedades(ordOrig As orden) As Boolean
        Dim lstPPSOrd As New List(Of propiedad_producto_stk)
        Dim lstPPSOrdOrig As New List(Of propiedad_producto_stk)
        Dim existe As Boolean = False

        For Each ops As orden_producto_stk In Orden.lst_OrdenProducto_stk
            lstPPSOrd.AddRange(ops.Producto_stk.v_lst_UltimasPropiedadesProducto_stk.FindAll(Function(x) x.Propiedad.pertenece.Contains("PRODUCTO") Or
                                                                                                          x.Propiedad.pertenece.Contains("PRODUCTO_STK") Or
                                                                                                          x.Propiedad.pertenece.Contains("ESTADO") Or
                                                                                                          x.Propiedad.pertenece.Contains("PREGUNTA")))
        Next

        For Each ops As orden_producto_stk In ordOrig.lst_OrdenProducto_stk
            lstPPSOrdOrig.AddRange(ops.Producto_stk.v_lst_UltimasPropiedadesProducto_stk.FindAll(Function(x) x.Propiedad.pertenece.Contains("PRODUCTO") Or
                                                                                                          x.Propiedad.pertenece.Contains("PRODUCTO_STK") Or
                                                                                                          x.Propiedad.pertenece.Contains("ESTADO") Or
                                                                                                          x.Propiedad.pertenece.Contains("PREGUNTA")))
        Next

        ' Pairs are matched on producto_stk_id plus propiedad_id. For example, pair (5, 12) with
        ' "A" in the original and "B" now sets the flag.
        For Each pps As propiedad_producto_stk In lstPPSOrdOrig
            For Each pps2 As propiedad_producto_stk In lstPPSOrd
                If pps.producto_stk_id = pps2.producto_stk_id Then
                    If pps.propiedad_id = pps2.propiedad_id Then
                        If pps.valor <> pps2.valor Then
                            existe = True
                        End If
                    End If
                End If
                ' An original pair that no longer appears in the current list counts as a change,
                ' such as a property removed or a stock item dropped from the order.
                If pps.producto_stk_id <> pps2.producto_stk_id OrElse pps.propiedad_id <> pps2.propiedad_id Then
                    If Not lstPPSOrd.Exists(Function(x) x.producto_stk_id = pps.producto_stk_id AndAlso x.propiedad_id = pps.propiedad_id) Then
                        existe = True
                    End If
                End If
            Next
        Next
        ' The reverse check flags pairs that exist now but not in the original, which covers new
        ' properties or new stock items.
        For Each pps As propiedad_producto_stk In lstPPSOrd
            For Each pps2 As propiedad_producto_stk In lstPPSOrdOrig
                If pps.producto_stk_id <> pps2.producto_stk_id OrElse pps.propiedad_id <> pps2.propiedad_id Then
                    If Not lstPPSOrdOrig.Exists(Function(x) x.producto_stk_id = pps.producto_stk_id AndAlso x.propiedad_id = pps.propiedad_id) Then
                        existe = True
                    End If
                End If
            Next
        Next

        Return existe
    End Function

    ''' <summary>
    ''' Reloads each work line and material of Orden by id and compares the stored cost with the
    ''' in-memory cost.
    ''' </summary>
    Private Function SeModificoCosto() As Boolean
        Dim existe As Boolean = False

        For Each otActual In Orden.lst_OrdenTrabajo
            Dim ot As New orden_trabajo
            ' Here ot is the stored row reloaded by id, and otActual is the in-memory line.
            ot.FillByOrden_trabajo(otActual.id, getConn)

            If ot.vSubTotalCosto <> otActual.vSubTotalCosto Then
                existe = True
            End If
            ' A row marked "D" still counts as a cost change when its stored cost is positive. For
            ' example, a stored 100 on a deleted row sets the flag even if both subtotals read
            ' 100, because the deletion takes that 100 off the order.
            If otActual.EstadoFila = "D" Then
                If ot.vSubTotalCosto > 0 Then
                    existe = True
                End If
            End If
        Next

        For Each omActual In Orden.lst_OrdenMaterial
            Dim om As New orden_material
            om.FillByorden_material(omActual.id, getConn)

            If om.v_costo <> omActual.v_costo Then
                existe = True
            End If

            If omActual.EstadoFila = "D" Then
                If om.v_costo > 0 Then
                    existe = True
                End If
            End If

        Next

        Return existe
    End Function

    ''' <summary>
    ''' Must run before the stored order is overwritten, since it reads the saved row as the
    ''' baseline. Labels are appended to whatever vLstGruposModificados already holds.
    ''' </summary>
    Public Sub DefinirSituacionesModificacion()
        Dim ordOrig As New orden
        ordOrig.FillByorden(Orden.id, ClsVariablesSesion.Instancia.getConn)

        ' Either a changed commitment date or a changed work date gives the single date label.
        If ordOrig.fecha_compromiso <> Orden.fecha_compromiso Or ordOrig.fecha_trabajo <> Orden.fecha_trabajo Then
            Orden.vLstGruposModificados.Add("MODIFICACIÓN FECHA")
        End If

        If ordOrig.v_precioTotal <> Orden.v_precioTotal Then
            Orden.vLstGruposModificados.Add("MODIFICACIÓN PRECIO")
        End If

        If SeModificoCosto() Then
            Orden.vLstGruposModificados.Add("MODIFICACIÓN COSTO")
        End If

        If SeModificoPropiedades(ordOrig) Then
            Orden.vLstGruposModificados.Add("MODIFICACIÓN PROPIEDADES")
        End If
    End Sub

    Protected Function ProductoStkYaEstaEnDepositoOrden(ps As producto_stk) As Boolean
        ' AndAlso keeps vUltimoMovimiento from being read when ps is Nothing or unsaved, or when
        ' no order deposit is configured.
        Return DepositoOrden.id > 0 AndAlso ps IsNot Nothing AndAlso ps.id > 0 AndAlso ps.vUltimoMovimiento.deposito_id = DepositoOrden.id
    End Function

    ''' <summary>
    ''' Requires a configured order deposit and a non-null ps. Assigning moves the item into the
    ''' order deposit and does nothing if it is already there. Unassigning sends it back to the last
    ''' deposit it was in outside the order deposit, and throws if it is not in the order deposit.
    ''' </summary>
    Protected Sub GenerarMovimientosOrden(ps As producto_stk, ol As orden_linea, asignarAOrden As Boolean, Optional NombreMovEgreso As String = "", Optional NombreMovIngreso As String = "")

        If DepositoOrden.id > 0 Then
            Dim depsItem = ps.vUltimoMovimiento.deposito_id

            If asignarAOrden Then
                If depsItem <> DepositoOrden.id Then
                    Dim mov As New movimiento
                    mov.producto_stk_id = ps.id
                    mov.orden_linea_id = ol.id
                    mov.usuario_id = ClsVariablesSesion.Instancia.Usuario.id

                    ' Own products first get an egress row from their current deposit. External
                    ' products skip it and only get the ingress below, marked propio False.
                    If Not ps.Producto.externo Then
                        mov.deposito_id = depsItem
                        mov.movimiento_estado_id = movimiento_estado.getIdEstado("EGRESO", "EGRESO")
                        mov.propio = True
                        mov.Insert(getConn, gettrn)

                    Else
                        mov.propio = False
                    End If

                    ' The same movement object is reused and inserted a second time with the order
                    ' deposit and ingress state, so both rows share item, line and user.
                    mov.deposito_id = DepositoOrden.id
                    mov.movimiento_estado_id = movimiento_estado.getIdEstado("INGRESO ORDEN", "INGRESO")

                    mov.Insert(getConn, gettrn)
                    mov.IncrementarSegundos(getConn, gettrn)
                    ' Clears the in-memory movement list, which no longer matches the rows just
                    ' inserted.
                    ps.lst_Movimiento = Nothing
                End If
            Else
                If depsItem = DepositoOrden.id Then
                    ' The latest movement in any deposit other than the order deposit gives the
                    ' return target. For example, after A → order deposit, A is the most recent
                    ' non-order deposit, so the item goes back to A.
                    Dim OrderedMovs = ps.lst_Movimiento.Where(Function(mo As movimiento) mo.deposito_id <> DepositoOrden.id).OrderByDescending(Function(mo As movimiento) mo.fechahora)
                    If OrderedMovs.Count > 0 Then
                        Dim mov As New movimiento
                        mov.producto_stk_id = ps.id
                        mov.orden_linea_id = ol.id
                        mov.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                        mov.deposito_id = depsItem
                        ' Custom state names apply only when both are given; if either is empty,
                        ' both defaults are used.
                        If Not NombreMovEgreso = "" AndAlso Not NombreMovIngreso = "" Then
                            mov.movimiento_estado_id = movimiento_estado.getIdEstado(NombreMovEgreso, "EGRESO")
                        Else
                            mov.movimiento_estado_id = movimiento_estado.getIdEstado("EGRESO ORDEN", "EGRESO")
                        End If

                        mov.propio = True
                        mov.Insert(getConn, gettrn)

                        mov.deposito_id = OrderedMovs.First.deposito_id
                        If Not NombreMovEgreso = "" AndAlso Not NombreMovIngreso = "" Then
                            mov.movimiento_estado_id = movimiento_estado.getIdEstado(NombreMovIngreso, "INGRESO")
                        Else
                            mov.movimiento_estado_id = movimiento_estado.getIdEstado("INGRESO", "INGRESO")
                        End If

                        mov.Insert(getConn, gettrn)
                        mov.IncrementarSegundos(getConn, gettrn)
                    Else
                        Throw New Exception("No se encontró el depósito anterior para colocar el producto.")
                    End If

                    ps.lst_Movimiento = Nothing
                Else
                    Throw New Exception("El producto no se encuentra en el depósito de Órdenes de Trabajo de esta sucursal.")
                End If
            End If
        Else
            Throw New Exception("No está configurado el depósito de ingreso de órdenes para esta sucursal. Consulte con el administrador del sistema.")
        End If
    End Sub

    ''' <summary>
    ''' Quantity counterpart of GenerarMovimientosOrden. Assigning takes the quantities out of the
    ''' deposits already set on lstPC and puts them into the order deposit. Unassigning takes them
    ''' out of the order deposit and puts them back into lstPC's deposits.
    ''' </summary>
    Protected Sub GenerarMovimientosCantidadOrden(lstPC As List(Of producto_cantidad), ol As orden_linea, asignarAOrden As Boolean, Optional NombreMovEgreso As String = "", Optional NombreMovIngreso As String = "")

        If DepositoOrden.id > 0 Then
            If asignarAOrden Then
                modStock.ClsProductoCantidad.ActualizarStock("EGRESO", "EGRESO ORDEN", False, lstPC, Nothing, Nothing, Nothing, True, 0, OrdenLinea)

                ' New producto_cantidad copies point at the order deposit, so lstPC keeps its own
                ' deposit_id for the egress call.
                Dim lstPCI As List(Of producto_cantidad) = New List(Of producto_cantidad)
                For Each pc In lstPC
                    lstPCI.Add(New producto_cantidad With {.producto_id = pc.producto_id, .cantidad = pc.cantidad, .deposito_id = DepositoOrden.id, .v_orden_linea_id = pc.v_orden_linea_id})
                Next

                modStock.ClsProductoCantidad.ActualizarStock("INGRESO", "INGRESO ORDEN", False, lstPCI, Nothing, Nothing, Nothing, True, 1, ol)

            Else
                ' Here the copies are the source: the egress comes out of the order deposit and
                ' the ingress goes back into the deposits held by lstPC.
                Dim lstPCI As List(Of producto_cantidad) = New List(Of producto_cantidad)
                For Each pc In lstPC
                    lstPCI.Add(New producto_cantidad With {.producto_id = pc.producto_id, .cantidad = pc.cantidad, .deposito_id = DepositoOrden.id, .v_orden_linea_id = pc.v_orden_linea_id})
                Next
                If Not NombreMovEgreso = "" AndAlso Not NombreMovIngreso = "" Then
                    modStock.ClsProductoCantidad.ActualizarStock("EGRESO", NombreMovEgreso, False, lstPCI, Nothing, Nothing, Nothing, True, 0, OrdenLinea)
                Else
                    modStock.ClsProductoCantidad.ActualizarStock("EGRESO", "EGRESO ORDEN", False, lstPCI, Nothing, Nothing, Nothing, True, 0, OrdenLinea)
                End If

                If Not NombreMovEgreso = "" AndAlso Not NombreMovIngreso = "" Then
                    modStock.ClsProductoCantidad.ActualizarStock("INGRESO", NombreMovIngreso, False, lstPC, Nothing, Nothing, Nothing, True, 1, OrdenLinea)
                Else
                    modStock.ClsProductoCantidad.ActualizarStock("INGRESO", "INGRESO", False, lstPC, Nothing, Nothing, Nothing, True, 1, OrdenLinea)
                End If
            End If

        Else
            Throw New Exception("No está configurado el depósito de ingreso de órdenes para esta sucursal. Consulte con el administrador del sistema.")
        End If
    End Sub
#End Region

#Region "Funciones de llenado y carga"

    Public Sub CargarOrdenesCliente(desde As DateTime, hasta As DateTime, cliente As cliente, Optional sucursal_id As Integer = 0, Optional filtrarPorFechaCompromiso As Boolean = False)
        ' Replaces lst_Orden with the client's orders in the date range, sorted by fecha_hora then
        ' nro_orden, and then loads their relations.
        lst_Orden = orden.FillListByClienteFecha(cliente.id, desde, hasta, getConn, "fecha_hora,nro_orden", sucursal_id, filtrarPorFechaCompromiso)
        orden.CargarRelaciones(lst_Orden, Nothing, Nothing)
    End Sub

    Public Sub CargarTrabajosCliente(desde As DateTime, hasta As DateTime, clienteId As Integer, Optional anulados As Boolean? = Nothing, Optional lstSucIds As List(Of Integer) = Nothing, Optional codEquipo As String = "")
        lst_Orden = modEntities.orden.FillListByParameters(ClsVariablesSesion.Instancia.getConn,
                                                               clienteId,
                                                               desde,
                                                               hasta,
                                                               True,
                                                               False,
                                                               lstSucIds,
                                                               Nothing,
                                                               codEquipo)

        ' Reset on every call, so work lines from earlier loads never carry over.
        lst_OrdenTrabajo = New List(Of orden_trabajo)

        orden.CargarRelacionesAlgunas(lst_Orden, Nothing, Nothing, False, False, False, True, False, False, False, False)
        For Each o As orden In lst_Orden
            If anulados IsNot Nothing Then
                ' With anulados True, only work lines whose
                ' id_Fecha_Hora_Orden_Producto_Stk_Estado_Grupal.ant equals that same value are
                ' kept; otherwise every line is kept.
                lst_OrdenTrabajo.AddRange(o.lst_OrdenTrabajo.Where(Function(ot) If(anulados, ot.id_Fecha_Hora_Orden_Producto_Stk_Estado_Grupal.ant = ot.id_Fecha_Hora_Orden_Producto_Stk_Estado_Grupal, True)))
            Else
                lst_OrdenTrabajo.AddRange(o.lst_OrdenTrabajo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Delegates to Orden with both flags False.
    ''' </summary>
    Public Overloads Function getSourceLineasOrden()
        Return Orden.getSourceLineasOrden(False, False)
    End Function

    Public Sub CargarOrdenesStockPendiente(sucursal_id As Integer, fechaDesde As Date?)

        'Deben ser las ultimas cargadas las más recientes
        lst_Orden_producto_stk = orden_producto_stk.FillListByStockPendiente(ClsVariablesSesion.Instancia.getConn, sucursal_id, fechaDesde)
        If lst_Orden_producto_stk.Any Then
            ' Groups the lines by orden_id and takes the order of the first line in each group,
            ' sorted by id. For example, lines for orders 7, 3, 7 give [3, 7]. When no lines come
            ' back, lst_Orden is left as it was.
            Dim lstO As List(Of orden) = (From linea In lst_Orden_producto_stk _
                                                    .GroupBy(Function(ol) ol.orden_id,
                                                             Function(orden_id, a) New With {.orden_id = orden_id, .linea = a})
                                          Select linea.linea.First.Orden).OrderBy(Function(Orden) Orden.id).ToList
            lst_Orden = lstO
        End If
    End Sub

#End Region

End Class
