''' <summary>A line of a stock count: a product, unit or order counted (fisico) at a position.</summary>
Partial Public Class inventario_deposito_producto
    Inherits EntidadBase

    Public Property inventario_deposito_id As Integer
    Public Property deposito_id As Integer
    Public Property producto_id As Integer
    Public Property producto_stk_id As Integer
    Public Property orden_id As Integer
    Public Property fisico As Decimal
    Public Property sistema As Decimal
    Public Property posicion As Integer

    Private _Orden As orden
    Public Property Orden As orden
        Get
            If _Orden Is Nothing Then _Orden = Uno(Of orden)(orden_id)
            Return _Orden
        End Get
        Set(value As orden)
            _Orden = value
            If value IsNot Nothing Then orden_id = value.id
        End Set
    End Property

    ''' <summary>The line's position in the count.</summary>
    Public ReadOnly Property vOrden As Integer
        Get
            Return posicion
        End Get
    End Property

    Public Sub setOrden(nro As Integer)
        posicion = nro
    End Sub

End Class
