''' <summary>
''' A quote to a client (entidad_id), for a branch of the client, an equipment or a vehicle, with
''' its lines and its situations (presupuesto_caracteristica). A line is pending while part of its
''' quantity is not yet on a work order.
''' </summary>
Partial Public Class presupuesto
    Inherits EntidadBase

    Public Property nro_presupuesto As Integer
    Public Property fechahora As Date
    Public Property sucursal_id As Integer
    Public Property usuario_id As Integer
    Public Property entidad_id As Integer
    Public Property cliente_sucursal_id As Integer
    Public Property equipo_id As Integer
    Public Property vehiculo_id As Integer
    Public Property lista_precio_id As Integer
    Public Property punto_venta_id As Integer
    Public Property comunicacion_linea_id As Integer
    Public Property condicion_venta As String = ""
    Public Property forma_pago As String = ""
    Public Property vencimiento As Date
    Public Property observaciones As String = ""
    Public Property anulado As Boolean

    Public Sub FillBypresupuesto(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

#Region "Relaciones"

    Private _lstPresupuestoLinea As List(Of presupuesto_linea)
    Public Property lstPresupuestoLinea As List(Of presupuesto_linea)
        Get
            If _lstPresupuestoLinea Is Nothing Then
                _lstPresupuestoLinea = Muchos(Of presupuesto_linea)("presupuesto_id", id)
                For Each l In _lstPresupuestoLinea
                    l.Presupuesto = Me
                Next
            End If
            Return _lstPresupuestoLinea
        End Get
        Set(value As List(Of presupuesto_linea))
            _lstPresupuestoLinea = value
        End Set
    End Property

    Private _lst_PresupuestoCaracteristica As List(Of presupuesto_caracteristica)
    Public Property lst_PresupuestoCaracteristica As List(Of presupuesto_caracteristica)
        Get
            If _lst_PresupuestoCaracteristica Is Nothing Then _lst_PresupuestoCaracteristica = Muchos(Of presupuesto_caracteristica)("presupuesto_id", id)
            Return _lst_PresupuestoCaracteristica
        End Get
        Set(value As List(Of presupuesto_caracteristica))
            _lst_PresupuestoCaracteristica = value
        End Set
    End Property

    Private _ListaPrecio As lista_precio
    ''' <summary>The price list the quote was made with (id 0 when none).</summary>
    Public ReadOnly Property vListaPrecio As lista_precio
        Get
            If _ListaPrecio Is Nothing OrElse _ListaPrecio.id <> lista_precio_id Then _ListaPrecio = Uno(Of lista_precio)(lista_precio_id)
            Return _ListaPrecio
        End Get
    End Property

    Public ReadOnly Property vListaPrecioNombre As String
        Get
            Return vListaPrecio.nombre
        End Get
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

    Public ReadOnly Property vUsuario As String
        Get
            Return Usuario.login
        End Get
    End Property

    Private _Sucursal As sucursal
    Public ReadOnly Property vSucursal As String
        Get
            If _Sucursal Is Nothing Then _Sucursal = Uno(Of sucursal)(sucursal_id)
            Return _Sucursal.nombre
        End Get
    End Property

    Private _PuntoVenta As punto_venta
    Public Property PuntoVenta As punto_venta
        Get
            If _PuntoVenta Is Nothing Then _PuntoVenta = Uno(Of punto_venta)(punto_venta_id)
            Return _PuntoVenta
        End Get
        Set(value As punto_venta)
            _PuntoVenta = value
            If value IsNot Nothing Then punto_venta_id = value.id
        End Set
    End Property

    Private _Tramite_linea As tramite_linea
    ''' <summary>The procedure line this quote belongs to (id 0 when none).</summary>
    Public Property Tramite_linea As tramite_linea
        Get
            If _Tramite_linea Is Nothing Then
                _Tramite_linea = New tramite_linea
                _Tramite_linea.FillByPresupuesto(id, Conexion)
            End If
            Return _Tramite_linea
        End Get
        Set(value As tramite_linea)
            _Tramite_linea = value
        End Set
    End Property

    ''' <summary>Whether the procedure of this quote was confirmed by the client.</summary>
    Public ReadOnly Property v_TramiteClienteConfirmado As Boolean
        Get
            Return Tramite_linea.id > 0 AndAlso Tramite_linea.Tramite.confirmado
        End Get
    End Property

    Private _VehiculoEstadoPresupuesto As vehiculo_estado_presupuesto
    ''' <summary>The vehicle state recorded with this quote (a new empty one when none).</summary>
    Public Property VehiculoEstadoPresupuesto As vehiculo_estado_presupuesto
        Get
            If _VehiculoEstadoPresupuesto Is Nothing Then
                _VehiculoEstadoPresupuesto = New vehiculo_estado_presupuesto
                _VehiculoEstadoPresupuesto.FillByPresupuesto(id, Conexion)
            End If
            Return _VehiculoEstadoPresupuesto
        End Get
        Set(value As vehiculo_estado_presupuesto)
            _VehiculoEstadoPresupuesto = value
        End Set
    End Property

#End Region

#Region "Estado"

    Private ReadOnly Property LineasVigentes As List(Of presupuesto_linea)
        Get
            Return lstPresupuestoLinea.FindAll(Function(l) l.EstadoFila <> "D")
        End Get
    End Property

    ''' <summary>Not expired and some line still has quantity not on a work order.</summary>
    Public ReadOnly Property vPendiente As Boolean
        Get
            Return Not vVencido AndAlso LineasVigentes.Exists(Function(l) l.vPendiente)
        End Get
    End Property

    ''' <summary>Not expired and nothing of it is on a work order yet.</summary>
    Public ReadOnly Property vPendienteTotal As Boolean
        Get
            Return Not vVencido AndAlso LineasVigentes.Count > 0 AndAlso LineasVigentes.All(Function(l) l.vCantidadPendienteAOT = l.cantidad)
        End Get
    End Property

    ''' <summary>Not expired, part of it on work orders and part still pending.</summary>
    Public ReadOnly Property vAsignadoParcial As Boolean
        Get
            Return vPendiente AndAlso Not vPendienteTotal
        End Get
    End Property

    ''' <summary>All of it is on work orders.</summary>
    Public ReadOnly Property vAsignado As Boolean
        Get
            Return LineasVigentes.Count > 0 AndAlso Not LineasVigentes.Exists(Function(l) l.vPendiente)
        End Get
    End Property

    ''' <summary>Its validity date has passed.</summary>
    Public ReadOnly Property vVencido As Boolean
        Get
            Return vencimiento <> Date.MinValue AndAlso vencimiento.Date < Date.Today
        End Get
    End Property

    Public ReadOnly Property vCondicionVentaAdic As String
        Get
            Return condicion_venta
        End Get
    End Property

    Public ReadOnly Property vFormaPago As String
        Get
            Return forma_pago
        End Get
    End Property

    Public ReadOnly Property vPrecioTotal As Decimal
        Get
            Return LineasVigentes.Sum(Function(l) l.vTotalLinea)
        End Get
    End Property

    ''' <summary>The numbers of the work orders that hold its lines ("12, 15").</summary>
    Public ReadOnly Property vOrdenesTrabajoNro As String
        Get
            If id = 0 Then Return ""
            Return Convert.ToString(Escalar("SELECT GROUP_CONCAT(DISTINCT o.nro_orden ORDER BY o.nro_orden SEPARATOR ', ') FROM orden o WHERE o.id IN (" &
                "SELECT ot.orden_id FROM orden_trabajo ot JOIN presupuesto_linea pl ON pl.id = ot.presupuesto_linea_id WHERE pl.presupuesto_id = @p0 UNION " &
                "SELECT op.orden_id FROM orden_producto_stk op JOIN presupuesto_linea pl ON pl.id = op.presupuesto_linea_id WHERE pl.presupuesto_id = @p0)", Conexion, id))
        End Get
    End Property

#End Region

    ''' <summary>The lines to show in a grid (each exposes itself as PresupuestoLinea): those given, or the quote's own not marked "D".</summary>
    Public Function GetSourceLineas(lineas As List(Of presupuesto_linea)) As List(Of presupuesto_linea)
        Return If(lineas, LineasVigentes)
    End Function

    ''' <summary>A copy with copies of its lines and situations (ids kept; the caller clears them to make a new quote).</summary>
    Public Function CloneAll() As presupuesto
        Dim c = Clone()
        c.lstPresupuestoLinea = lstPresupuestoLinea.Select(Function(l)
                                                                 Dim cl = DirectCast(l.Clone(), presupuesto_linea)
                                                                 cl.Presupuesto = c
                                                                 Return cl
                                                             End Function).ToList
        c.lst_PresupuestoCaracteristica = lst_PresupuestoCaracteristica.Select(Function(x) DirectCast(x.Clone(), presupuesto_caracteristica)).ToList
        Return c
    End Function

    ''' <summary>The quotes made between desde and hasta that have situations, with them loaded.</summary>
    Public Shared Function FillListConCaracteristicas(desde As Date, hasta As Date) As List(Of presupuesto)
        Dim lst = Lista(Of presupuesto)("WHERE t.fechahora BETWEEN @p0 AND @p1 AND EXISTS (SELECT 1 FROM presupuesto_caracteristica pc WHERE pc.presupuesto_id = t.id) ORDER BY t.fechahora", Conexion, desde, hasta)
        Dim caracs = Lista(Of presupuesto_caracteristica)("WHERE t.presupuesto_id IN (@p0) ORDER BY t.inicio", Conexion, lst.Select(Function(p) p.id).ToList)
        For Each p In lst
            p.lst_PresupuestoCaracteristica = caracs.FindAll(Function(c) c.presupuesto_id = p.id)
        Next
        Return lst
    End Function

