''' <summary>
''' A line of a quote: a job variation (trabajo_precio_id), a product (producto_id) or a promotion,
''' with quantity, unit price and the discount of the whole line.
''' </summary>
Partial Public Class presupuesto_linea
    Inherits EntidadBase

    Public Property presupuesto_id As Integer
    Public Property trabajo_precio_id As Integer
    Public Property producto_id As Integer
    Public Property promocion_linea_id As Integer
    Public Property descripcion As String = ""
    Public Property cantidad As Decimal
    Public Property precio As Decimal
    Public Property descuento As Decimal
    Public Property moneda_id As Integer = 1

    ''' <summary>Ticked in a selection grid; not stored.</summary>
    Public Property vCheck As Boolean

    Public Sub FillBypresupuesto_linea(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _Presupuesto As presupuesto
    Public Property Presupuesto As presupuesto
        Get
            If _Presupuesto Is Nothing Then _Presupuesto = Uno(Of presupuesto)(presupuesto_id)
            Return _Presupuesto
        End Get
        Set(value As presupuesto)
            _Presupuesto = value
            If value IsNot Nothing Then presupuesto_id = value.id
        End Set
    End Property

    Private _TrabajoPrecio As trabajo_precio
    Public Property TrabajoPrecio As trabajo_precio
        Get
            If _TrabajoPrecio Is Nothing Then _TrabajoPrecio = Uno(Of trabajo_precio)(trabajo_precio_id)
            Return _TrabajoPrecio
        End Get
        Set(value As trabajo_precio)
            _TrabajoPrecio = value
            If value IsNot Nothing Then trabajo_precio_id = value.id
        End Set
    End Property

    ''' <summary>The line itself, for grids whose rows are read as PresupuestoLinea.</summary>
    Public ReadOnly Property PresupuestoLinea As presupuesto_linea
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property vNroPresupuesto As Integer
        Get
            Return Presupuesto.nro_presupuesto
        End Get
    End Property

#Region "Pendiente"

    ''' <summary>The quantity already on work orders that are not annulled: one unit per orden_trabajo, the quantity of each orden_producto_stk.</summary>
    Public ReadOnly Property vCantidadEnOrdenes As Decimal
        Get
            If id = 0 Then Return 0
            Return Convert.ToDecimal(Escalar("SELECT (SELECT COUNT(*) FROM orden_trabajo ot JOIN orden o ON o.id = ot.orden_id WHERE ot.presupuesto_linea_id = @p0 AND o.anulado = 0) + " &
                "(SELECT COALESCE(SUM(op.cantidad), 0) FROM orden_producto_stk op JOIN orden o ON o.id = op.orden_id WHERE op.presupuesto_linea_id = @p0 AND o.anulado = 0)", Conexion, id))
        End Get
    End Property

    ''' <summary>The quantity not yet on a work order (never below 0).</summary>
    Public ReadOnly Property vCantidadPendienteAOT As Decimal
        Get
            Return Math.Max(0, cantidad - vCantidadEnOrdenes)
        End Get
    End Property

    Public ReadOnly Property vPendiente As Boolean
        Get
            Return vCantidadPendienteAOT > 0
        End Get
    End Property

#End Region

#Region "Importes"

    Public ReadOnly Property vDescuentoUnitario As Decimal
        Get
            If cantidad = 0 Then Return 0
            Return descuento / cantidad
        End Get
    End Property

    Public ReadOnly Property vTotalLinea As Decimal
        Get
            Return precio * cantidad - descuento
        End Get
    End Property

    Public ReadOnly Property vDescuentoMostrar As Decimal
        Get
            Return vDescuentoUnitario
        End Get
    End Property

    Public ReadOnly Property vDescuentoTotalMostrar As Decimal
        Get
            Return descuento
        End Get
    End Property

#End Region

