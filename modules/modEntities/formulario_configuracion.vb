''' <summary>Settings of one screen (nombre_form): its adicionales, e.g. "equipo=1" to work with equipment.</summary>
Partial Public Class formulario_configuracion
    Inherits EntidadBase

    Public Property nombre_form As String = ""

End Class
