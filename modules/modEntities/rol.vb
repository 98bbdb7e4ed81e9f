''' <summary>A role of usuarios (VENDEDOR, MECANICO ...).</summary>
Partial Public Class rol
    Inherits EntidadBase

    Public Property nombre As String = ""

End Class
