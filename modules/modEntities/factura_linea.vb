''' <summary>A line of an invoice; factura_linea_orden rows tie it to the order lines it bills.</summary>
Partial Public Class factura_linea
    Inherits EntidadBase

    Public Property factura_id As Integer
    Public Property producto_stk_id As Integer
    Public Property descripcion As String = ""
    Public Property cantidad As Decimal
    Public Property precio As Decimal

    Public Sub FillByfactura_linea(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _Factura As factura
    Public Property Factura As factura
        Get
            If _Factura Is Nothing Then _Factura = Uno(Of factura)(factura_id)
            Return _Factura
        End Get
        Set(value As factura)
            _Factura = value
            If value IsNot Nothing Then factura_id = value.id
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

    Public ReadOnly Property v_CodigoBarra As String
        Get
            Return Producto_stk.cod_bar
        End Get
    End Property

    Public ReadOnly Property v_ProdDescripcion As String
        Get
            Return Producto_stk.descripcion
        End Get
    End Property

    Public ReadOnly Property v_FacturaNro As String
        Get
            Return Factura.nro_factura
        End Get
    End Property

    Public ReadOnly Property v_FacturaFecha As Date
        Get
            Return Factura.Proceso.fechahora
        End Get
    End Property

    ''' <summary>The lines of the client's invoices that are not annulled, of stock products, newest first.</summary>
    Public Shared Function FillListByCliente(conn As MySqlConnection, clienteId As Integer) As List(Of factura_linea)
        Return Lista(Of factura_linea)("JOIN factura f ON f.id = t.factura_id LEFT JOIN proceso p ON p.id = f.proceso_id WHERE f.entidad_id = @p0 AND f.anulado = 0 AND t.producto_stk_id > 0 ORDER BY p.fechahora DESC, t.id DESC", conn, clienteId)
    End Function

    ''' <summary>The invoice lines that bill lines of that order.</summary>
    Public Shared Function FillListByOrden(ordenId As Integer, conn As MySqlConnection) As List(Of factura_linea)
        Return Lista(Of factura_linea)("WHERE t.id IN (SELECT flo.factura_linea_id FROM factura_linea_orden flo WHERE flo.orden_id = @p0) ORDER BY t.id", conn, ordenId)
    End Function

    ''' <summary>The name of the extra value that carries a promotion percentage (e.g. a work number) onto the lines made from it.</summary>
    Public Shared ReadOnly Property vNombreAdicPorcPromocion As String
        Get
            Return "porc_promocion"
        End Get
    End Property

    ''' <summary>The percentage an extra value holds ("15", "15,5", "15.5 %"), 0 when it holds none.</summary>
    Public Shared Function PorcPromocionDeAdicional(valor As String) As Decimal
        Dim texto = If(valor, "").Replace("%", "").Trim.Replace(",", ".")
        Dim porc As Decimal
        If Decimal.TryParse(texto, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, porc) Then Return porc
        Return 0
    End Function

End Class
