''' <summary>A product code class; es_repuesto marks spare parts.</summary>
Partial Public Class producto_codigo
    Inherits EntidadBase

    Public Property codigo As String = ""
    Public Property es_repuesto As Boolean

End Class
