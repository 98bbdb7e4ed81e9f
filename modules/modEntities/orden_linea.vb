''' <summary>
''' A state of an order (INGRESADA, ENVIADA, RECIBIDA, LISTA PARA ENTREGA, ENTREGADA ...) at a time,
''' in a sucursal, sometimes at a workshop (proveedor_id); shipments and receptions carry their
''' comprobante number, counted per sucursal.
''' </summary>
Partial Public Class orden_linea
    Inherits EntidadBase

    Public Property orden_id As Integer
    Public Property estado As String = ""
    Public Property fechahora As Date
    Public Property usuario_id As Integer
    Public Property sucursal_id As Integer
    ''' <summary>
    ''' 0 means no sending sucursal; vOrigen then falls back to the destination sucursal.
    ''' </summary>
    Public Property sucursal_origen_id As Integer
    Public Property proveedor_id As Integer
    Public Property comunicacion_linea_id As Integer
    ''' <summary>
    ''' Shipments and receptions are numbered separately for each sucursal by SiguienteNro, keyed on
    ''' estado and sucursal_id.
    ''' </summary>
    Public Property nro_comprobante As Integer
    Public Property recibida As Boolean

    Public Sub FillByorden_linea(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Public Shared Function FillListByOrdenIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of orden_linea)
        ' Sorting by fechahora, then id, gives each order's history in time order; lines sharing a
        ' timestamp keep id order.
        Return Lista(Of orden_linea)("WHERE t.orden_id IN (@p0) ORDER BY t.fechahora, t.id", conn, ids)
    End Function

    ''' <summary>The lines in the given states between the dates, of this sucursal (as destination or origin), of one workshop when provId > 0.</summary>
    Public Shared Function FillListByFilter(conn As MySqlConnection, desde As Date, hasta As Date, sucursalId As Integer, estados As List(Of String), provId As Integer) As List(Of orden_linea)
        ' The same @p1 is matched against both destination and origin, so a sucursal sees what it
        ' sent as well as what it received.
        Dim sql = "WHERE t.estado IN (@p0) AND (t.sucursal_id = @p1 OR t.sucursal_origen_id = @p1)"
        ' Date.MinValue means "no bound" on that side of the range.
        If desde <> Date.MinValue Then sql &= " AND t.fechahora >= @p2"
        ' hasta is made exclusive at the next midnight: hasta on day D at 15:00 becomes "< D+1
        ' 00:00", so the whole last day counts.
        If hasta <> Date.MinValue Then sql &= " AND t.fechahora < @p3"
        If provId > 0 Then sql &= " AND t.proveedor_id = @p4"
        ' All five values always fill @p0..@p4 in fixed positions, even when their clause was left
        ' out. desde.Date drops the time, so the first day counts from midnight.
        Return Lista(Of orden_linea)(sql & " ORDER BY t.fechahora, t.id", conn, estados, sucursalId, desde.Date, hasta.Date.AddDays(1), provId)
    End Function

    ''' <summary>The next shipment number of a sucursal.</summary>
    Public Shared Function nuevoNroEnvio(sucursalId As Integer, conn As MySqlConnection) As Integer
        ' Shipments take their numbers from the highest existing nro_comprobante among this
        ' sucursal's ENVIADA lines.
        Return SiguienteNro("ENVIADA", sucursalId, conn)
    End Function

    ''' <summary>The next reception number of a sucursal.</summary>
    Public Shared Function nuevoNroRecepcion(sucursalId As Integer, conn As MySqlConnection) As Integer
        Return SiguienteNro("RECIBIDA", sucursalId, conn)
    End Function

    Private Shared Function SiguienteNro(estadoLinea As String, sucursalId As Integer, conn As MySqlConnection) As Integer
        ' The maximum is taken only over lines with that estado and sucursal_id. When Escalar
        ' returns Nothing the numbering starts at 1; otherwise, for example, a maximum of 41 gives
        ' 42.
        Dim v = Escalar("SELECT MAX(nro_comprobante) FROM orden_linea WHERE estado = @p0 AND sucursal_id = @p1", conn, estadoLinea, sucursalId)
        Return If(v Is Nothing, 0, CInt(v)) + 1
    End Function

    ''' <summary>
    ''' Loads for all the lines at once the flagged relations: their extraordinarias, their orders
    ''' (with the orders' products), users, sucursales, workshops, communication lines and movements;
    ''' taller becomes the workshop of lines sent to it.
    ''' </summary>
    Public Shared Sub CargarRelacionesAlgunas(lst As List(Of orden_linea), taller As proveedor, cargarExtraordinarias As Boolean, cargarOrden As Boolean,
                                              cargarUsuario As Boolean, cargarSucursal As Boolean, cargarProveedor As Boolean,
                                              cargarComunicacion As Boolean, cargarMovimientos As Boolean, cargarCaracteristicas As Boolean)
        ' An empty or Nothing list returns at once, without opening anything.
        If lst Is Nothing OrElse lst.Count = 0 Then Return
        ' One connection is shared by every query below.
        Dim conn = Conexion
        ' Distinct order ids, so each order is fetched at most once, even when many lines belong
        ' to it.
        Dim ordIds = lst.Select(Function(l) l.orden_id).Distinct.ToList
        If cargarExtraordinarias Then
            ' All extraordinarias of those orders are fetched in one query and then split by
            ' orden_linea_id. A line with none gets an empty list, and assigning the list stops
            ' the lazy getter from querying later.
            Dim extras = orden_extraordinaria.FillListByOrdenIds(conn, ordIds, 0)
            For Each l In lst
                l.lst_orden_extraordinaria = extras.FindAll(Function(x) x.orden_linea_id = l.id)
            Next
        End If
        If cargarOrden Then
            Dim ords = orden.FillListByIds(ordIds, conn)
            ' The fetched orders load their own relations through orden.CargarRelacionesAlgunas,
            ' and cargarCaracteristicas is passed on to it.
            orden.CargarRelacionesAlgunas(ords, Nothing, Nothing, False, True, False, False, False, cargarCaracteristicas, False, False)
            For Each l In lst
                ' If an order is not found, Find gives Nothing. The setter then leaves the cache
                ' empty, so a later read of Orden queries again.
                l.Orden = ords.Find(Function(o) o.id = l.orden_id)
            Next
        End If
        If cargarUsuario Then
            Dim us = Lista(Of usuario)("WHERE t.id IN (@p0)", conn, lst.Select(Function(l) l.usuario_id).Distinct.ToList)
            ' A user who is not found is replaced by a blank New usuario, so later reads do not
            ' query. The setter also writes that placeholder's id into usuario_id.
            lst.ForEach(Sub(l) l.Usuario = If(us.Find(Function(u) u.id = l.usuario_id), New usuario))
        End If
        If cargarSucursal Then
            ' A single query covers both destination and origin ids; both columns are gathered by
            ' SelectMany and deduplicated.
            Dim ss = Lista(Of sucursal)("WHERE t.id IN (@p0)", conn, lst.SelectMany(Function(l) {l.sucursal_id, l.sucursal_origen_id}).Distinct.ToList)
            For Each l In lst
                l.Sucursal = If(ss.Find(Function(s) s.id = l.sucursal_id), New sucursal)
                ' Each side that is not found gets a blank sucursal, and the setters copy the
                ' placeholder's id into sucursal_id or sucursal_origen_id.
                l.SucursalOrigen = If(ss.Find(Function(s) s.id = l.sucursal_origen_id), New sucursal)
            Next
        End If
        If cargarProveedor Then
            Dim ps = Lista(Of proveedor)("WHERE t.id IN (@p0)", conn, lst.Select(Function(l) l.proveedor_id).Distinct.ToList)
            ' Lines with no workshop (proveedor_id 0) normally end up with a blank proveedor
            ' instead of a lookup.
            lst.ForEach(Sub(l) l.Proveedor = If(ps.Find(Function(p) p.id = l.proveedor_id), New proveedor))
        End If
        If cargarComunicacion Then
            Dim cs = Lista(Of comunicacion_linea)("WHERE t.id IN (@p0)", conn, lst.Select(Function(l) l.comunicacion_linea_id).Distinct.ToList)
            lst.ForEach(Sub(l) l.Comunicacion_Linea = If(cs.Find(Function(c) c.id = l.comunicacion_linea_id), New comunicacion_linea))
        End If
        If cargarMovimientos Then
            ' Movements of all the lines come in one query ordered by id, and every line gets its
            ' own list, which may be empty.
            Dim ms = Lista(Of movimiento)("WHERE t.orden_linea_id IN (@p0) ORDER BY t.id", conn, lst.Select(Function(l) l.id).ToList)
            lst.ForEach(Sub(l) l.lstMovimiento = ms.FindAll(Function(m) m.orden_linea_id = l.id))
        End If
        If taller IsNot Nothing AndAlso taller.id > 0 Then
            ' This runs after cargarProveedor and even when that flag is False, so every line sent
            ' to this workshop shares the given taller object.
            lst.FindAll(Function(l) l.proveedor_id = taller.id).ForEach(Sub(l) l.Proveedor = taller)
        End If
    End Sub

#Region "Relaciones"

    Private _Orden As orden
    Public Property Orden As orden
        Get
            ' Lazy load by orden_id on first read; the same cache-then-Uno pattern is used by the
            ' other relations below.
            If _Orden Is Nothing Then _Orden = Uno(Of orden)(orden_id)
            Return _Orden
        End Get
        Set(value As orden)
            _Orden = value
            ' An order with id 0 is cached without overwriting orden_id.
            If value IsNot Nothing AndAlso value.id <> 0 Then orden_id = value.id
        End Set
    End Property

    Private _Usuario As usuario
    Public Property Usuario As usuario
        Get
            If _Usuario Is Nothing Then _Usuario = Uno(Of usuario)(usuario_id)
            Return _Usuario
        End Get
        Set(value As usuario)
            _Usuario = value
            If value IsNot Nothing Then usuario_id = value.id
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

    Private _SucursalOrigen As sucursal
    Public Property SucursalOrigen As sucursal
        Get
            If _SucursalOrigen Is Nothing Then _SucursalOrigen = Uno(Of sucursal)(sucursal_origen_id)
            Return _SucursalOrigen
        End Get
        Set(value As sucursal)
            _SucursalOrigen = value
            If value IsNot Nothing Then sucursal_origen_id = value.id
        End Set
    End Property

    Private _Proveedor As proveedor
    Public Property Proveedor As proveedor
        Get
            If _Proveedor Is Nothing Then _Proveedor = Uno(Of proveedor)(proveedor_id)
            Return _Proveedor
        End Get
        Set(value As proveedor)
            _Proveedor = value
            If value IsNot Nothing Then proveedor_id = value.id
        End Set
    End Property

    Private _Comunicacion_Linea As comunicacion_linea
    Public Property Comunicacion_Linea As comunicacion_linea
        Get
            If _Comunicacion_Linea Is Nothing Then _Comunicacion_Linea = Uno(Of comunicacion_linea)(comunicacion_linea_id)
            Return _Comunicacion_Linea
        End Get
        Set(value As comunicacion_linea)
            _Comunicacion_Linea = value
            If value IsNot Nothing Then comunicacion_linea_id = value.id
        End Set
    End Property

    Private _lst_orden_extraordinaria As List(Of orden_extraordinaria)
    Public Property lst_orden_extraordinaria As List(Of orden_extraordinaria)
        Get
            If _lst_orden_extraordinaria Is Nothing Then
                ' A line with id 0 gets an empty list without querying; otherwise Muchos fetches
                ' the rows by orden_linea_id.
                _lst_orden_extraordinaria = If(id = 0, New List(Of orden_extraordinaria), Muchos(Of orden_extraordinaria)("orden_linea_id", id))
                ' Each loaded row is pointed back at this line, so its Orden_linea reuses this
                ' object. This happens only on the lazy path, not when a list is assigned.
                _lst_orden_extraordinaria.ForEach(Sub(x) x.Orden_linea = Me)
            End If
            Return _lst_orden_extraordinaria
        End Get
        Set(value As List(Of orden_extraordinaria))
            _lst_orden_extraordinaria = value
        End Set
    End Property

    Private _lstMovimiento As List(Of movimiento)
    ''' <summary>The stock movements made with this line.</summary>
    Public Property lstMovimiento As List(Of movimiento)
        Get
            ' A line with id 0 gets an empty list; otherwise movements are fetched by
            ' orden_linea_id on first read.
            If _lstMovimiento Is Nothing Then _lstMovimiento = If(id = 0, New List(Of movimiento), Muchos(Of movimiento)("orden_linea_id", id))
            Return _lstMovimiento
        End Get
        Set(value As List(Of movimiento))
            _lstMovimiento = value
        End Set
    End Property

#End Region

#Region "Calculados"

    Private _vOrdenLineaRecepcion As orden_linea
    ''' <summary>For a shipment: the reception that answered it (an empty line while none).</summary>
    Public Property vOrdenLineaRecepcion As orden_linea
        Get
            ' Never returns Nothing: a blank line stands for "not received yet", and the members
            ' below test its id = 0. Only the setter supplies a real reception.
            If _vOrdenLineaRecepcion Is Nothing Then _vOrdenLineaRecepcion = New orden_linea
            Return _vOrdenLineaRecepcion
        End Get
        Set(value As orden_linea)
            _vOrdenLineaRecepcion = value
        End Set
    End Property

    ''' <summary>When the shipment was received (Nothing while not).</summary>
    Public ReadOnly Property vFechaRecepcion As Date?
        Get
            ' With no reception the result is Nothing, which vDiasRecepcion replaces with the
            ' current time.
            If vOrdenLineaRecepcion.id = 0 Then Return Nothing
            Return vOrdenLineaRecepcion.fechahora
        End Get
    End Property

    Public ReadOnly Property vNroRecepcion As String
        Get
            ' Empty text while nothing has been received, otherwise the reception's comprobante
            ' number.
            Return If(vOrdenLineaRecepcion.id = 0, "", vOrdenLineaRecepcion.nro_comprobante.ToString)
        End Get
    End Property

    Public ReadOnly Property vUsuarioRecepcion As String
        Get
            Return If(vOrdenLineaRecepcion.id = 0, "", vOrdenLineaRecepcion.vUsuario)
        End Get
    End Property

    ''' <summary>Days from the shipment to its reception, or to today while it is not received.</summary>
    Public ReadOnly Property vDiasRecepcion As Long
        Get
            ' Uses the reception date when there is one, otherwise ClsMain.FechaHora, so an open
            ' shipment keeps ageing.
            Dim hasta = If(vFechaRecepcion, ClsMain.FechaHora)
            ' Whole days, rounded down: sent on day D at 10:00 and received on D+2 at 09:00 gives
            ' 1.96, which becomes 1.
            Return CLng(Math.Floor((hasta - fechahora).TotalDays))
        End Get
    End Property

    ''' <summary>The characteristic (its colour) for a workshop delay of that many days ("RETRASO TALLER n DIAS"), the largest not above it.</summary>
    Public Shared Function get_vCaracteristicaRetrasoTaller(dias As Long) As caracteristica
        Return CaracteristicaRetraso("RETRASO TALLER", dias)
    End Function

    Public Shared Function get_vCaracteristicaRetrasoSucursal(dias As Long) As caracteristica
        Return CaracteristicaRetraso("RETRASO SUCURSAL", dias)
    End Function

    Private Shared Function CaracteristicaRetraso(tipo As String, dias As Long) As caracteristica
        Dim elegida As New caracteristica
        Dim tope As Long = -1
        ' Every characteristic of that tipo is queried again on each call.
        For Each c In Lista(Of caracteristica)("WHERE t.tipo = @p0", Conexion, tipo)
            Dim n As Long
            ' The description's digits are concatenated and parsed, so "RETRASO TALLER 15 DIAS"
            ' gives 15; a description without digits fails TryParse and is skipped. With
            ' thresholds 5, 10 and 15 and dias 12, the 10 wins.
            If Long.TryParse(New String(c.descripcion.Where(Function(ch) Char.IsDigit(ch)).ToArray), n) AndAlso n <= dias AndAlso n > tope Then
                elegida = c
                tope = n
            End If
        Next
        ' When dias is below every threshold, the result is the blank New caracteristica. Because
        ' tope starts at -1, a threshold of 0 can also be chosen.
        Return elegida
    End Function

    Public ReadOnly Property vUsuario As String
        Get
            ' Trimmed first name and surname joined by one space; reading it loads Usuario if it
            ' is not cached.
            Return Usuario.nombre.Trim & " " & Usuario.apellido.Trim
        End Get
    End Property

    Public ReadOnly Property v_proveedor As String
        Get
            ' No workshop gives "" without any lookup.
            Return If(proveedor_id = 0, "", Proveedor.razon_social)
        End Get
    End Property

    Public ReadOnly Property v_nro_orden As String
        Get
            Return Orden.nro_orden
        End Get
    End Property

    Public ReadOnly Property v_productos As String
        Get
            Return Orden.v_Productos
        End Get
    End Property

    ''' <summary>The workshop of the line as named in its file (name and business name).</summary>
    Public ReadOnly Property v_proveedorLegajo As String
        Get
            If proveedor_id = 0 Then Return ""
            ' Blank parts are dropped and Distinct removes a repeat: fnombre "A" with razon_social
            ' "A" gives "A", while "A" and "B" give "A - B".
            Return String.Join(" - ", {Proveedor.fnombre, Proveedor.razon_social}.Where(Function(x) Not String.IsNullOrWhiteSpace(x)).Distinct)
        End Get
    End Property

    Public ReadOnly Property vSucursalDestino As String
        Get
            Return Sucursal.nombre
        End Get
    End Property

    ''' <summary>Where the order left from: the sending sucursal.</summary>
    Public ReadOnly Property vOrigen As String
        Get
            ' With no origin recorded, the destination sucursal's name is shown as the origin.
            Return If(sucursal_origen_id = 0, Sucursal.nombre, SucursalOrigen.nombre)
        End Get
    End Property

    ''' <summary>Where it went: the workshop, or the receiving sucursal.</summary>
    Public ReadOnly Property vDestino As String
        Get
            ' A workshop takes precedence: when proveedor_id > 0 the sucursal is not consulted.
            Return If(proveedor_id > 0, Proveedor.razon_social, Sucursal.nombre)
        End Get
    End Property

#End Region

End Class
