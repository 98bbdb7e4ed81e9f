''' <summary>
''' One unit of a producto (its own row in producto_stk, with producto_id). It carries the
''' producto's data too (DatosFromProducto, done on every load); its place is the deposit of its
''' last movement.
''' </summary>
Partial Public Class producto_stk
    Inherits producto

    Public Property producto_id As Integer
    Public Property nro_serie As String = ""
    Public Property observaciones As String = ""
    Public Property alta As Date

    ''' <summary>Quantity taken when the unit goes into an order (not stored).</summary>
    Public Property cantidad As Decimal = 1

    Public Overrides ReadOnly Property Tabla As String
        Get
            Return "producto_stk"
        End Get
    End Property

    Private _Producto As producto
    Public Property Producto As producto
        Get
            If _Producto Is Nothing Then _Producto = Uno(Of producto)(producto_id)
            Return _Producto
        End Get
        Set(value As producto)
            _Producto = value
            If value IsNot Nothing Then producto_id = value.id
        End Set
    End Property

    ''' <summary>The sale price of its producto (in the producto's listaPrecioId).</summary>
    Public Overrides ReadOnly Property vPrecioVta As Decimal
        Get
            Return Producto.vPrecioVta
        End Get
    End Property

    Public ReadOnly Property v_PrecioPublico As Decimal
        Get
            Return vPrecioVta
        End Get
    End Property

    Public ReadOnly Property v_ProductoDescripcion As String
        Get
            Return descripcion
        End Get
    End Property

    Public ReadOnly Property v_CodigoBarra As String
        Get
            Return cod_bar
        End Get
    End Property

    ''' <summary>Copies the producto's column values into this unit (and producto_id).</summary>
    Public Sub DatosFromProducto()
        Dim p = Producto
        If p.id <> 0 Then producto_id = p.id
        For Each col In Columnas("producto")
            col.SetValue(Me, col.GetValue(p, Nothing), Nothing)
        Next
    End Sub

    Protected Overrides Sub LimpiarRelaciones()
        MyBase.LimpiarRelaciones()
        If id <> 0 AndAlso producto_id <> 0 Then DatosFromProducto()
    End Sub

    Public Overrides Function Clone() As Object
        Dim c As producto_stk = MyBase.Clone()
        For Each col In Columnas("producto")
            col.SetValue(c, col.GetValue(Me, Nothing), Nothing)
        Next
        Return c
    End Function

    Public Sub FillByproducto_stk(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    ''' <summary>Units of the query, each with its producto's data.</summary>
    Private Shared Function ListaStk(sqlResto As String, conn As MySqlConnection, ParamArray valores() As Object) As List(Of producto_stk)
        Dim lst = Lista(Of producto_stk)(sqlResto, conn, valores)
        Dim productos = Lista(Of producto)("WHERE t.id IN (@p0)", conn, lst.Select(Function(x) x.producto_id).Distinct.ToList).ToDictionary(Function(p) p.id)
        For Each ps In lst
            If productos.ContainsKey(ps.producto_id) Then ps.Producto = productos(ps.producto_id) : ps.DatosFromProducto()
        Next
        Return lst
    End Function

#Region "Propiedades"

    Private _lst_PropiedadProducto_stk As List(Of propiedad_producto_stk)
    ''' <summary>Every property row of the unit, over time.</summary>
    Public Property lst_PropiedadProducto_stk As List(Of propiedad_producto_stk)
        Get
            If _lst_PropiedadProducto_stk Is Nothing Then _lst_PropiedadProducto_stk = If(id = 0, New List(Of propiedad_producto_stk), Lista(Of propiedad_producto_stk)("WHERE t.producto_stk_id = @p0 ORDER BY t.fecha_hora, t.id", Conexion, id))
            Return _lst_PropiedadProducto_stk
        End Get
        Set(value As List(Of propiedad_producto_stk))
            _lst_PropiedadProducto_stk = value
        End Set
    End Property

    Private Shared Function UltimaPorPropiedad(filas As IEnumerable(Of propiedad_producto_stk)) As List(Of propiedad_producto_stk)
        Return filas.GroupBy(Function(x) x.propiedad_id).Select(Function(g) g.OrderBy(Function(x) x.fecha_hora).ThenBy(Function(x) x.id).Last).ToList
    End Function

    Private _v_lst_UltimasPropiedadesProducto_stk As List(Of propiedad_producto_stk)
    ''' <summary>The current value of each property (its latest row); kept, so that edits to it can be saved.</summary>
    Public Property v_lst_UltimasPropiedadesProducto_stk As List(Of propiedad_producto_stk)
        Get
            If _v_lst_UltimasPropiedadesProducto_stk Is Nothing Then _v_lst_UltimasPropiedadesProducto_stk = UltimaPorPropiedad(lst_PropiedadProducto_stk)
            Return _v_lst_UltimasPropiedadesProducto_stk
        End Get
        Set(value As List(Of propiedad_producto_stk))
            _v_lst_UltimasPropiedadesProducto_stk = value
        End Set
    End Property

    ''' <summary>The value of each property recorded between desde and hasta (the latest one in the span).</summary>
    Public Function v_lstPropiedadesProductoStk(desde As Date, hasta As Date) As List(Of propiedad_producto_stk)
        Return UltimaPorPropiedad(lst_PropiedadProducto_stk.Where(Function(x) x.fecha_hora >= desde AndAlso x.fecha_hora <= hasta))
    End Function

    Public Function get_v_lstPropiedadesProductoStk(desde As Date, hasta As Date) As List(Of propiedad_producto_stk)
        Return v_lstPropiedadesProductoStk(desde, hasta)
    End Function

#End Region

#Region "Movimientos"

    Private _lst_Movimiento As List(Of movimiento)
    ''' <summary>The unit's movements, oldest first (by fechahora, then id).</summary>
    Public Property lst_Movimiento As List(Of movimiento)
        Get
            If _lst_Movimiento Is Nothing Then _lst_Movimiento = Lista(Of movimiento)("WHERE t.producto_stk_id = @p0 ORDER BY t.fechahora, t.id", Conexion, id)
            Return _lst_Movimiento
        End Get
        Set(value As List(Of movimiento))
            _lst_Movimiento = value
        End Set
    End Property

    ''' <summary>The last movement (an empty one where the unit has none).</summary>
    Public ReadOnly Property vUltimoMovimiento As movimiento
        Get
            Return If(lst_Movimiento.LastOrDefault, New movimiento)
        End Get
    End Property

    ''' <summary>The deposit of the last movement.</summary>
    Public ReadOnly Property vUltimoDeposito As deposito
        Get
            Return vUltimoMovimiento.Deposito
        End Get
    End Property

    ''' <summary>When the unit last entered a deposit.</summary>
    Public ReadOnly Property vUltimoIngreso As Date
        Get
            Dim m = lst_Movimiento.LastOrDefault(Function(x) x.Movimiento_estado.efecto = "INGRESO")
            Return If(m Is Nothing, Nothing, m.fechahora)
        End Get
    End Property

    ''' <summary>
    ''' Whether the unit is in stock: its last movement is an ingreso, into the given deposit
    ''' (a deposito or its id; Nothing or 0: into any deposit).
    ''' </summary>
    Public Function isStock(Optional enDeposito As Object = Nothing) As Boolean
        Dim depId As Integer = If(TypeOf enDeposito Is deposito, DirectCast(enDeposito, deposito).id, If(enDeposito Is Nothing, 0, CInt(enDeposito)))
        Dim ultimo = vUltimoMovimiento
        If ultimo.id = 0 OrElse ultimo.Movimiento_estado.efecto <> "INGRESO" Then Return False
        Return depId = 0 OrElse ultimo.deposito_id = depId
    End Function

    Public Function get_isStock(enDeposito As Object) As Boolean
        Return isStock(enDeposito)
    End Function

    ' The last movement of each unit, for the stock queries below.
    Private Const UltimoMov As String = "JOIN movimiento m ON m.id = (SELECT m2.id FROM movimiento m2 WHERE m2.producto_stk_id = t.id ORDER BY m2.fechahora DESC, m2.id DESC LIMIT 1) " &
                                        "JOIN movimiento_estado me ON me.id = m.movimiento_estado_id AND me.efecto = 'INGRESO' "

    ''' <summary>A unit of the product in stock in the deposit, other than the ids given; Nothing where there is none.</summary>
    Public Shared Function BuscarProductoEnStockDeposito(productoId As Integer, depositoId As Integer, idsExcluidos As List(Of Integer)) As producto_stk
        Return ListaStk(UltimoMov & "WHERE t.producto_id = @p0 AND m.deposito_id = @p1 AND t.id NOT IN (@p2) ORDER BY t.id LIMIT 1",
                        Conexion, productoId, depositoId, If(idsExcluidos, New List(Of Integer)).Concat({0}).ToList).FirstOrDefault
    End Function

    ''' <summary>
    ''' Units in stock: of the products productoIds (where given), in deposits of the sucursal
    ''' (where not 0) whose sector is of tipoSector (where not empty), leaving out the ids of
    ''' idsExcluir (a comma-joined id list). The further filters of the stock screen are not used by
    ''' this module's callers.
    ''' </summary>
    Public Shared Function FillListByParameters(incluirSinStock As Boolean, idsExcluir As String, codBar As String, descripcion As String, nroSerie As String, observaciones As String,
                                                sucursalId As Integer, depositoId As Integer, rubroId As Integer, soloPropios As Boolean, entidadId As Integer, marca As String,
                                                conPropiedades As Boolean, soloExternos As Boolean, lstDepositos As Object, tipoSector As String, proveedorId As Integer, clienteId As Integer,
                                                productoIds As List(Of Integer), ParamArray otrosFiltros() As Object) As List(Of producto_stk)
        Dim sql = UltimoMov & "JOIN deposito d ON d.id = m.deposito_id LEFT JOIN sector s ON s.id = d.sector_id " &
                  "WHERE (@p0 = 0 OR d.sucursal_id = @p0) AND (@p1 = '' OR s.tipo = @p1) AND (@p2 = 0 OR m.deposito_id = @p2)"
        If productoIds IsNot Nothing Then sql &= " AND t.producto_id IN (@p3)"
        If Not String.IsNullOrWhiteSpace(idsExcluir) Then sql &= " AND t.id NOT IN (" & idsExcluir & ")"
        Return ListaStk(sql & " ORDER BY t.id", Conexion, sucursalId, If(tipoSector, ""), depositoId, productoIds)
    End Function

    ''' <summary>The units that came into the client's orders (each once).</summary>
    Public Shared Function FillListByOrdenesCliente(clienteId As Integer, conn As MySqlConnection) As List(Of producto_stk)
        Return ListaStk("WHERE t.id IN (SELECT ops.producto_stk_id FROM orden_producto_stk ops JOIN orden o ON o.id = ops.orden_id WHERE o.cliente_id = @p0 AND o.anulado = 0) ORDER BY t.id DESC", conn, clienteId)
    End Function

#End Region

End Class
