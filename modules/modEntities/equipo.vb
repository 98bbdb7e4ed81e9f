''' <summary>A piece of equipment brought in for service, identified by its codigo.</summary>
Partial Public Class equipo
    Inherits EntidadBase

    Public Property codigo As String = ""
    Public Property modelo_id As Integer
    Public Property descripcion As String = ""

    Private _Modelo As modelo
    ''' <summary>
    ''' Read once from modelo_id and cached; setting a model copies its id, while Nothing clears
    ''' only the cache.
    ''' </summary>
    Public Property Modelo As modelo
        Get
            If _Modelo Is Nothing Then _Modelo = Uno(Of modelo)(modelo_id)
            Return _Modelo
        End Get
        Set(value As modelo)
            _Modelo = value
            If value IsNot Nothing Then modelo_id = value.id
        End Set
    End Property

    ''' <summary>The codigo with its model: "codigo - modelo".</summary>
    Public ReadOnly Property vCodigoMarcaModelo As String
        Get
            ' With modelo_id 0 only the codigo is returned and no model is loaded; otherwise e.g.
            ' "A12" and model "X" give "A12 - X".
            Return If(modelo_id = 0, codigo, codigo & " - " & Modelo.nombre)
        End Get
    End Property

    Private _lstClienteEquipo As List(Of cliente_equipo)
    Public Property lstClienteEquipo As List(Of cliente_equipo)
        Get
            ' Client links keyed by equipo_id, cached after the first read, with no id 0 guard.
            If _lstClienteEquipo Is Nothing Then _lstClienteEquipo = Muchos(Of cliente_equipo)("equipo_id", id)
            Return _lstClienteEquipo
        End Get
        Set(value As List(Of cliente_equipo))
            _lstClienteEquipo = value
        End Set
    End Property

    Public Sub FillByequipo(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