#Region "Cliente y producto"

    Private _Cliente As cliente
    Public Property Cliente As cliente
        Get
            If _Cliente Is Nothing Then _Cliente = Uno(Of cliente)(entidad_id)
            Return _Cliente
        End Get
        Set(value As cliente)
            _Cliente = value
            If value IsNot Nothing Then entidad_id = value.id
        End Set
    End Property

    Private _ClienteSucursal As cliente_sucursal
    Public Property ClienteSucursal As cliente_sucursal
        Get
            If _ClienteSucursal Is Nothing Then _ClienteSucursal = Uno(Of cliente_sucursal)(cliente_sucursal_id)
            Return _ClienteSucursal
        End Get
        Set(value As cliente_sucursal)
            _ClienteSucursal = value
            If value IsNot Nothing Then cliente_sucursal_id = value.id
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

    Public ReadOnly Property vCliente As String
        Get
            Return Cliente.ApeyNom
        End Get
    End Property

    Public ReadOnly Property vClienteSucursal As String
        Get
            Return ClienteSucursal.nombre
        End Get
    End Property

    ''' <summary>"código - descripción" of the equipment ("" when none).</summary>
    Public ReadOnly Property vEquipo As String
        Get
            If equipo_id = 0 Then Return ""
            Return (Equipo.codigo.Trim & " - " & Equipo.descripcion.Trim).Trim(" "c, "-"c)
        End Get
    End Property

    ''' <summary>Plate and model of the vehicle ("" when none).</summary>
    Public ReadOnly Property vVehiculo As String
        Get
            If vehiculo_id = 0 Then Return ""
            Return (Vehiculo.chapa.Trim & " " & Uno(Of modelo)(Vehiculo.modelo_id).nombre.Trim).Trim
        End Get
    End Property

