''' <summary>A sector of a sucursal (VENTA, TALLER, ...) that groups its deposits.</summary>
Partial Public Class sector
    Inherits EntidadBase

    Public Property sucursal_id As Integer
    Public Property descripcion As String = ""
    Public Property tipo As String = ""

End Class
