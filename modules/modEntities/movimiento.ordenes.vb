''' <summary>The order line a movement was made with (added with the order entities).</summary>
Partial Public Class movimiento

    Private _Orden_linea As orden_linea
    Public Property Orden_linea As orden_linea
        Get
            If _Orden_linea Is Nothing Then _Orden_linea = Uno(Of orden_linea)(orden_linea_id)
            Return _Orden_linea
        End Get
        Set(value As orden_linea)
            _Orden_linea = value
            If value IsNot Nothing Then orden_linea_id = value.id
        End Set
    End Property

End Class
