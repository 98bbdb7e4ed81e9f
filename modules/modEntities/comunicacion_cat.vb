''' <summary>The category of a communication (ORDEN DE TRABAJO, PRESUPUESTO ...), by tipo (CLIENTE, PROVEEDOR, INTERNA).</summary>
Partial Public Class comunicacion_cat
    Inherits EntidadBase

    Public Property descripcion As String = ""
    Public Property tipo As String = ""
    Public Property activa As Boolean = True

End Class
