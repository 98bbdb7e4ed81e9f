''' <summary>
''' A job of an order: a trabajo_precio at an agreed price (for the client) and cost (of the
''' workshop), each with its discount; anulado is the voiding date (1900-01-01 = in force).
''' </summary>
Partial Public Class orden_trabajo
    Inherits EntidadBase

    ''' <summary>
    ''' This sentinel date marks a line in force. It is shared as the default and the query value of
    ''' orden_producto_stk.anulado.
    ''' </summary>
    Public Shared ReadOnly SinAnular As New Date(1900, 1, 1)

    Public Property orden_id As Integer
    Public Property trabajo_precio_id As Integer
    Public Property trabajo_modelo_id As Integer
    ''' <summary>
    ''' The agreed price is what the client pays, and costo_pactado is what the workshop charges.
    ''' Each has its own discount and its own promotion line.
    ''' </summary>
    Public Property precio_pactado As Decimal
    Public Property costo_pactado As Decimal
    Public Property bonificacion_cliente As Decimal
    Public Property bonificacion_proveedor As Decimal
    Public Property promocion_linea_cliente_id As Integer
    Public Property promocion_linea_proveedor_id As Integer
    Public Property presupuesto_linea_id As Integer
    Public Property usuario_id As Integer
    Public Property observacion As String = ""
    Public Property anulado As Date = SinAnular

    Public Sub FillByOrden_trabajo(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Public Shared Function FillListByOrdenIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of orden_trabajo)
        ' All ids go in one IN list bound to @p0. The rows are ordered by job id, not by order.
        Return Lista(Of orden_trabajo)("WHERE t.orden_id IN (@p0) ORDER BY t.id", conn, ids)
    End Function

    ''' <summary>The order jobs made with a trabajo_precio.</summary>
    Public Shared Function FillListByTrabajo(trabajoPrecioId As Integer, conn As MySqlConnection) As List(Of orden_trabajo)
        Return Lista(Of orden_trabajo)("WHERE t.trabajo_precio_id = @p0 ORDER BY t.id", conn, trabajoPrecioId)
    End Function

#Region "Relaciones"

    Private _Orden As orden
    Public Property Orden As orden
        Get
            If _Orden Is Nothing Then _Orden = Uno(Of orden)(orden_id)
            Return _Orden
        End Get
        Set(value As orden)
            _Orden = value
            ' Assigning an order that is not yet saved keeps the previous orden_id.
            If value IsNot Nothing AndAlso value.id <> 0 Then orden_id = value.id
        End Set
    End Property

    Private _Trabajo_precio As trabajo_precio
    Public Property Trabajo_precio As trabajo_precio
        Get
            If _Trabajo_precio Is Nothing Then _Trabajo_precio = Uno(Of trabajo_precio)(trabajo_precio_id)
            Return _Trabajo_precio
        End Get
        Set(value As trabajo_precio)
            _Trabajo_precio = value
            If value IsNot Nothing Then trabajo_precio_id = value.id
        End Set
    End Property

    Private _Usuario As usuario
    ''' <summary>The mechanic responsible for the job.</summary>
    Public Property Usuario As usuario
        Get
            If _Usuario Is Nothing Then _Usuario = Uno(Of usuario)(usuario_id)
            Return _Usuario
        End Get
        Set(value As usuario)
            _Usuario = value
            ' Unlike the other setters, Nothing resets usuario_id to 0, which makes vUsuario
            ' return an empty string.
            usuario_id = If(value Is Nothing, 0, value.id)
        End Set
    End Property

    Private _PresupuestoLinea As presupuesto_linea
    Public Property PresupuestoLinea As presupuesto_linea
        Get
            If _PresupuestoLinea Is Nothing Then _PresupuestoLinea = Uno(Of presupuesto_linea)(presupuesto_linea_id)
            Return _PresupuestoLinea
        End Get
        Set(value As presupuesto_linea)
            _PresupuestoLinea = value
            If value IsNot Nothing Then presupuesto_linea_id = value.id
        End Set
    End Property

    Private _PromocionLineaCliente As promocion_linea
    Public Property PromocionLineaCliente As promocion_linea
        Get
            If _PromocionLineaCliente Is Nothing Then _PromocionLineaCliente = Uno(Of promocion_linea)(promocion_linea_cliente_id)
            Return _PromocionLineaCliente
        End Get
        Set(value As promocion_linea)
            ' Neither promotion setter updates its id column, so promocion_linea_cliente_id and
            ' promocion_linea_proveedor_id keep their stored values.
            _PromocionLineaCliente = value
        End Set
    End Property

    Private _PromocionLineaProveedor As promocion_linea
    Public Property PromocionLineaProveedor As promocion_linea
        Get
            If _PromocionLineaProveedor Is Nothing Then _PromocionLineaProveedor = Uno(Of promocion_linea)(promocion_linea_proveedor_id)
            Return _PromocionLineaProveedor
        End Get
        Set(value As promocion_linea)
            _PromocionLineaProveedor = value
        End Set
    End Property

    Private _lstOrdenExtraordinaria As List(Of orden_extraordinaria)
    ''' <summary>The shipments/receptions (to workshops) this job went with.</summary>
    Public Property lstOrdenExtraordinaria As List(Of orden_extraordinaria)
        Get
            ' An unsaved job gets an empty list without a query. That list stays cached after
            ' saving until the setter replaces it.
            If _lstOrdenExtraordinaria Is Nothing Then _lstOrdenExtraordinaria = If(id = 0, New List(Of orden_extraordinaria), Muchos(Of orden_extraordinaria)("orden_trabajo_id", id))
            Return _lstOrdenExtraordinaria
        End Get
        Set(value As List(Of orden_extraordinaria))
            _lstOrdenExtraordinaria = value
        End Set
    End Property

    Private _FacturaLineaOrden As factura_linea_orden
    ''' <summary>The invoice link that billed this job (id 0 while not billed).</summary>
    Public ReadOnly Property FacturaLineaOrden As factura_linea_orden
        Get
            If _FacturaLineaOrden Is Nothing Then
                _FacturaLineaOrden = New factura_linea_orden
                ' The link is loaded once. A billing made afterwards is not seen by this instance.
                _FacturaLineaOrden.FillByOrdenTrabajo(id, Conexion)
            End If
            Return _FacturaLineaOrden
        End Get
    End Property

#End Region

#Region "Calculados"

    Public ReadOnly Property vAnulado As Boolean
        Get
            ' The sentinel and Date.MinValue both mean in force, the same rule as
            ' orden_producto_stk.vAnulado.
            Return anulado <> SinAnular AndAlso anulado <> Date.MinValue
        End Get
    End Property

    ''' <summary>Whether the job already went to a workshop.</summary>
    Public ReadOnly Property vAsignado As Boolean
        Get
            Return lstOrdenExtraordinaria.Count > 0
        End Get
    End Property

    Public ReadOnly Property vCodTrabajo As String
        Get
            ' Reading this loads the trabajo_precio on first use.
            Return CStr(Trabajo_precio.nro_trabajo)
        End Get
    End Property

    Public ReadOnly Property v_codigoTrab As String
        Get
            Return vCodTrabajo
        End Get
    End Property

    ''' <summary>The job's own description (of its price row).</summary>
    Public ReadOnly Property vDescripcionOriginal As String
        Get
            Return Trabajo_precio.v_trabajo_observacion
        End Get
    End Property

    Public ReadOnly Property v_descripcion_trabajo As String
        Get
            Return vDescripcionOriginal
        End Get
    End Property

    ''' <summary>The observation written on the order, else the job's description.</summary>
    Public ReadOnly Property v_trabajoObservacion As String
        Get
            ' Blank observations fall back to the price row's description. Others are trimmed.
            Return If(String.IsNullOrWhiteSpace(observacion), vDescripcionOriginal, observacion.Trim)
        End Get
    End Property

    ''' <summary>The job as a shipment lists it: its text and what the workshop charges, e.g. "Cambio de pila: 100.00".</summary>
    Public ReadOnly Property v_trabajoObservacionCosto As String
        Get
            ' vCosto is net of the supplier discount. For example, a cost of 120 with 20 off shows
            ' 100.00.
            Return v_trabajoObservacion & ": " & vCosto.ToString("N2")
        End Get
    End Property

    Public ReadOnly Property vCodDescripcion As String
        Get
            Return vCodTrabajo & " - " & vDescripcionOriginal
        End Get
    End Property

    Public ReadOnly Property vCodTrabajoObservacion As String
        Get
            Return vCodTrabajo & " - " & v_trabajoObservacion
        End Get
    End Property

    Public ReadOnly Property vDescripcionCompleta As String
        Get
            Return vCodTrabajoObservacion
        End Get
    End Property

    Public ReadOnly Property vUsuario As String
        Get
            ' Checking usuario_id 0 first avoids loading a user. Each part is trimmed and then the
            ' whole, so a missing surname leaves no trailing space.
            Return If(usuario_id = 0, "", (Usuario.nombre.Trim & " " & Usuario.apellido.Trim).Trim)
        End Get
    End Property

    Public ReadOnly Property vPromocionCliImp As Decimal
        Get
            Return bonificacion_cliente
        End Get
    End Property

    Public ReadOnly Property vPromocionProvImp As Decimal
        Get
            Return bonificacion_proveedor
        End Get
    End Property

    Public ReadOnly Property vSubTotalPrecio As Decimal
        Get
            ' For example, a price of 1000 with a client discount of 100 gives 900. The result is
            ' not rounded.
            Return precio_pactado - bonificacion_cliente
        End Get
    End Property

    Public ReadOnly Property vSubTotalCosto As Decimal
        Get
            ' The cost side mirrors the price side, using the supplier discount.
            Return costo_pactado - bonificacion_proveedor
        End Get
    End Property

    ''' <summary>What the workshop charges for the job, net of its discount.</summary>
    Public ReadOnly Property vCosto As Decimal
        Get
            Return vSubTotalCosto
        End Get
    End Property

    Public ReadOnly Property v_costoPesos As Decimal
        Get
            ' This is the gross cost, before bonificacion_proveedor. Unlike vCosto, the discount
            ' is not taken off.
            Return costo_pactado
        End Get
    End Property

    Public ReadOnly Property vCostoPactadoPesosJC As String
        Get
            ' This property and v_costoPesosJC return the same encoding of costo_pactado.
            Return ValoresOrden.CodigoJC(costo_pactado)
        End Get
    End Property

    Public ReadOnly Property v_costoPesosJC As String
        Get
            Return ValoresOrden.CodigoJC(costo_pactado)
        End Get
    End Property

    Public ReadOnly Property vBonificacionProveedorJC As String
        Get
            Return ValoresOrden.CodigoJC(bonificacion_proveedor)
        End Get
    End Property

    Public ReadOnly Property vSubTotalCostoJC As String
        Get
            Return ValoresOrden.CodigoJC(vSubTotalCosto)
        End Get
    End Property

    ''' <summary>The state of the order's equipment recorded with the order.</summary>
    Public ReadOnly Property vOrdenEstadoEquipo As String
        Get
            Dim ee = Orden.vEquipoEstado
            ' An order with no equipment state (id 0) gives an empty string. The date uses the
            ' current culture's short format.
            Return If(ee.id = 0, "", (ee.fechahora.ToShortDateString & " " & ee.observaciones).Trim)
        End Get
    End Property

    ''' <summary>Marks the job in the grouped views: its ant is the marker itself when the job is voided.</summary>
    Public Class MarcaGrupal
        ''' <summary>
        ''' ant points to the marker itself only for a voided job. For a job in force it stays
        ''' Nothing.
        ''' </summary>
        Public Property ant As MarcaGrupal

        Public Shared Operator =(a As MarcaGrupal, b As MarcaGrupal) As Boolean
            ' Equality is by reference, so two markers are equal only when they are the same
            ' instance.
            Return a Is b
        End Operator

        Public Shared Operator <>(a As MarcaGrupal, b As MarcaGrupal) As Boolean
            Return a IsNot b
        End Operator
    End Class

    Public ReadOnly Property id_Fecha_Hora_Orden_Producto_Stk_Estado_Grupal As MarcaGrupal
        Get
            ' A new marker is built on each read, so two reads never compare equal. Only the
            ' self-reference tells voided jobs apart.
            Dim m As New MarcaGrupal
            If vAnulado Then m.ant = m
            Return m
        End Get
    End Property

    Public ReadOnly Property vOrdenFechaHora As Date
        Get
            Return Orden.fecha_hora
        End Get
    End Property

    Public ReadOnly Property vOrdenClienteSucursal As String
        Get
            ' Checking for 0 first avoids loading a branch that does not exist.
            Return If(Orden.cliente_sucursal_id = 0, "", Orden.ClienteSucursal.nombre)
        End Get
    End Property

    Public ReadOnly Property vOrdenEquipo As String
        Get
            ' Without equipment (equipo_id 0), an empty code is returned and nothing is loaded.
            Return If(Orden.equipo_id = 0, "", Orden.Equipo.codigo)
        End Get
    End Property

    ''' <summary>The price list the job was priced with (kept in the extra-values bag).</summary>
    Public Property vAdicListaPrecioId As Integer
        Get
            Return CInt(ValoresOrden.Dec(Me, "lista_precio_id"))
        End Get
        Set(value As Integer)
            setAdicional("lista_precio_id", value)
        End Set
    End Property

    ''' <summary>The position of the line in the quote it came from.</summary>
    Public Property vOrdenAdic As Integer
        Get
            ' The position is read from the bag and rounded by CInt. The setter writes it back
            ' there only, leaving every column unchanged.
            Return CInt(ValoresOrden.Dec(Me, "orden"))
        End Get
        Set(value As Integer)
            setAdicional("orden", value)
        End Set
    End Property

#End Region

End Class
