''' <summary>The installation's configuration: which project variant it is (layout and feature switches).</summary>
Partial Public Class cfg_Configuracion
    Inherits EntidadBase

    Public Enum cfg_proyecto
        general = 0
        ixdalin = 1
        serviciosClimatizacion = 2
        fugaLibre = 3
        fugaLibreElectricidad = 4
        TELDARO = 5
        FV = 6
    End Enum

    Public Property proyecto As Integer

    Public Overrides ReadOnly Property Tabla As String
        Get
            Return "cfg_configuracion"
        End Get
    End Property

End Class
