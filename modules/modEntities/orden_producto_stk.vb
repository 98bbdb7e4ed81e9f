''' <summary>
''' A product of an order: the client's own product (tipo PRODUCTO_STK), a part or fornitura put in,
''' a loaned one (PRODUCTO_PRESTAMO) or a catalogue product still without its stock unit; anulado is
''' the voiding date (1900-01-01 = in force).
''' </summary>
Partial Public Class orden_producto_stk
    Inherits EntidadBase

    Public Property orden_id As Integer
    Public Property producto_stk_id As Integer
    Public Property producto_id As Integer
    Public Property deposito_id As Integer
    Public Property presupuesto_linea_id As Integer
    Public Property promocion_linea_id As Integer
    Public Property tipo As String = ""
    Public Property descripcion As String = ""
    ''' <summary>
    ''' A new line defaults to one unit, so vSubTotal is the agreed price until a quantity is set.
    ''' </summary>
    Public Property cantidad As Decimal = 1
    Public Property precio_pactado As Decimal
    Public Property bonificacion As Decimal
    ''' <summary>
    ''' vAnulado treats this sentinel and Date.MinValue as in force, and the queries accept a NULL
    ''' date or the sentinel.
    ''' </summary>
    Public Property anulado As Date = orden_trabajo.SinAnular

    ''' <summary>The extra value naming the order (its number) this product relates to.</summary>
    Public Shared ReadOnly Property vNombreAdicOrdenRelacionada As String
        Get
            Return "orden_relacionada"
        End Get
    End Property

    Public Sub FillByOrden_producto_stk(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    ''' <summary>The products a client brought in his orders (not annulled orders, not voided lines).</summary>
    Public Shared Function FillListByCliente(conn As MySqlConnection, clienteId As Integer) As List(Of orden_producto_stk)
        ' The join excludes lines of annulled orders, and the producto_stk_id filter keeps only
        ' lines tied to a stock unit. The rows are ordered by order date, then by line id. @p0 is
        ' the client and @p1 is the in-force sentinel.
        Return Lista(Of orden_producto_stk)("JOIN orden o ON o.id = t.orden_id WHERE o.cliente_id = @p0 AND o.anulado = 0 AND t.producto_stk_id > 0 AND (t.anulado IS NULL OR t.anulado = @p1) ORDER BY o.fecha_hora, t.id",
                                            conn, clienteId, orden_trabajo.SinAnular)
    End Function

    ''' <summary>The lines of catalogue products still waiting for their stock unit, of the orders of a sucursal (0 = all), oldest first.</summary>
    Public Shared Function FillListByStockPendiente(conn As MySqlConnection, sucursalId As Integer, desde As Date?) As List(Of orden_producto_stk)
        ' A pending line has a catalogue product but neither a stock unit nor a deposit. Once
        ' either is set, the line drops out of this list.
        Dim sql = "JOIN orden o ON o.id = t.orden_id WHERE o.anulado = 0 AND t.producto_id > 0 AND t.producto_stk_id = 0 AND t.deposito_id = 0 AND (t.anulado IS NULL OR t.anulado = @p0)"
        ' Parameters are positional, so all three values are always passed even when a clause is
        ' left out. For example, with sucursalId 0 and desde Nothing only @p0 is used.
        If sucursalId > 0 Then sql &= " AND o.sucursal_id = @p1"
        If desde.HasValue Then sql &= " AND o.fecha_hora >= @p2"
        ' desde is cut to its date, so the filter starts at midnight of that day. When desde is
        ' Nothing, the default date is passed but never referenced.
        Return Lista(Of orden_producto_stk)(sql & " ORDER BY o.fecha_hora, t.id", conn, orden_trabajo.SinAnular, sucursalId, desde.GetValueOrDefault.Date)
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
            ' An unsaved order (id 0) is cached without changing orden_id, so the old id stays
            ' until an order with an id is assigned.
            If value IsNot Nothing AndAlso value.id <> 0 Then orden_id = value.id
        End Set
    End Property

    Private _Producto_stk As producto_stk
    Public Property Producto_stk As producto_stk
        Get
            If _Producto_stk Is Nothing Then _Producto_stk = Uno(Of producto_stk)(producto_stk_id)
            Return _Producto_stk
        End Get
        Set(value As producto_stk)
            _Producto_stk = value
            If value IsNot Nothing Then producto_stk_id = value.id
        End Set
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

    Private _ProductoCantidad As producto_cantidad
    ''' <summary>The quantity the line took from its deposit (an empty one when it took none).</summary>
    Public Property ProductoCantidad As producto_cantidad
        Get
            If _ProductoCantidad Is Nothing Then
                ' The quantity is built only when both the product and the deposit are set, and it
                ' is cached. Later changes to cantidad or deposito_id are not reflected until the
                ' setter replaces it.
                _ProductoCantidad = If(producto_id = 0 OrElse deposito_id = 0, New producto_cantidad,
                    New producto_cantidad With {.producto_id = producto_id, .deposito_id = deposito_id, .cantidad = cantidad})
            End If
            Return _ProductoCantidad
        End Get
        Set(value As producto_cantidad)
            _ProductoCantidad = value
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

    Private _PromocionLinea As promocion_linea
    Public Property PromocionLinea As promocion_linea
        Get
            If _PromocionLinea Is Nothing Then _PromocionLinea = Uno(Of promocion_linea)(promocion_linea_id)
            Return _PromocionLinea
        End Get
        Set(value As promocion_linea)
            ' This setter does not update promocion_linea_id, unlike the Producto and Producto_stk
            ' setters.
            _PromocionLinea = value
        End Set
    End Property

    Private _OrdenRelacionada As orden
    ''' <summary>The order named (by number) in the related-order extra value.</summary>
    Public ReadOnly Property OrdenRelacionada As orden
        Get
            If _OrdenRelacionada Is Nothing Then
                _OrdenRelacionada = New orden
                ' The extra value is turned into a string and used as the order number. The result
                ' is loaded once, so changing the extra value later does not refresh it.
                _OrdenRelacionada.FillByNroOrden(Conexion, CStr(getAdicional(vNombreAdicOrdenRelacionada)))
            End If
            Return _OrdenRelacionada
        End Get
    End Property

    Private _vDepositoTomado As deposito
    ''' <summary>The deposit the product is taken from while the order is edited (an empty one until chosen).</summary>
    Public Property vDepositoTomado As deposito
        Get
            ' The getter never returns Nothing, so callers can read the deposit's fields before
            ' one is chosen.
            If _vDepositoTomado Is Nothing Then _vDepositoTomado = New deposito
            Return _vDepositoTomado
        End Get
        Set(value As deposito)
            _vDepositoTomado = value
        End Set
    End Property

