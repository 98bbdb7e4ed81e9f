''' <summary>Settings of one screen (nombre_form): its adicionales, e.g. "equipo=1" to work with equipment.</summary>
Partial Public Class formulario_configuracion
    Inherits EntidadBase

    Public Property nombre_form As String = ""

    Private _adicionales As String = ""
    Public Property adicionales As String
        Get
            Return _adicionales
        End Get
        Set(value As String)
            _adicionales = If(value, "")
            CargarAdicionales(Me, _adicionales)
        End Set
    End Property

End Class
