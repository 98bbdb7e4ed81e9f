''' <summary>Links a vehicle to a client since alta.</summary>
Partial Public Class cliente_vehiculo
    Inherits EntidadBase

    Public Property cliente_id As Integer
    Public Property vehiculo_id As Integer
    Public Property alta As Date

End Class
