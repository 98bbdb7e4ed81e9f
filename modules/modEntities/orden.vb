''' <summary>
''' A service order: its header row; its states are the orden_linea rows (the last one by time is
''' the current state), its items the orden_trabajo, orden_material, orden_producto_stk and
''' orden_fornitura rows. The extra values are kept in the column adicionales.
''' </summary>
Partial Public Class orden
    Inherits EntidadBase

    Public Property nro_orden As String = ""
    Public Property fecha_hora As Date
    Public Property fecha_compromiso As Date
    ''' <summary>The workshop date; 1900-01-01 (the unset date) where the order has none, as a product order.</summary>
    Public Property fecha_trabajo As Date = #1/1/1900#
    Public Property observaciones As String = ""
    Public Property observacion_proveedor As String = ""
    Public Property cliente_id As Integer
    Public Property cliente_sucursal_id As Integer
    Public Property vehiculo_id As Integer
    Public Property equipo_id As Integer
    Public Property sucursal_id As Integer
    Public Property usuario_id As Integer
    Public Property proceso_id As Integer
    Public Property recibo_id As Integer
    Public Property caracteristica_estado As Integer
    Public Property facturada As Boolean
    Public Property anulado As Boolean
    Public Property presupuesto As Boolean

    ''' <summary>The states an order may come from to reach each state.</summary>
    Public Shared ReadOnly EstadosPrevios As New Dictionary(Of String, String()) From {
        {"EN LOGISTICA", {"INGRESADA", "REINGRESADA"}},
        {"ENVIADA", {"INGRESADA", "REINGRESADA", "EN LOGISTICA", "RECIBIDA"}},
        {"RECIBIDA", {"ENVIADA"}},
        {"LISTA PARA ENTREGA", {"INGRESADA", "REINGRESADA", "EN LOGISTICA", "RECIBIDA", "SUPERVISADA"}},
        {"ENTREGADA", {"LISTA PARA ENTREGA", "SUPERVISADA"}},
        {"REINGRESADA", {"ENTREGADA"}},
        {"EN CURSO", {"INGRESADA", "EN ESPERA"}},
        {"FINALIZADA", {"EN CURSO"}},
        {"SUPERVISADA", {"FINALIZADA"}}}

#Region "Carga"

    Public Sub FillByorden(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Public Sub FillByNroOrden(conn As MySqlConnection, nro As String)
        Cargar("WHERE t.nro_orden = @p0 ORDER BY t.id DESC LIMIT 1", conn, nro)
    End Sub

    ''' <summary>
    ''' The next number (the part after the dash of "SSSS-NNNNNNNN") of this order's sucursal (the
    ''' session's while none), plus incremento.
    ''' </summary>
    Public Function ReturnLastNro(incremento As Integer) As Integer
        Dim suc = If(sucursal_id = 0, ClsVariablesSesion.Instancia.Sucursal, Sucursal)
        Dim v = Escalar("SELECT MAX(CAST(SUBSTRING_INDEX(nro_orden, '-', -1) AS UNSIGNED)) FROM orden WHERE nro_orden LIKE @p0", Conexion, suc.nro.ToString("0000") & "-%")
        Return If(v Is Nothing, 0, CInt(v)) + 1 + incremento
    End Function

    ''' <summary>Whether another order already holds this number.</summary>
    Public ReadOnly Property NroRepetido As Boolean
        Get
            Return CInt(Escalar("SELECT COUNT(*) FROM orden WHERE nro_orden = @p0 AND id <> @p1", Conexion, nro_orden, id)) > 0
        End Get
    End Property

    ''' <summary>SQL (alias ul) joining each order's last line by time.</summary>
    Private Const JoinUltimaLinea As String = " JOIN orden_linea ul ON ul.id = (SELECT l.id FROM orden_linea l WHERE l.orden_id = t.id ORDER BY l.fechahora DESC, l.id DESC LIMIT 1) "

    Private Shared Function FinDe(d As Date) As Date
        Return d.Date.AddDays(1)
    End Function

    ''' <summary>Orders whose current state is in the quoted list (e.g. "INGRESADA","REINGRESADA"), of this sucursal or now in it.</summary>
    Public Shared Function FillListFiltros(conn As MySqlConnection, desde As Date, hasta As Date, estados As String, clienteId As Integer, provId As Integer) As List(Of orden)
        Dim sql = JoinUltimaLinea & "WHERE ul.estado IN (" & estados & ") AND (t.sucursal_id = @p0 OR ul.sucursal_id = @p0)"
        If desde <> Date.MinValue Then sql &= " AND ul.fechahora >= @p1"
        If hasta <> Date.MinValue Then sql &= " AND ul.fechahora < @p2"
        If clienteId > 0 Then sql &= " AND t.cliente_id = @p3"
        If provId > 0 Then sql &= " AND EXISTS (SELECT 1 FROM orden_linea p WHERE p.orden_id = t.id AND p.proveedor_id = @p4)"
        Return Lista(Of orden)(sql & " ORDER BY t.fecha_hora, t.id", conn, ClsVariablesSesion.Instancia.Sucursal.id, desde.Date, FinDe(hasta), clienteId, provId)
    End Function

    ''' <summary>Orders sent to another sucursal (a last line ENVIADA without workshop) to or from this one.</summary>
    Public Shared Function FillListTransito(conn As MySqlConnection, desde As Date, hasta As Date, clienteId As Integer) As List(Of orden)
        Dim sql = JoinUltimaLinea & "WHERE ul.estado = 'ENVIADA' AND ul.proveedor_id = 0 AND (ul.sucursal_id = @p0 OR ul.sucursal_origen_id = @p0)"
        If desde <> Date.MinValue Then sql &= " AND ul.fechahora >= @p1"
        If hasta <> Date.MinValue Then sql &= " AND ul.fechahora < @p2"
        If clienteId > 0 Then sql &= " AND t.cliente_id = @p3"
        Return Lista(Of orden)(sql & " ORDER BY t.fecha_hora, t.id", conn, ClsVariablesSesion.Instancia.Sucursal.id, desde.Date, FinDe(hasta), clienteId)
    End Function

    ''' <summary>
    ''' Orders whose current state is in the IN-list text (e.g. 'A','B'); dates on the order's
    ''' entry (porFechaIngreso), its commitment (porFechaCompromiso) or else its last line.
    ''' </summary>
    Public Shared Function FillListByUltimaLinea(conn As MySqlConnection, desde As Date, hasta As Date, estados As String, clienteId As Integer, provId As Integer, sucursalId As Integer, porFechaIngreso As Boolean, porFechaCompromiso As Boolean) As List(Of orden)
        Dim campo = If(porFechaIngreso, "t.fecha_hora", If(porFechaCompromiso, "t.fecha_compromiso", "ul.fechahora"))
        Dim sql = JoinUltimaLinea & "WHERE 1 = 1"
        If Not String.IsNullOrWhiteSpace(estados) Then sql &= " AND ul.estado IN (" & estados & ")"
        If desde <> Date.MinValue Then sql &= " AND " & campo & " >= @p0"
        If hasta <> Date.MinValue Then sql &= " AND " & campo & " < @p1"
        If clienteId > 0 Then sql &= " AND t.cliente_id = @p2"
        If provId > 0 Then sql &= " AND EXISTS (SELECT 1 FROM orden_linea p WHERE p.orden_id = t.id AND p.proveedor_id = @p3)"
        If sucursalId > 0 Then sql &= " AND t.sucursal_id = @p4"
        Return Lista(Of orden)(sql & " ORDER BY t.fecha_hora, t.id", conn, desde.Date, FinDe(hasta), clienteId, provId, sucursalId)
    End Function

    ''' <summary>The orders of a client between the dates (entry or commitment), ordered by the given ORDER BY text.</summary>
    Public Shared Function FillListByClienteFecha(clienteId As Integer, desde As Date, hasta As Date, conn As MySqlConnection, ordenarPor As String, Optional sucursalId As Integer = 0, Optional porFechaCompromiso As Boolean = False) As List(Of orden)
        Dim campo = If(porFechaCompromiso, "t.fecha_compromiso", "t.fecha_hora")
        Dim sql = "WHERE t.cliente_id = @p0"
        If desde <> Date.MinValue Then sql &= " AND " & campo & " >= @p1"
        If hasta <> Date.MinValue Then sql &= " AND " & campo & " < @p2"
        If sucursalId > 0 Then sql &= " AND t.sucursal_id = @p3"
        If Not String.IsNullOrWhiteSpace(ordenarPor) Then sql &= " ORDER BY " & String.Join(",", ordenarPor.Split(","c).Select(Function(c) "t." & c.Trim))
        Return Lista(Of orden)(sql, conn, clienteId, desde.Date, FinDe(hasta), sucursalId)
    End Function

    ''' <summary>
    ''' Orders of a sucursal by number and date ranges (entry, workshop or client commitment; Nothing
    ''' = no filter); provId restricts to orders sent to that workshop, noFacturadasProv to those
    ''' with workshop work or material not yet on a supplier invoice, recibidasDelProv to those
    ''' received back from it, noAnuladas drops annulled ones, estados (a list) on the current state.
    ''' </summary>
    Public Shared Function FillListByFilter(conn As MySqlConnection, sucursalId As Integer, nroOrden As String,
                                            desdeIngreso As Date?, hastaIngreso As Date?, desdeTaller As Date?, hastaTaller As Date?,
                                            desdeCompromiso As Date?, hastaCompromiso As Date?, provId As Integer,
                                            noFacturadasProv As Boolean, recibidasDelProv As Boolean, noAnuladas As Boolean,
                                            estados As List(Of String)) As List(Of orden)
        Dim sql = JoinUltimaLinea & "WHERE t.sucursal_id = @p0"
        If Not String.IsNullOrWhiteSpace(nroOrden) Then sql &= " AND t.nro_orden LIKE @p1"
        If desdeIngreso.HasValue Then sql &= " AND t.fecha_hora >= @p2"
        If hastaIngreso.HasValue Then sql &= " AND t.fecha_hora < @p3"
        If desdeTaller.HasValue Then sql &= " AND t.fecha_trabajo >= @p4"
        If hastaTaller.HasValue Then sql &= " AND t.fecha_trabajo < @p5"
        If desdeCompromiso.HasValue Then sql &= " AND t.fecha_compromiso >= @p6"
        If hastaCompromiso.HasValue Then sql &= " AND t.fecha_compromiso < @p7"
        If provId > 0 Then sql &= " AND EXISTS (SELECT 1 FROM orden_linea p WHERE p.orden_id = t.id AND p.proveedor_id = @p8 AND p.estado = " & If(recibidasDelProv, "'RECIBIDA'", "'ENVIADA'") & ")"
        If noFacturadasProv Then sql &= " AND (EXISTS (SELECT 1 FROM orden_trabajo x WHERE x.orden_id = t.id AND NOT EXISTS (SELECT 1 FROM factura_linea_orden f WHERE f.orden_trabajo_id = x.id))" &
                                        " OR EXISTS (SELECT 1 FROM orden_material x WHERE x.orden_id = t.id AND x.pertenece = 'TALLER' AND NOT EXISTS (SELECT 1 FROM factura_linea_orden f WHERE f.orden_material_id = x.id)))"
        If noAnuladas Then sql &= " AND t.anulado = 0"
        If estados IsNot Nothing Then sql &= " AND ul.estado IN (@p9)"
        Return Lista(Of orden)(sql & " ORDER BY t.fecha_hora, t.id", conn, sucursalId, "%" & nroOrden & "%",
                               desdeIngreso.GetValueOrDefault.Date, FinDe(hastaIngreso.GetValueOrDefault), desdeTaller.GetValueOrDefault.Date, FinDe(hastaTaller.GetValueOrDefault),
                               desdeCompromiso.GetValueOrDefault.Date, FinDe(hastaCompromiso.GetValueOrDefault), provId, If(estados, New List(Of String)))
    End Function

    ''' <summary>
    ''' The orders that may pass to nuevoEstado now: not annulled, current state among its
    ''' previous states, and here (RECIBIDA: sent to that workshop, or from sucursal sucId to this one).
    ''' </summary>
    Public Shared Function FillListByNuevoEstado(conn As MySqlConnection, nuevoEstado As String, provId As Integer, sucId As Integer) As List(Of orden)
        If Not EstadosPrevios.ContainsKey(nuevoEstado) Then Return New List(Of orden)
        Dim sql = JoinUltimaLinea & "WHERE t.anulado = 0 AND ul.estado IN (@p0) AND ul.sucursal_id = @p1"
        If nuevoEstado = "RECIBIDA" Then
            sql &= If(provId > 0, " AND ul.proveedor_id = @p2", " AND ul.proveedor_id = 0 AND ul.sucursal_origen_id = @p3")
        End If
        Return Lista(Of orden)(sql & " ORDER BY t.fecha_hora, t.id", conn, EstadosPrevios(nuevoEstado), ClsVariablesSesion.Instancia.Sucursal.id, provId, sucId)
    End Function

    ''' <summary>Whether this order may pass to nuevoEstado now (same rule as FillListByNuevoEstado).</summary>
    Public Function TransicionPermitida(nuevoEstado As String, provId As Integer, sucId As Integer) As Boolean
        If anulado OrElse Not EstadosPrevios.ContainsKey(nuevoEstado) Then Return False
        Dim ul = vUltimaLinea
        If Not EstadosPrevios(nuevoEstado).Contains(ul.estado) OrElse ul.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then Return False
        If nuevoEstado = "RECIBIDA" Then
            If provId > 0 Then Return ul.proveedor_id = provId
            Return ul.proveedor_id = 0 AndAlso (sucId = 0 OrElse ul.sucursal_origen_id = sucId)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The orders of a client (0 = any) between dates of entry; conTrabajos keeps only orders with
    ''' work, conAnuladas keeps annulled ones, lstSucIds (the client's branches)/estados (current state) restrict when given,
    ''' codEquipo matches the equipment's code.
    ''' </summary>
    Public Shared Function FillListByParameters(conn As MySqlConnection, clienteId As Integer, desde As Date, hasta As Date,
                                                conTrabajos As Boolean, conAnuladas As Boolean, lstSucIds As List(Of Integer),
                                                estados As List(Of String), codEquipo As String) As List(Of orden)
        Dim sql = JoinUltimaLinea & "WHERE 1 = 1"
        If clienteId > 0 Then sql &= " AND t.cliente_id = @p0"
        If desde <> Date.MinValue Then sql &= " AND t.fecha_hora >= @p1"
        If hasta <> Date.MinValue Then sql &= " AND t.fecha_hora < @p2"
        If conTrabajos Then sql &= " AND EXISTS (SELECT 1 FROM orden_trabajo x WHERE x.orden_id = t.id)"
        If Not conAnuladas Then sql &= " AND t.anulado = 0"
        If lstSucIds IsNot Nothing AndAlso lstSucIds.Count > 0 Then sql &= " AND t.cliente_sucursal_id IN (@p3)"
        If estados IsNot Nothing AndAlso estados.Count > 0 Then sql &= " AND ul.estado IN (@p4)"
        If Not String.IsNullOrWhiteSpace(codEquipo) Then sql &= " AND t.equipo_id IN (SELECT e.id FROM equipo e WHERE e.codigo = @p5)"
        Return Lista(Of orden)(sql & " ORDER BY t.fecha_hora, t.id", conn, clienteId, desde.Date, FinDe(hasta),
                               If(lstSucIds, New List(Of Integer)), If(estados, New List(Of String)), If(codEquipo, ""))
    End Function

    Public Shared Function FillListByIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of orden)
        Return Lista(Of orden)("WHERE t.id IN (@p0) ORDER BY t.id", conn, ids)
    End Function

    ''' <summary>The orders of a vehicle entered in the last meses months.</summary>
    Public Shared Function FillListByVehiculoAnterioresA(vehiculoId As Integer, meses As Integer) As List(Of orden)
        Return Lista(Of orden)("WHERE t.vehiculo_id = @p0 AND t.fecha_hora >= @p1 AND t.anulado = 0 ORDER BY t.fecha_hora DESC", Conexion, vehiculoId, ClsMain.FechaHoy.AddMonths(-meses))
    End Function

    ''' <summary>The orders named by the related-order value of this order's products.</summary>
    Public Shared Function lstOrdenesRelacionadas(ord As orden) As List(Of orden)
        Dim nros = ord.lst_OrdenProducto_stk.Select(Function(x) CStr(x.getAdicional(orden_producto_stk.vNombreAdicOrdenRelacionada))).
            Where(Function(n) Not String.IsNullOrWhiteSpace(n)).Distinct.ToList
        If nros.Count = 0 Then Return New List(Of orden)
        Return Lista(Of orden)("WHERE (t.nro_orden IN (@p0) OR t.id IN (@p0)) AND t.id <> @p1 ORDER BY t.fecha_hora", Conexion, nros, ord.id)
    End Function

    ''' <summary>
    ''' Loads the lines (with their extraordinarias), works, materials, products, generic fornituras
    ''' and characteristics of all the orders with one query each; taller becomes each order's v_Taller.
    ''' Lines already loaded may be handed in.
    ''' </summary>
    Public Shared Sub CargarRelaciones(lst As List(Of orden), taller As proveedor, lineas As List(Of orden_linea))
        CargarRelacionesAlgunas(lst, taller, lineas, True, True, True, True, True, True, True, False)
    End Sub

    ''' <summary>As CargarRelaciones, loading only the flagged relations (facturas = the invoice lines).</summary>
    Public Shared Sub CargarRelacionesAlgunas(lst As List(Of orden), taller As proveedor, lineas As List(Of orden_linea),
                                              cargarLineas As Boolean, cargarProductos As Boolean, cargarMateriales As Boolean,
                                              cargarTrabajos As Boolean, cargarFornituras As Boolean, cargarCaracteristicas As Boolean,
                                              cargarExtraordinarias As Boolean, cargarFacturas As Boolean)
        If lst Is Nothing OrElse lst.Count = 0 Then Return
        Dim ids = lst.Select(Function(o) o.id).Distinct.ToList
        Dim conn = Conexion
        If cargarLineas Then
            If lineas Is Nothing Then lineas = orden_linea.FillListByOrdenIds(ids, conn)
            Dim extras = If(cargarExtraordinarias, orden_extraordinaria.FillListByOrdenIds(conn, ids, 0), Nothing)
            For Each o In lst
                o.lst_OrdenLinea = lineas.FindAll(Function(x) x.orden_id = o.id)
                For Each ol In o.lst_OrdenLinea
                    ol.Orden = o
                    If extras IsNot Nothing Then
                        ol.lst_orden_extraordinaria = extras.FindAll(Function(x) x.orden_linea_id = ol.id)
                        For Each oe In ol.lst_orden_extraordinaria
                            oe.Orden_linea = ol
                        Next
                    End If
                Next
            Next
        End If
        If cargarTrabajos Then
            Dim l = orden_trabajo.FillListByOrdenIds(ids, conn)
            For Each o In lst
                o.lst_OrdenTrabajo = l.FindAll(Function(x) x.orden_id = o.id)
                o.lst_OrdenTrabajo.ForEach(Sub(x) x.Orden = o)
            Next
        End If
        If cargarMateriales Then
            Dim l = orden_material.FillListByOrdenIds(ids, conn)
            For Each o In lst
                o.lst_OrdenMaterial = l.FindAll(Function(x) x.orden_id = o.id)
            Next
        End If
        If cargarProductos Then
            Dim l = Lista(Of orden_producto_stk)("WHERE t.orden_id IN (@p0) ORDER BY t.id", conn, ids)
            For Each o In lst
                o.lst_OrdenProducto_stk = l.FindAll(Function(x) x.orden_id = o.id)
                o.lst_OrdenProducto_stk.ForEach(Sub(x) x.Orden = o)
            Next
        End If
        If cargarFornituras Then
            Dim l = Lista(Of orden_fornitura)("WHERE t.orden_id IN (@p0) ORDER BY t.id", conn, ids)
            For Each o In lst
                o.lst_OrdenFornitura = l.FindAll(Function(x) x.orden_id = o.id)
            Next
        End If
        If cargarCaracteristicas Then
            Dim l = Lista(Of orden_caracteristica)("WHERE t.orden_id IN (@p0) ORDER BY t.id", conn, ids)
            For Each o In lst
                o.lst_OrdenCaracteristica = l.FindAll(Function(x) x.orden_id = o.id)
                o.lst_OrdenCaracteristica.ForEach(Sub(x) x.Orden = o)
            Next
        End If
        If cargarFacturas Then
            For Each o In lst
                o.lst_FacturaLinea = factura_linea.FillListByOrden(o.id, conn)
            Next
        End If
        If taller IsNot Nothing Then lst.ForEach(Sub(o) o.v_Taller = taller)
    End Sub

#End Region

#Region "Relaciones"

    Private _Cliente As cliente
    Public Property Cliente As cliente
        Get
            If _Cliente Is Nothing Then _Cliente = Uno(Of cliente)(cliente_id)
            Return _Cliente
        End Get
        Set(value As cliente)
            _Cliente = value
            If value IsNot Nothing Then cliente_id = value.id
        End Set
    End Property

    Private _ClienteSucursal As cliente_sucursal
    ''' <summary>The client's branch of the order; where it has none, an unnamed one of the order's client.</summary>
    Public Property ClienteSucursal As cliente_sucursal
        Get
            If _ClienteSucursal Is Nothing Then _ClienteSucursal = If(cliente_sucursal_id = 0, New cliente_sucursal With {.cliente_id = cliente_id}, Uno(Of cliente_sucursal)(cliente_sucursal_id))
            Return _ClienteSucursal
        End Get
        Set(value As cliente_sucursal)
            _ClienteSucursal = value
            If value IsNot Nothing Then cliente_sucursal_id = value.id
        End Set
    End Property

    Private _Sucursal As sucursal
    Public Property Sucursal As sucursal
        Get
            If _Sucursal Is Nothing Then _Sucursal = Uno(Of sucursal)(sucursal_id)
            Return _Sucursal
        End Get
        Set(value As sucursal)
            _Sucursal = value
            If value IsNot Nothing Then sucursal_id = value.id
        End Set
    End Property

    Private _Vehiculo As vehiculo
    Public Property Vehiculo As vehiculo
        Get
            If _Vehiculo Is Nothing Then _Vehiculo = Uno(Of vehiculo)(vehiculo_id)
            Return _Vehiculo
        End Get
        Set(value As vehiculo)
            _Vehiculo = value
            If value IsNot Nothing Then vehiculo_id = value.id
        End Set
    End Property

    Private _Equipo As equipo
    Public Property Equipo As equipo
        Get
            If _Equipo Is Nothing Then _Equipo = Uno(Of equipo)(equipo_id)
            Return _Equipo
        End Get
        Set(value As equipo)
            _Equipo = value
            If value IsNot Nothing Then equipo_id = value.id
        End Set
    End Property

    Private _EquipoEstadoOrden As equipo_estado_operacion
    ''' <summary>The equipment state recorded with this order (a new one when there is none).</summary>
    Public Property EquipoEstadoOrden As equipo_estado_operacion
        Get
            If _EquipoEstadoOrden Is Nothing Then
                _EquipoEstadoOrden = If(id = 0, Nothing, Lista(Of equipo_estado_operacion)("WHERE t.orden_id = @p0 ORDER BY t.id DESC LIMIT 1", Conexion, id).FirstOrDefault)
                If _EquipoEstadoOrden Is Nothing Then _EquipoEstadoOrden = New equipo_estado_operacion
            End If
            Return _EquipoEstadoOrden
        End Get
        Set(value As equipo_estado_operacion)
            _EquipoEstadoOrden = value
        End Set
    End Property

    Private _lst_OrdenLinea As List(Of orden_linea)
    Public Property lst_OrdenLinea As List(Of orden_linea)
        Get
            If _lst_OrdenLinea Is Nothing Then
                _lst_OrdenLinea = If(id = 0, New List(Of orden_linea), Lista(Of orden_linea)("WHERE t.orden_id = @p0 ORDER BY t.fechahora, t.id", Conexion, id))
                _lst_OrdenLinea.ForEach(Sub(x) x.Orden = Me)
            End If
            Return _lst_OrdenLinea
        End Get
        Set(value As List(Of orden_linea))
            _lst_OrdenLinea = value
        End Set
    End Property

    Private _lst_OrdenTrabajo As List(Of orden_trabajo)
    Public Property lst_OrdenTrabajo As List(Of orden_trabajo)
        Get
            If _lst_OrdenTrabajo Is Nothing Then
                _lst_OrdenTrabajo = If(id = 0, New List(Of orden_trabajo), Muchos(Of orden_trabajo)("orden_id", id))
                _lst_OrdenTrabajo.ForEach(Sub(x) x.Orden = Me)
            End If
            Return _lst_OrdenTrabajo
        End Get
        Set(value As List(Of orden_trabajo))
            _lst_OrdenTrabajo = value
        End Set
    End Property

    Private _lst_OrdenMaterial As List(Of orden_material)
    Public Property lst_OrdenMaterial As List(Of orden_material)
        Get
            If _lst_OrdenMaterial Is Nothing Then _lst_OrdenMaterial = If(id = 0, New List(Of orden_material), Muchos(Of orden_material)("orden_id", id))
            Return _lst_OrdenMaterial
        End Get
        Set(value As List(Of orden_material))
            _lst_OrdenMaterial = value
        End Set
    End Property

    Private _lst_OrdenProducto_stk As List(Of orden_producto_stk)
    Public Property lst_OrdenProducto_stk As List(Of orden_producto_stk)
        Get
            If _lst_OrdenProducto_stk Is Nothing Then
                _lst_OrdenProducto_stk = If(id = 0, New List(Of orden_producto_stk), Muchos(Of orden_producto_stk)("orden_id", id))
                _lst_OrdenProducto_stk.ForEach(Sub(x) x.Orden = Me)
            End If
            Return _lst_OrdenProducto_stk
        End Get
        Set(value As List(Of orden_producto_stk))
            _lst_OrdenProducto_stk = value
        End Set
    End Property

    Private _lst_OrdenFornitura As List(Of orden_fornitura)
    Public Property lst_OrdenFornitura As List(Of orden_fornitura)
        Get
            If _lst_OrdenFornitura Is Nothing Then _lst_OrdenFornitura = If(id = 0, New List(Of orden_fornitura), Muchos(Of orden_fornitura)("orden_id", id))
            Return _lst_OrdenFornitura
        End Get
        Set(value As List(Of orden_fornitura))
            _lst_OrdenFornitura = value
        End Set
    End Property

    Private _lst_OrdenCaracteristica As List(Of orden_caracteristica)
    Public Property lst_OrdenCaracteristica As List(Of orden_caracteristica)
        Get
            If _lst_OrdenCaracteristica Is Nothing Then
                _lst_OrdenCaracteristica = If(id = 0, New List(Of orden_caracteristica), Muchos(Of orden_caracteristica)("orden_id", id))
                _lst_OrdenCaracteristica.ForEach(Sub(x) x.Orden = Me)
            End If
            Return _lst_OrdenCaracteristica
        End Get
        Set(value As List(Of orden_caracteristica))
            _lst_OrdenCaracteristica = value
        End Set
    End Property

    Private _lst_Foto As List(Of foto)
    Public Property lst_Foto As List(Of foto)
        Get
            If _lst_Foto Is Nothing Then _lst_Foto = If(id = 0, New List(Of foto), Muchos(Of foto)("orden_id", id))
            Return _lst_Foto
        End Get
        Set(value As List(Of foto))
            _lst_Foto = value
        End Set
    End Property

    Private _lst_FacturaLinea As List(Of factura_linea)
    ''' <summary>The invoice lines that bill this order.</summary>
    Public Property lst_FacturaLinea As List(Of factura_linea)
        Get
            If _lst_FacturaLinea Is Nothing Then _lst_FacturaLinea = factura_linea.FillListByOrden(id, Conexion)
            Return _lst_FacturaLinea
        End Get
        Set(value As List(Of factura_linea))
            _lst_FacturaLinea = value
        End Set
    End Property

    Private _v_Taller As proveedor
    ''' <summary>The workshop the order is being looked at for (set by CargarRelaciones); else the one of its last line.</summary>
    Public Property v_Taller As proveedor
        Get
            If _v_Taller Is Nothing Then _v_Taller = Uno(Of proveedor)(lst_OrdenLinea.Where(Function(l) l.proveedor_id > 0).Select(Function(l) l.proveedor_id).LastOrDefault)
            Return _v_Taller
        End Get
        Set(value As proveedor)
            _v_Taller = value
        End Set
    End Property

#End Region

#Region "Calculados"

    ''' <summary>The last line by time (then by id): the current state; an empty line while there is none.</summary>
    Public ReadOnly Property vUltimaLinea As orden_linea
        Get
            Return If(LineasOrdenadas.LastOrDefault, New orden_linea)
        End Get
    End Property

    Private ReadOnly Property LineasOrdenadas As List(Of orden_linea)
        Get
            Return lst_OrdenLinea.OrderBy(Function(l) l.fechahora).ThenBy(Function(l) If(l.id = 0, Integer.MaxValue, l.id)).ToList
        End Get
    End Property

    ''' <summary>The state of the last line ("" while there is none).</summary>
    Public ReadOnly Property v_Estado As String
        Get
            Return vUltimaLinea.estado
        End Get
    End Property

    ''' <summary>The line just before ol by time (an empty line when ol is the first; the last line when ol is a new one not yet among them).</summary>
    Public Function vLineaAnterior(ol As orden_linea) As orden_linea
        Dim lineas = LineasOrdenadas
        Dim i = lineas.IndexOf(ol)
        If i < 0 Then i = If(ol.id = 0, lineas.Count, lineas.FindIndex(Function(l) l.id = ol.id))
        Return If(i > 0, lineas(i - 1), New orden_linea)
    End Function

    ''' <summary>Whole days since the order reached its current state.</summary>
    Public ReadOnly Property vDiasEnEstadoActual As Integer
        Get
            If lst_OrdenLinea.Count = 0 Then Return 0
            Return (ClsMain.FechaHoy - vUltimaLinea.fechahora.Date).Days
        End Get
    End Property

    ''' <summary>The state for a workshop: that of the last line with it, else the order's.</summary>
    Public Function EstadoTaller(provId As Integer) As String
        Dim l = LineasOrdenadas.FindLast(Function(x) provId > 0 AndAlso x.proveedor_id = provId)
        Return If(l Is Nothing, v_Estado, l.estado)
    End Function

    ''' <summary>"T" when the last line is with a workshop, else "S" (in a sucursal).</summary>
    Public ReadOnly Property v_SucursalTaller As String
        Get
            Return If(vUltimaLinea.proveedor_id > 0, "T", "S")
        End Get
    End Property

    ''' <summary>The shipments to workshops.</summary>
    Public ReadOnly Property v_lstOrdenLineaEnvios As List(Of orden_linea)
        Get
            Return LineasOrdenadas.FindAll(Function(l) l.estado = "ENVIADA" AndAlso l.proveedor_id > 0)
        End Get
    End Property

    ''' <summary>The receptions (from workshops or sucursales).</summary>
    Public ReadOnly Property v_lstRecepciones As List(Of orden_linea)
        Get
            Return LineasOrdenadas.FindAll(Function(l) l.estado = "RECIBIDA")
        End Get
    End Property

    ''' <summary>The jobs and materials of all the shipment and reception lines.</summary>
    Public ReadOnly Property v_lstOrdenExtraordinaria As List(Of orden_extraordinaria)
        Get
            Return lst_OrdenLinea.SelectMany(Function(l) l.lst_orden_extraordinaria).ToList
        End Get
    End Property

    ''' <summary>Shipments as text, e.g. "Taller Sur 03/02/2025 Nro 12".</summary>
    Public ReadOnly Property v_Envios As String
        Get
            Return String.Join(vbCrLf, LineasOrdenadas.FindAll(Function(l) l.estado = "ENVIADA").
                Select(Function(l) l.vDestino & " " & l.fechahora.ToShortDateString & " Nro " & l.nro_comprobante))
        End Get
    End Property

    ''' <summary>The communication the order's lines are recorded in.</summary>
    Public ReadOnly Property v_Comunicacion As comunicacion
        Get
            Dim l = LineasOrdenadas.Find(Function(x) x.comunicacion_linea_id > 0)
            Return If(l Is Nothing, New comunicacion, l.Comunicacion_Linea.Comunicacion)
        End Get
    End Property

    Private _v_Deposito As deposito
    Private _v_DepositoId As Integer?
    ''' <summary>The deposit the order's products are in (of its last stock movement) unless one is chosen.</summary>
    Public Property v_Deposito As deposito
        Get
            If _v_Deposito Is Nothing AndAlso id <> 0 Then
                Dim depId = Escalar("SELECT m.deposito_id FROM movimiento m JOIN orden_linea ol ON ol.id = m.orden_linea_id WHERE ol.orden_id = @p0 ORDER BY m.fechahora DESC, m.id DESC LIMIT 1", Conexion, id)
                If depId IsNot Nothing Then _v_Deposito = Uno(Of deposito)(CInt(depId))
            End If
            Return _v_Deposito
        End Get
        Set(value As deposito)
            _v_Deposito = value
        End Set
    End Property

    ''' <summary>The deposit chosen for the next state change (that of v_Deposito until set).</summary>
    Public Property v_DepositoId As Integer
        Get
            If _v_DepositoId.HasValue Then Return _v_DepositoId.Value
            Return If(v_Deposito Is Nothing, 0, v_Deposito.id)
        End Get
        Set(value As Integer)
            _v_DepositoId = value
        End Set
    End Property

    Public ReadOnly Property v_DepositoNroNombre As String
        Get
            Return If(v_Deposito Is Nothing, "", v_Deposito.nro_deposito & " - " & v_Deposito.nombre)
        End Get
    End Property

    ''' <summary>The usuario who registered the order (its column, else that of its first line).</summary>
    Public ReadOnly Property v_Usuario_id As Integer
        Get
            If usuario_id > 0 Then Return usuario_id
            Return If(LineasOrdenadas.FirstOrDefault, New orden_linea).usuario_id
        End Get
    End Property

    Public ReadOnly Property v_Usuario As usuario
        Get
            Return Uno(Of usuario)(v_Usuario_id)
        End Get
    End Property

    Public ReadOnly Property v_UsuarioRegistro As String
        Get
            Dim u = v_Usuario
            Return (u.nombre.Trim & " " & u.apellido.Trim).Trim
        End Get
    End Property

    Public ReadOnly Property v_ClienteAyN As String
        Get
            Return If(cliente_id = 0, "", Cliente.AyN)
        End Get
    End Property

    Public ReadOnly Property v_ClienteDNI As String
        Get
            Return If(cliente_id = 0, "", Cliente.documento)
        End Get
    End Property

    Public ReadOnly Property vClienteTelefono As String
        Get
            Return If(cliente_id = 0, "", String.Join(" / ", {Cliente.telefono, Cliente.celular}.Where(Function(t) Not String.IsNullOrWhiteSpace(t))))
        End Get
    End Property

    Public ReadOnly Property vSucursal As String
        Get
            Return Sucursal.nombre
        End Get
    End Property

    Public ReadOnly Property vClienteSucursal As String
        Get
            Return If(cliente_sucursal_id = 0, "", ClienteSucursal.nombre)
        End Get
    End Property

    ''' <summary>What the order is about: the vehicle, else the equipment, else the client's product.</summary>
    Public ReadOnly Property vProductoClienteFullStr As String
        Get
            If vehiculo_id > 0 Then Return vVehiculo
            If equipo_id > 0 Then Return vEquipo
            Return v_Productos
        End Get
    End Property

    Public ReadOnly Property vListaPrecioNombre As String
        Get
            Return vListaPrecio.nombre
        End Get
    End Property

    ''' <summary>Whether a sale invoice (not annulled) to the client bills the order.</summary>
    Public ReadOnly Property v_Pagada As Boolean
        Get
            Return lst_FacturaLinea.Exists(Function(fl) fl.Factura.tipo_factura = "VENTA" AndAlso Not fl.Factura.anulado AndAlso fl.Factura.entidad_id = cliente_id)
        End Get
    End Property

    Public ReadOnly Property vVehiculo As String
        Get
            Return If(vehiculo_id = 0, "", Vehiculo.vChapaMarcaModelo)
        End Get
    End Property

    Public ReadOnly Property vEquipo As String
        Get
            Return If(equipo_id = 0, "", Equipo.vCodigoMarcaModelo)
        End Get
    End Property

    Public ReadOnly Property vObservaciones As String
        Get
            Return String.Join(vbCrLf, {observaciones.Trim, observacion_proveedor.Trim}.Where(Function(t) t <> ""))
        End Get
    End Property

    ''' <summary>The client's own product(s) in for service (tipo CLIENTE in product orders), as text.</summary>
    Public ReadOnly Property v_Productos As String
        Get
            Return String.Join(vbCrLf, lst_OrdenProducto_stk.FindAll(Function(p) (p.tipo = "PRODUCTO_STK" OrElse p.tipo = "CLIENTE") AndAlso Not p.vAnulado).Select(Function(p) p.v_ProdCodDescripcion))
        End Get
    End Property

    ''' <summary>The client's product line of the order (an empty one when there is none).</summary>
    Public ReadOnly Property vProductoCliente As orden_producto_stk
        Get
            Return If(lst_OrdenProducto_stk.Find(Function(p) p.tipo = "CLIENTE" AndAlso p.EstadoFila <> "D"), New orden_producto_stk)
        End Get
    End Property

    ''' <summary>The properties recorded for the client's product.</summary>
    Public ReadOnly Property vPropiedadesProductoStkCliente As List(Of propiedad_producto_stk)
        Get
            If vProductoCliente.producto_stk_id = 0 Then Return New List(Of propiedad_producto_stk)
            Return vProductoCliente.Producto_stk.lst_PropiedadProducto_stk
        End Get
    End Property

    Private _vVehiculoEstado As vehiculo_estado
    ''' <summary>The walk-around state of the vehicle recorded up to the order's day (an empty one when none).</summary>
    Public ReadOnly Property vVehiculoEstado As vehiculo_estado
        Get
            If _vVehiculoEstado Is Nothing Then
                _vVehiculoEstado = If(vehiculo_id = 0, Nothing, Lista(Of vehiculo_estado)("WHERE t.vehiculo_id = @p0 AND t.fecha_hora < @p1 ORDER BY t.fecha_hora DESC, t.id DESC LIMIT 1",
                                                                                          Conexion, vehiculo_id, If(fecha_hora = Date.MinValue, ClsMain.FechaHora, fecha_hora).Date.AddDays(1)).FirstOrDefault)
                If _vVehiculoEstado Is Nothing Then _vVehiculoEstado = New vehiculo_estado
            End If
            Return _vVehiculoEstado
        End Get
    End Property

    Private _vEquipoEstado As equipo_estado
    ''' <summary>The equipment state recorded with the order, else the last one of the equipment up to the order's day (an empty one when none).</summary>
    Public ReadOnly Property vEquipoEstado As equipo_estado
        Get
            If _vEquipoEstado Is Nothing Then
                If EquipoEstadoOrden.equipo_estado_id > 0 Then
                    _vEquipoEstado = Uno(Of equipo_estado)(EquipoEstadoOrden.equipo_estado_id)
                ElseIf equipo_id > 0 Then
                    _vEquipoEstado = Lista(Of equipo_estado)("WHERE t.equipo_id = @p0 AND t.fechahora < @p1 ORDER BY t.fechahora DESC, t.id DESC LIMIT 1",
                                                             Conexion, equipo_id, If(fecha_hora = Date.MinValue, ClsMain.FechaHora, fecha_hora).Date.AddDays(1)).FirstOrDefault
                End If
                If _vEquipoEstado Is Nothing Then _vEquipoEstado = New equipo_estado
            End If
            Return _vEquipoEstado
        End Get
    End Property

    ''' <summary>
    ''' One row per group of equal jobs or products (same item, price, discount, description and
    ''' voiding) with its quantity, amounts and the lines it stands for; sinAgrupar gives a row
    ''' per line, soloVigentes leaves the voided ones out.
    ''' </summary>
    Public Function getSourceLineasOrden(sinAgrupar As Boolean, soloVigentes As Boolean) As List(Of LineaFuente)
        Dim filas As New List(Of LineaFuente)
        For Each ot In lst_OrdenTrabajo.FindAll(Function(x) x.EstadoFila <> "D" AndAlso Not (soloVigentes AndAlso x.vAnulado))
            Dim f = If(sinAgrupar, Nothing, filas.Find(Function(r) r.lstOT.Count > 0 AndAlso r.OrdenTrabajo.trabajo_precio_id = ot.trabajo_precio_id AndAlso
                r.precio = ot.precio_pactado AndAlso r.OrdenTrabajo.bonificacion_cliente = ot.bonificacion_cliente AndAlso
                r.OrdenTrabajo.promocion_linea_cliente_id = ot.promocion_linea_cliente_id AndAlso r.OrdenTrabajo.usuario_id = ot.usuario_id AndAlso
                r.vDescripcionCompleta = ot.v_trabajoObservacion AndAlso r.anulado = ot.anulado))
            If f Is Nothing Then
                f = New LineaFuente With {.OrdenTrabajo = ot, .codigo = ot.vCodTrabajo, .vDescripcionCompleta = ot.v_trabajoObservacion,
                                          .precio = ot.precio_pactado, .anulado = ot.anulado, .vMotivoAnulacion = CStr(If(ot.getAdicional("anulado_motivo"), ""))}
                filas.Add(f)
            End If
            f.lstOT.Add(ot)
            f.cantidad += 1
            f.vDescuentoMostrar += ot.bonificacion_cliente
        Next
        For Each op In lst_OrdenProducto_stk.FindAll(Function(x) x.EstadoFila <> "D" AndAlso x.tipo <> "CLIENTE" AndAlso Not (soloVigentes AndAlso x.vAnulado))
            Dim f = If(sinAgrupar, Nothing, filas.Find(Function(r) r.lstOP.Count > 0 AndAlso r.OrdenProducto.producto_id = op.producto_id AndAlso
                (op.producto_stk_id = 0) = (r.OrdenProducto.producto_stk_id = 0) AndAlso r.precio = op.precio_pactado AndAlso
                r.OrdenProducto.promocion_linea_id = op.promocion_linea_id AndAlso r.vDescripcionCompleta = op.v_ProdDescripcion AndAlso r.anulado = op.anulado))
            If f Is Nothing Then
                f = New LineaFuente With {.OrdenProducto = op, .codigo = op.v_ProdCodBar, .vDescripcionCompleta = op.v_ProdDescripcion,
                                          .precio = op.precio_pactado, .anulado = op.anulado, .vMotivoAnulacion = CStr(If(op.getAdicional("anulado_motivo"), ""))}
                filas.Add(f)
            End If
            f.lstOP.Add(op)
            f.cantidad += op.cantidad
            f.vDescuentoMostrar += op.bonificacion
        Next
        Return filas
    End Function

    ''' <summary>A row of getSourceLineasOrden.</summary>
    Public Class LineaFuente
        Public Property cantidad As Decimal
        Public Property codigo As String = ""
        Public Property vDescripcionCompleta As String = ""
        Public Property precio As Decimal
        ''' <summary>The discount of all the row's units.</summary>
        Public Property vDescuentoMostrar As Decimal
        Public Property anulado As Date = orden_trabajo.SinAnular
        Public Property vMotivoAnulacion As String = ""
        Public Property OrdenTrabajo As New orden_trabajo
        Public Property OrdenProducto As New orden_producto_stk
        Public Property lstOT As New List(Of orden_trabajo)
        Public Property lstOP As New List(Of orden_producto_stk)

        ''' <summary>The quotes the row's lines came from.</summary>
        Public ReadOnly Property vNroPresupuesto As String
            Get
                Dim lineas = lstOT.Where(Function(x) x.presupuesto_linea_id > 0).Select(Function(x) x.PresupuestoLinea).Concat(lstOP.Where(Function(x) x.presupuesto_linea_id > 0).Select(Function(x) x.PresupuestoLinea))
                Return String.Join(", ", lineas.Select(Function(pl) pl.Presupuesto.nro_presupuesto).Distinct)
            End Get
        End Property

        ''' <summary>The mechanics responsible for the row's jobs.</summary>
        Public ReadOnly Property vUsuarios As String
            Get
                Return String.Join(", ", lstOT.Select(Function(x) x.vUsuario).Where(Function(u) u <> "").Distinct)
            End Get
        End Property

        Public ReadOnly Property vTotalLinea As Decimal
            Get
                Return precio * cantidad - vDescuentoMostrar
            End Get
        End Property
    End Class

    ''' <summary>The price list of the order: that its lines were priced with, else the client's.</summary>
    Public ReadOnly Property vListaPrecio As lista_precio
        Get
            Dim lp = lst_OrdenTrabajo.Select(Function(x) x.vAdicListaPrecioId).Concat(lst_OrdenProducto_stk.Select(Function(x) x.vAdicListaPrecioId)).FirstOrDefault(Function(x) x > 0)
            If lp = 0 AndAlso cliente_id > 0 Then lp = Cliente.lista_precio_id
            Return Uno(Of lista_precio)(lp)
        End Get
    End Property

#Region "Importes"

    Private Function TrabajosVigentes() As List(Of orden_trabajo)
        Return lst_OrdenTrabajo.FindAll(Function(x) x.EstadoFila <> "D" AndAlso Not x.vAnulado)
    End Function

    ''' <summary>What the client pays: jobs, products, generic fornituras and the materials not his own, net of discounts.</summary>
    Public ReadOnly Property v_precioTotal As Decimal
        Get
            Return TrabajosVigentes.Sum(Function(x) x.vSubTotalPrecio) +
                lst_OrdenProducto_stk.FindAll(Function(x) x.EstadoFila <> "D" AndAlso Not x.vAnulado).Sum(Function(x) x.vSubTotal) +
                lst_OrdenFornitura.FindAll(Function(x) x.EstadoFila <> "D").Sum(Function(x) x.vSubTotal) +
                lst_OrdenMaterial.FindAll(Function(x) x.EstadoFila <> "D" AndAlso Not x.pertenece.ToUpper.Contains("CLIENTE")).Sum(Function(x) x.vSubTotal)
        End Get
    End Property

    ''' <summary>The cost of the jobs (workshop charges).</summary>
    Public ReadOnly Property v_costoTrabajos As Decimal
        Get
            Return TrabajosVigentes.Sum(Function(x) x.vCosto)
        End Get
    End Property

    Public ReadOnly Property v_costoTrabajosJC As String
        Get
            Return CodigoJC(v_costoTrabajos)
        End Get
    End Property

    ''' <summary>The cost of the jobs that went to a workshop.</summary>
    Public ReadOnly Property v_costoTrabajosConTaller As Decimal
        Get
            Return TrabajosVigentes.FindAll(Function(x) x.vAsignado).Sum(Function(x) x.vCosto)
        End Get
    End Property

    Public ReadOnly Property v_costoTrabTalleresJC As String
        Get
            Return CodigoJC(v_costoTrabajosConTaller)
        End Get
    End Property

    ''' <summary>The workshop jobs plus the materials the workshops supply.</summary>
    Public ReadOnly Property v_costoConTalleresJC As String
        Get
            Return CodigoJC(v_costoTrabajosConTaller + lst_OrdenMaterial.Sum(Function(x) x.v_costo))
        End Get
    End Property

    Public ReadOnly Property vCostoTrabSinAsignarJC As String
        Get
            Return CodigoJC(TrabajosVigentes.FindAll(Function(x) Not x.vAsignado).Sum(Function(x) x.vCosto))
        End Get
    End Property

    ''' <summary>What a workshop charges for the jobs and materials sent to it.</summary>
    Public ReadOnly Property CostoTaller(provId As Integer) As Decimal
        Get
            Dim extras = lst_OrdenLinea.FindAll(Function(l) l.estado = "ENVIADA" AndAlso l.proveedor_id = provId).SelectMany(Function(l) l.lst_orden_extraordinaria).ToList
            Return extras.Where(Function(e) e.orden_trabajo_id > 0).Select(Function(e) e.orden_trabajo_id).Distinct.Sum(Function(i) If(lst_OrdenTrabajo.Find(Function(x) x.id = i), New orden_trabajo).vCosto) +
                   extras.Where(Function(e) e.orden_material_id > 0).Select(Function(e) e.orden_material_id).Distinct.Sum(Function(i) If(lst_OrdenMaterial.Find(Function(x) x.id = i), New orden_material).v_costo)
        End Get
    End Property

    ''' <summary>The last line of the workshop v_Taller (any workshop while none) in that state.</summary>
    Private Function UltimaLineaTaller(estado As String) As orden_linea
        Dim provId = If(_v_Taller Is Nothing, 0, _v_Taller.id)
        Return If(LineasOrdenadas.FindLast(Function(l) l.estado = estado AndAlso l.proveedor_id > 0 AndAlso (provId = 0 OrElse l.proveedor_id = provId)), New orden_linea)
    End Function

    Private Function TrabajosDe(l As orden_linea) As List(Of orden_trabajo)
        Return l.lst_orden_extraordinaria.Where(Function(e) e.orden_trabajo_id > 0).Select(Function(e) If(lst_OrdenTrabajo.Find(Function(x) x.id = e.orden_trabajo_id), e.Orden_trabajo)).ToList
    End Function

    Private Function MaterialesDe(l As orden_linea) As List(Of orden_material)
        Return l.lst_orden_extraordinaria.Where(Function(e) e.orden_material_id > 0).Select(Function(e) If(lst_OrdenMaterial.Find(Function(x) x.id = e.orden_material_id), e.Orden_material)).ToList
    End Function

    ''' <summary>The cost of the jobs of the last shipment to the workshop.</summary>
    Public ReadOnly Property vUltimoCostoTrabTaller As Decimal
        Get
            Return TrabajosDe(UltimaLineaTaller("ENVIADA")).Sum(Function(x) x.vCosto)
        End Get
    End Property

    Public ReadOnly Property vUltimoCostoTrabTallerJC As String
        Get
            Return CodigoJC(vUltimoCostoTrabTaller)
        End Get
    End Property

    ''' <summary>The cost of the jobs of the last receipt from the workshop.</summary>
    Public ReadOnly Property vUltimoCostoTrabTallerRecepcion As Decimal
        Get
            Return TrabajosDe(UltimaLineaTaller("RECIBIDA")).Sum(Function(x) x.vCosto)
        End Get
    End Property

    Public ReadOnly Property vUltimoCostoTrabTallerRecepcionJC As String
        Get
            Return CodigoJC(vUltimoCostoTrabTallerRecepcion)
        End Get
    End Property

    Public ReadOnly Property vUltLstMaterialesTaller As List(Of orden_material)
        Get
            Return MaterialesDe(UltimaLineaTaller("ENVIADA"))
        End Get
    End Property

    Public ReadOnly Property vUltLstMaterialesTallerRecepcion As List(Of orden_material)
        Get
            Return MaterialesDe(UltimaLineaTaller("RECIBIDA"))
        End Get
    End Property

    Private Shared Function TextoMateriales(lst As IEnumerable(Of orden_material)) As String
        Return String.Join(vbCrLf, lst.Select(Function(m) m.cantidad.ToString("0.##") & " " & m.v_material))
    End Function

    ''' <summary>The materials not yet sent to a workshop, as text.</summary>
    Public ReadOnly Property vMaterialesSinAsignar As String
        Get
            Return TextoMateriales(lst_OrdenMaterial.FindAll(Function(m) Not m.vAsignado))
        End Get
    End Property

    ''' <summary>The materials of the last shipment to the workshop, as text.</summary>
    Public ReadOnly Property vUltMaterialesTaller As String
        Get
            Return TextoMateriales(vUltLstMaterialesTaller)
        End Get
    End Property

    Public ReadOnly Property vCantMateriales As Integer
        Get
            Return lst_OrdenMaterial.Count
        End Get
    End Property

    Public ReadOnly Property vCantMaterialesSinAsignar As Integer
        Get
            Return lst_OrdenMaterial.FindAll(Function(m) Not m.vAsignado).Count
        End Get
    End Property

    Public ReadOnly Property vUltCantMaterialesTaller As Integer
        Get
            Return vUltLstMaterialesTaller.Count
        End Get
    End Property

    Public ReadOnly Property vUltCantMaterialesTallerRecepcion As Integer
        Get
            Return vUltLstMaterialesTallerRecepcion.Count
        End Get
    End Property

    ''' <summary>The generic fornituras and the fornitura products of the order, as the rows of one grid.</summary>
    Public ReadOnly Property v_lstFornituras As List(Of orden_fornitura_fila)
        Get
            Return lst_OrdenFornitura.FindAll(Function(x) x.EstadoFila <> "D").Cast(Of Object).
                Concat(lst_OrdenProducto_stk.FindAll(Function(x) x.tipo = "FORNITURA" AndAlso x.EstadoFila <> "D")).Select(Function(x) New orden_fornitura_fila(x)).ToList
        End Get
    End Property

    ''' <summary>Whether a prefactura (not annulled) bills the order.</summary>
    Public Function vPrefacturada() As Boolean
        Return lst_FacturaLinea.Exists(Function(fl) fl.Factura.tipo_factura = "PREFACTURA" AndAlso Not fl.Factura.anulado)
    End Function

    Private Function NrosFactura(delCliente As Boolean) As String
        Return String.Join(", ", lst_FacturaLinea.Select(Function(fl) fl.Factura).Where(Function(f) Not f.anulado AndAlso (f.entidad_id = cliente_id) = delCliente).
            Select(Function(f) f.nro_factura).Distinct)
    End Function

    Public ReadOnly Property v_NroFacturasCliente As String
        Get
            Return NrosFactura(True)
        End Get
    End Property

    Public ReadOnly Property v_NroFacturasTaller As String
        Get
            Return NrosFactura(False)
        End Get
    End Property

#End Region

#Region "Vencimientos"

    Public Shared ReadOnly Property vNombreAdicVenceCli As String
        Get
            Return "dias_vence_cliente"
        End Get
    End Property

    Public Shared ReadOnly Property vNombreAdicVenceTaller As String
        Get
            Return "dias_vence_taller"
        End Get
    End Property

    ''' <summary>How many days before the client commitment to warn (parameter DIAS AVISO VENCIMIENTO ORDEN while unset).</summary>
    Public ReadOnly Property vAdicDiasVenceCli As Integer
        Get
            Return DiasAviso(vNombreAdicVenceCli)
        End Get
    End Property

    Public ReadOnly Property vAdicDiasVenceTaller As Integer
        Get
            Return DiasAviso(vNombreAdicVenceTaller)
        End Get
    End Property

    Private Function DiasAviso(clave As String) As Integer
        If getAdicional(clave) Is Nothing Then Return CInt(Val(parametro.GetValor("DIAS AVISO VENCIMIENTO ORDEN", "2", "Días antes del compromiso de una orden en que se avisa que vence.")))
        Return CInt(Dec(Me, clave))
    End Function

    ''' <summary>Whether a commitment still counts: the order is open and the date set.</summary>
    Private Function CompromisoAbierto(fecha As Date) As Boolean
        Return Not anulado AndAlso fecha > New Date(1900, 1, 2) AndAlso Not {"LISTA PARA ENTREGA", "ENTREGADA"}.Contains(v_Estado)
    End Function

    ''' <summary>Days left to the client commitment (negative once past).</summary>
    Public ReadOnly Property vDiasParaVencerCli As Integer
        Get
            Return If(fecha_compromiso = Date.MinValue, 0, (fecha_compromiso.Date - ClsMain.FechaHoy).Days)
        End Get
    End Property

    Public ReadOnly Property vMensajeDiasParaVencerCli As String
        Get
            If Not CompromisoAbierto(fecha_compromiso) Then Return ""
            Dim d = vDiasParaVencerCli
            Return If(d < 0, "Vencida hace " & -d & " días", If(d = 0, "Vence hoy", "Vence en " & d & " días"))
        End Get
    End Property

    Public ReadOnly Property vVencidaCliente As Boolean
        Get
            Return CompromisoAbierto(fecha_compromiso) AndAlso vDiasParaVencerCli < 0
        End Get
    End Property

    Public ReadOnly Property vVenceCliente As Boolean
        Get
            Return CompromisoAbierto(fecha_compromiso) AndAlso vDiasParaVencerCli >= 0 AndAlso vDiasParaVencerCli <= vAdicDiasVenceCli
        End Get
    End Property

    Public ReadOnly Property vVencidaTaller As Boolean
        Get
            Return CompromisoAbierto(fecha_trabajo) AndAlso fecha_trabajo.Date < ClsMain.FechaHoy
        End Get
    End Property

    Public ReadOnly Property vVenceTaller As Boolean
        Get
            Dim d = (fecha_trabajo.Date - ClsMain.FechaHoy).Days
            Return CompromisoAbierto(fecha_trabajo) AndAlso d >= 0 AndAlso d <= vAdicDiasVenceTaller
        End Get
    End Property

    ''' <summary>The characteristics (their colours) of type VENCIMIENTO ORDEN that mark these cases.</summary>
    Public ReadOnly Property vCaracteristicaVencidaCli As caracteristica
        Get
            Return caracteristica.getCaracteristica("VENCIDA CLIENTE", "VENCIMIENTO ORDEN", False, True, False)
        End Get
    End Property

    Public ReadOnly Property vCaracteristicaVenceCli As caracteristica
        Get
            Return caracteristica.getCaracteristica("VENCE CLIENTE", "VENCIMIENTO ORDEN", False, True, False)
        End Get
    End Property

    Public ReadOnly Property vCaracteristicaVencidaTaller As caracteristica
        Get
            Return caracteristica.getCaracteristica("VENCIDA TALLER", "VENCIMIENTO ORDEN", False, True, False)
        End Get
    End Property

    Public ReadOnly Property vCaracteristicaVenceTaller As caracteristica
        Get
            Return caracteristica.getCaracteristica("VENCE TALLER", "VENCIMIENTO ORDEN", False, True, False)
        End Get
    End Property

    ''' <summary>The open suggestions (characteristics of type SUGERENCIA ORDEN) of the order.</summary>
    Public ReadOnly Property vLstSugerenciasActivas As List(Of orden_caracteristica)
        Get
            Return lst_OrdenCaracteristica.FindAll(Function(x) x.usuario_fin_id = 0 AndAlso x.Caracteristica.tipo = "SUGERENCIA ORDEN")
        End Get
    End Property

#End Region

#Region "Valores adicionales"

    ''' <summary>Marks an order that went through the quick service (never notified).</summary>
    Public Property vAdicServicioAgil As Boolean
        Get
            Return Bool(Me, "servicio_agil")
        End Get
        Set(value As Boolean)
            setAdicional("servicio_agil", value)
        End Set
    End Property

    Public Property vCondicionVentaAdic As String
        Get
            Return CStr(If(getAdicional("condicion_venta"), ""))
        End Get
        Set(value As String)
            setAdicional("condicion_venta", value)
        End Set
    End Property

    ''' <summary>The advance the client paid.</summary>
    Public ReadOnly Property vAnticipo As Decimal
        Get
            Return Dec(Me, "anticipo")
        End Get
    End Property

    Private _vLstGruposModificados As List(Of String)
    ''' <summary>The groups of data changed in this edit (MODIFICACIÓN FECHA, PRECIO ...), not stored.</summary>
    Public Property vLstGruposModificados As List(Of String)
        Get
            If _vLstGruposModificados Is Nothing Then _vLstGruposModificados = New List(Of String)
            Return _vLstGruposModificados
        End Get
        Set(value As List(Of String))
            _vLstGruposModificados = value
        End Set
    End Property

#End Region

    ''' <summary>A copy with copies of its lines, jobs, materials, products, fornituras and characteristics (ids kept).</summary>
    Public ReadOnly Property CloneAll As orden
        Get
            Dim c As orden = Clone()
            c.lst_OrdenLinea = lst_OrdenLinea.Select(Function(x) CType(x.Clone, orden_linea)).ToList
            c.lst_OrdenLinea.ForEach(Sub(x) x.Orden = c)
            c.lst_OrdenTrabajo = lst_OrdenTrabajo.Select(Function(x) CType(x.Clone, orden_trabajo)).ToList
            c.lst_OrdenMaterial = lst_OrdenMaterial.Select(Function(x) CType(x.Clone, orden_material)).ToList
            c.lst_OrdenProducto_stk = lst_OrdenProducto_stk.Select(Function(x) CType(x.Clone, orden_producto_stk)).ToList
            c.lst_OrdenFornitura = lst_OrdenFornitura.Select(Function(x) CType(x.Clone, orden_fornitura)).ToList
            c.lst_OrdenCaracteristica = lst_OrdenCaracteristica.Select(Function(x) CType(x.Clone, orden_caracteristica)).ToList
            c.v_Taller = _v_Taller
            Return c
        End Get
    End Property

#End Region


End Class

''' <summary>Typed readings of the extra values of the order entities, and the staff's cost code.</summary>
Friend Module ValoresOrden

    Public Function Dec(e As EntidadBase, clave As String) As Decimal
        Dim r As Decimal
        Decimal.TryParse(Convert.ToString(e.getAdicional(clave), Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, r)
        Return r
    End Function

    Public Function Bool(e As EntidadBase, clave As String) As Boolean
        Dim s = Convert.ToString(e.getAdicional(clave), Globalization.CultureInfo.InvariantCulture).Trim.ToUpper
        Return s = "TRUE" OrElse s = "1" OrElse s = "SI"
    End Function

    ''' <summary>An amount in the staff's cost code: two decimals, digit 0 → D … 9 → M.</summary>
    Public Function CodigoJC(importe As Decimal) As String
        Return String.Concat(importe.ToString("0.00").Select(Function(c) If(Char.IsDigit(c), ChrW(AscW("D"c) + AscW(c) - AscW("0"c)), c)))
    End Function

End Module
