''' <summary>A characteristic value recorded for an entidad.</summary>
Partial Public Class entidad_caracteristica
    Inherits EntidadBase

    Public Property entidad_id As Integer
    Public Property caracteristica_id As Integer
    Public Property valor As String = ""

End Class
