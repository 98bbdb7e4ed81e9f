''' <summary>The discount of a sales document's line (an amount for the whole line).</summary>
Partial Public Class factura_linea

    Public Property descuento As Decimal

End Class
