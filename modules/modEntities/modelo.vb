''' <summary>A model (of vehicle or equipment) that job variations can be tied to.</summary>
Partial Public Class modelo
    Inherits EntidadBase

    Public Property nombre As String = ""

    Public Sub FillBymodelo(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _lstTrabajoModelo As List(Of trabajo_modelo)
    ''' <summary>The job variations tied to this model.</summary>
    Public Property lstTrabajoModelo As List(Of trabajo_modelo)
        Get
            If _lstTrabajoModelo Is Nothing Then _lstTrabajoModelo = Muchos(Of trabajo_modelo)("modelo_id", id)
            Return _lstTrabajoModelo
        End Get
        Set(value As List(Of trabajo_modelo))
            _lstTrabajoModelo = value
        End Set
    End Property

End Class
