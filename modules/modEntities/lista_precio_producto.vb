''' <summary>A product's sale price in one price list.</summary>
Partial Public Class lista_precio_producto
    Inherits EntidadBase

    Public Property lista_precio_id As Integer
    Public Property producto_id As Integer
    Public Property precio As Decimal

End Class
