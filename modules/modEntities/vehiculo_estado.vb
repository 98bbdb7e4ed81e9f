''' <summary>The recorded state of a vehicle (walk-around check), which quotes may point at.</summary>
Partial Public Class vehiculo_estado
    Inherits EntidadBase

    Public Property vehiculo_id As Integer
    Public Property fecha_hora As Date
    Public Property observaciones As String = ""

    ''' <summary>
    ''' Cache behind lstVehiculoEstadoPresupuesto; Nothing means not loaded yet.
    ''' </summary>
    Private _lstVehiculoEstadoPresupuesto As List(Of vehiculo_estado_presupuesto)
    Public Property lstVehiculoEstadoPresupuesto As List(Of vehiculo_estado_presupuesto)
        Get
            ' The quotes tied to this state are loaded once, on first read, by vehiculo_estado_id;
            ' assigning Nothing makes the next read query again.
            If _lstVehiculoEstadoPresupuesto Is Nothing Then _lstVehiculoEstadoPresupuesto = Muchos(Of vehiculo_estado_presupuesto)("vehiculo_estado_id", id)
            Return _lstVehiculoEstadoPresupuesto
        End Get
        Set(value As List(Of vehiculo_estado_presupuesto))
            _lstVehiculoEstadoPresupuesto = value
        End Set
    End Property

End Class
