''' <summary>The quantity of a product without units kept in a deposit.</summary>
Partial Public Class producto_cantidad
    Inherits EntidadBase

    Public Property producto_id As Integer
    Public Property deposito_id As Integer
    Public Property cantidad As Decimal

    ''' <summary>The order line this quantity is taken for (not stored).</summary>
    Public Property v_orden_linea_id As Integer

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

    Private _Deposito As deposito
    Public Property Deposito As deposito
        Get
            If _Deposito Is Nothing Then _Deposito = Uno(Of deposito)(deposito_id)
            Return _Deposito
        End Get
        Set(value As deposito)
            _Deposito = value
            If value IsNot Nothing Then deposito_id = value.id
        End Set
    End Property

    Public ReadOnly Property vPrecioVta As Decimal
        Get
            Return Producto.vPrecioVta
        End Get
    End Property

    Public ReadOnly Property v_cod_bar As String
        Get
            Return Producto.cod_bar
        End Get
    End Property

    Public Overrides Function Clone() As Object
        Dim c As producto_cantidad = MyBase.Clone()
        c.v_orden_linea_id = v_orden_linea_id
        Return c
    End Function

    ''' <summary>The stock of the products in each deposit where it reaches cantidadMinima.</summary>
    Public Shared Function FillListByProductoIds(productoIds As List(Of Integer), conn As MySqlConnection, cantidadMinima As Decimal) As List(Of producto_cantidad)
        Return Lista(Of producto_cantidad)("WHERE t.producto_id IN (@p0) AND t.cantidad >= @p1 AND t.cantidad > 0 ORDER BY t.producto_id, t.deposito_id", conn, productoIds, cantidadMinima)
    End Function

    ''' <summary>
    ''' The stock (quantity above 0) of the products by description (contains) and barcode (equal);
    ''' an empty text does not filter. The other filters of the stock screen are not used by this
    ''' module's callers.
    ''' </summary>
    Public Shared Function FillListByFilter(descripcion As String, codBar As String, ParamArray otrosFiltros() As Object) As List(Of producto_cantidad)
        Return Lista(Of producto_cantidad)("JOIN producto p ON p.id = t.producto_id WHERE t.cantidad > 0 AND (@p0 = '' OR p.descripcion LIKE CONCAT('%', @p0, '%')) AND (@p1 = '' OR p.cod_bar = @p1) ORDER BY t.deposito_id, t.id",
                                           Conexion, If(descripcion, ""), If(codBar, ""))
    End Function

End Class