#End Region

#Region "Calculados"

    Public ReadOnly Property vAnulado As Boolean
        Get
            ' Both the sentinel and Date.MinValue, the value of a date never set, count as not
            ' voided.
            Return anulado <> orden_trabajo.SinAnular AndAlso anulado <> Date.MinValue
        End Get
    End Property

    ''' <summary>Whether voiding the line must also undo its stock movements (always, unless the bag says "NO").</summary>
    Public ReadOnly Property vDeshacerMovPC As Boolean
        Get
            ' A missing key falls back to "SI". Because of ToUpper, "no" or "No" also turns the
            ' undoing off.
            Return CStr(If(getAdicional("deshacer_mov"), "SI")).ToUpper <> "NO"
        End Get
    End Property

    ''' <summary>The catalogue product: the line's own, else that of its stock unit.</summary>
    Public ReadOnly Property vProducto As producto
        Get
            ' The line's own producto_id takes precedence over the stock unit's product, so a
            ' catalogue line and a stock line both yield a product.
            If producto_id > 0 Then Return Producto
            Return Producto_stk.Producto
        End Get
    End Property

    Public ReadOnly Property v_ProdCodBar As String
        Get
            ' A stock unit supplies its own barcode. Otherwise the catalogue code is used.
            Return If(producto_stk_id > 0, Producto_stk.v_CodigoBarra, vProducto.cod_bar)
        End Get
    End Property

    Public ReadOnly Property v_ProdDescripcion As String
        Get
            ' A description made only of blanks counts as missing and falls back to the stock unit
            ' or catalogue text.
            If Not String.IsNullOrWhiteSpace(descripcion) Then Return descripcion
            Return If(producto_stk_id > 0, Producto_stk.v_ProductoDescripcion, vProducto.descripcion)
        End Get
    End Property

    Public ReadOnly Property v_ProdCodDescripcion As String
        Get
            ' Trim drops the joining space when the barcode is empty.
            Return (v_ProdCodBar & " " & v_ProdDescripcion).Trim
        End Get
    End Property

    Public ReadOnly Property v_ProdMarca As String
        Get
            Return vProducto.v_Marca
        End Get
    End Property

    ''' <summary>The catalogue description of the product.</summary>
    Public ReadOnly Property vDescripcionOriginal As String
        Get
            Return vProducto.descripcion
        End Get
    End Property

    Public ReadOnly Property v_OrdenNro As String
        Get
            Return Orden.nro_orden
        End Get
    End Property

    Public ReadOnly Property v_OrdenFecha As Date
        Get
            Return Orden.fecha_hora
        End Get
    End Property

    Public ReadOnly Property vPromocionImp As Decimal
        Get
            Return bonificacion
        End Get
    End Property

    Public ReadOnly Property vSubTotal As Decimal
        Get
            ' The result is not rounded. For example, 50 × 3 − 15 = 135.
            Return precio_pactado * cantidad - bonificacion
        End Get
    End Property

    ''' <summary>A loaned product whose last movement is still its loan.</summary>
    Public Function PrestadoFaltaDevolver() As Boolean
        ' Only loan lines with a stock unit can still be out. Any other tipo returns False without
        ' loading the stock unit.
        If tipo <> "PRODUCTO_PRESTAMO" OrElse producto_stk_id = 0 Then Return False
        ' The name of the last movement's state is compared exactly, so any later movement ends
        ' the loan.
        Return Producto_stk.vUltimoMovimiento.Movimiento_estado.nombre = "EGRESO POR PRESTAMO"
    End Function

    Public Property vAdicListaPrecioId As Integer
        Get
            ' The value comes from the extra-values bag through ValoresOrden.Dec. CInt rounds it
            ' to the nearest integer, with halves going to even.
            Return CInt(ValoresOrden.Dec(Me, "lista_precio_id"))
        End Get
        Set(value As Integer)
            setAdicional("lista_precio_id", value)
        End Set
    End Property

    Public Property vAdicPromocionLineaId As Integer
        Get
            Return CInt(ValoresOrden.Dec(Me, "promocion_linea_id"))
        End Get
        Set(value As Integer)
            ' Only the bag is written. The promocion_linea_id column and the PromocionLinea cache
            ' stay as they were.
            setAdicional("promocion_linea_id", value)
        End Set
    End Property

    Public Property vOrdenAdic As Integer
        Get
            Return CInt(ValoresOrden.Dec(Me, "orden"))
        End Get
        Set(value As Integer)
            setAdicional("orden", value)
        End Set
    End Property

#End Region

End Class
