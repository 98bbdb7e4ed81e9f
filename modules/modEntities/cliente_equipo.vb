''' <summary>Links a piece of equipment to a client since alta.</summary>
Partial Public Class cliente_equipo
    Inherits EntidadBase

    Public Property cliente_id As Integer
    Public Property equipo_id As Integer
    Public Property alta As Date

End Class
