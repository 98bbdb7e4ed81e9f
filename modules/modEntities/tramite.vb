''' <summary>A client's procedure that groups quotes; confirmado once the client accepted it.</summary>
Partial Public Class tramite
    Inherits EntidadBase

    Public Property cliente_id As Integer
    Public Property descripcion As String = ""
    Public Property confirmado As Boolean

End Class
