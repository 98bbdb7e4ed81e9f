''' <summary>Ties a job variation to a model.</summary>
Partial Public Class trabajo_modelo
    Inherits EntidadBase

    Public Property modelo_id As Integer
    Public Property trabajo_precio_id As Integer

End Class