#Region "Adicionales"

    ''' <summary>The price list the line was priced with ("lista_precio_id" extra value, else the quote's).</summary>
    Public ReadOnly Property vAdicListaPrecioId As Integer
        Get
            Dim v = getAdicional("lista_precio_id")
            If v IsNot Nothing AndAlso IsNumeric(v) Then Return CInt(v)
            Return Presupuesto.lista_precio_id
        End Get
    End Property

    ''' <summary>The order number the line was entered for ("nro_orden" extra value).</summary>
    Public ReadOnly Property vOrdenAdic As Integer
        Get
            Return CInt(Val(Convert.ToString(getAdicional("nro_orden"))))
        End Get
    End Property

    ''' <summary>The promotion line applied ("promocion_linea_id" extra value, else promocion_linea_id).</summary>
    Public ReadOnly Property vAdicPromocionLineaId As Integer
        Get
            Dim v = getAdicional("promocion_linea_id")
            If v IsNot Nothing AndAlso IsNumeric(v) Then Return CInt(v)
            Return promocion_linea_id
        End Get
    End Property

#End Region

    Public ReadOnly Property vTrabajoDescripcion As String
        Get
            Return TrabajoPrecio.v_trabajo_observacion
        End Get
    End Property

#Region "Cliente y producto"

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

    Private _v_lstProductoStock As List(Of producto_stk)
    ''' <summary>The stock units chosen for the line when it was entered (not stored; empty when none).</summary>
    Public Property v_lstProductoStock As List(Of producto_stk)
        Get
            If _v_lstProductoStock Is Nothing Then _v_lstProductoStock = New List(Of producto_stk)
            Return _v_lstProductoStock
        End Get
        Set(value As List(Of producto_stk))
            _v_lstProductoStock = value
        End Set
    End Property

    Private _v_ProductoCantidad As List(Of producto_cantidad)
    ''' <summary>The stock quantities chosen for the line when it was entered (not stored; empty when none).</summary>
    Public Property v_ProductoCantidad As List(Of producto_cantidad)
        Get
            If _v_ProductoCantidad Is Nothing Then _v_ProductoCantidad = New List(Of producto_cantidad)
            Return _v_ProductoCantidad
        End Get
        Set(value As List(Of producto_cantidad))
            _v_ProductoCantidad = value
        End Set
    End Property

    Public ReadOnly Property vProductoDescripcion As String
        Get
            If producto_id = 0 Then Return descripcion
            Return Producto.descripcion
        End Get
    End Property

    ''' <summary>The catalogue's name of what the line sells: the product's or the job variation's.</summary>
    Public ReadOnly Property vDescripcionOriginal As String
        Get
            If producto_id > 0 Then Return Producto.descripcion
            If trabajo_precio_id > 0 Then Return vTrabajoDescripcion
            Return descripcion
        End Get
    End Property

    ''' <summary>The code of what the line sells: the job variation's code or the product's barcode.</summary>
    Public ReadOnly Property v_Codigo As String
        Get
            If trabajo_precio_id > 0 Then Return TrabajoPrecio.nro_trabajo
            If producto_id > 0 Then Return Producto.cod_bar
            Return ""
        End Get
    End Property

    ''' <summary>The line's text and, where it differs, the catalogue's name.</summary>
    Public ReadOnly Property vDescripcionAmbas As String
        Get
            Dim original = vDescripcionOriginal.Trim
            If original = "" OrElse original.Equals(descripcion.Trim, StringComparison.OrdinalIgnoreCase) Then Return descripcion.Trim
            Return descripcion.Trim & " (" & original & ")"
        End Get
    End Property

#End Region

    ''' <summary>The unit price without the VAT it includes (parameter PORCENTAJE IVA).</summary>
    Public ReadOnly Property vPrecioSinIva As Decimal
        Get
            Dim iva = CDec(Val(parametro.GetValor("PORCENTAJE IVA", "21", "Porcentaje de IVA que incluyen los precios de venta.")))
            Return Math.Round(precio / (1 + iva / 100), 2)
        End Get
    End Property

#Region "Órdenes"

    Private _lstOrdenTrabajo As List(Of orden_trabajo)
    ''' <summary>The order jobs made from this line (annulled orders included).</summary>
    Public Property lstOrdenTrabajo As List(Of orden_trabajo)
        Get
            If _lstOrdenTrabajo Is Nothing Then _lstOrdenTrabajo = If(id = 0, New List(Of orden_trabajo), Muchos(Of orden_trabajo)("presupuesto_linea_id", id))
            Return _lstOrdenTrabajo
        End Get
        Set(value As List(Of orden_trabajo))
            _lstOrdenTrabajo = value
        End Set
    End Property

    Private _lstOrdenProducto As List(Of orden_producto_stk)
    ''' <summary>The order products made from this line (annulled orders included).</summary>
    Public Property lstOrdenProducto As List(Of orden_producto_stk)
        Get
            If _lstOrdenProducto Is Nothing Then _lstOrdenProducto = If(id = 0, New List(Of orden_producto_stk), Muchos(Of orden_producto_stk)("presupuesto_linea_id", id))
            Return _lstOrdenProducto
        End Get
        Set(value As List(Of orden_producto_stk))
            _lstOrdenProducto = value
        End Set
    End Property

#End Region

End Class
