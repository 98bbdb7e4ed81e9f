''' <summary>The order a counted line stands for (added with the order entities).</summary>
Partial Public Class inventario_deposito_producto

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

End Class