#End Region

#Region "Situaciones y comunicaciones"

    Private _Comunicacion_linea As comunicacion_linea
    ''' <summary>The communication line that recorded the quote (id 0 when none); new situations join its communication.</summary>
    Public Property Comunicacion_linea As comunicacion_linea
        Get
            If _Comunicacion_linea Is Nothing Then _Comunicacion_linea = Uno(Of comunicacion_linea)(comunicacion_linea_id)
            Return _Comunicacion_linea
        End Get
        Set(value As comunicacion_linea)
            _Comunicacion_linea = value
            If value IsNot Nothing Then comunicacion_linea_id = value.id
        End Set
    End Property

    ''' <summary>The characteristic that marks an expired quote (VENCIDO of tipo PRESUPUESTO.SITUACION; id 0 when not set up).</summary>
    Public Shared ReadOnly Property vCaracteristicaVencimiento As caracteristica
        Get
            Return caracteristica.getCaracteristica("VENCIDO", "PRESUPUESTO.SITUACION", False, True, False)
        End Get
    End Property

    ''' <summary>The open situations, one a line.</summary>
    Public ReadOnly Property v_Situaciones As String
        Get
            Return String.Join(vbCrLf, lst_PresupuestoCaracteristica.FindAll(Function(c) Not c.vFinalizada).Select(Function(c) c.Caracteristica.descripcion.Trim & If(c.observacion_inicio.Trim = "", "", ": " & c.observacion_inicio.Trim)))
        End Get
    End Property

#End Region

    ''' <summary>A copy of the column values (typed, so that the screens' constructors taking a presupuesto are chosen).</summary>
    Public Shadows Function Clone() As presupuesto
        Return DirectCast(MyBase.Clone(), presupuesto)
    End Function

End Class
