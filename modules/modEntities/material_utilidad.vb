''' <summary>The factor applied to a material's price from a quantity on.</summary>
Partial Public Class material_utilidad
    Inherits EntidadBase

    Public Property material_id As Integer
    Public Property cantidad_desde As Decimal
    Public Property utilidad As Decimal

End Class
