''' <summary>A piece of equipment brought in for service, identified by its codigo.</summary>
Partial Public Class equipo
    Inherits EntidadBase

    Public Property codigo As String = ""
    Public Property modelo_id As Integer
    Public Property descripcion As String = ""

    Private _lstClienteEquipo As List(Of cliente_equipo)
    Public Property lstClienteEquipo As List(Of cliente_equipo)
        Get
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
