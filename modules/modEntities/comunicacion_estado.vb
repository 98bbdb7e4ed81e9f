''' <summary>The state a communication is in (the states of the orders it follows).</summary>
Partial Public Class comunicacion_estado
    Inherits EntidadBase

    Public Property descripcion As String = ""

End Class
