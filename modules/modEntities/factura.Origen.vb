''' <summary>When, where and by whom a sales document was made, and the quote it comes from.</summary>
Partial Public Class factura

    Public Property fecha_hora As Date
    Public Property sucursal_id As Integer
    Public Property usuario_id As Integer
    Public Property presupuesto_id As Integer
    Public Property observaciones As String = ""

End Class
