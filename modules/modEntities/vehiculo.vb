''' <summary>A vehicle brought in for service, identified by its plate (chapa).</summary>
Partial Public Class vehiculo
    Inherits EntidadBase

    Public Property chapa As String = ""
    Public Property modelo_id As Integer
    Public Property anio As Integer
    Public Property color As String = ""

    Private _Modelo As modelo
    Public Property Modelo As modelo
        Get
            ' Fetched by modelo_id on first read and kept; assigning Modelo updates modelo_id, but
            ' changing modelo_id directly leaves the earlier Modelo cached.
            If _Modelo Is Nothing Then _Modelo = Uno(Of modelo)(modelo_id)
            Return _Modelo
        End Get
        Set(value As modelo)
            _Modelo = value
            If value IsNot Nothing Then modelo_id = value.id
        End Set
    End Property

    ''' <summary>The chapa with its model: "chapa - modelo".</summary>
    Public ReadOnly Property vChapaMarcaModelo As String
        Get
            ' With modelo_id 0 only the chapa is returned and no model is looked up; otherwise
            ' chapa "ABC123" with model "Corolla" gives "ABC123 - Corolla".
            Return If(modelo_id = 0, chapa, chapa & " - " & Modelo.nombre)
        End Get
    End Property

    Private _lstClienteVehiculo As List(Of cliente_vehiculo)
    Public Property lstClienteVehiculo As List(Of cliente_vehiculo)
        Get
            ' The client links are loaded once, by vehiculo_id, on first read; assigning Nothing
            ' makes the next read load them again.
            If _lstClienteVehiculo Is Nothing Then _lstClienteVehiculo = Muchos(Of cliente_vehiculo)("vehiculo_id", id)
            Return _lstClienteVehiculo
        End Get
        Set(value As List(Of cliente_vehiculo))
            _lstClienteVehiculo = value
        End Set
    End Property

    Public Sub FillByvehiculo(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
