''' <summary>A phone number of an entidad; the predeterminado ones are used for messages.</summary>
Partial Public Class telefono
    Inherits EntidadBase

    Public Property entidad_id As Integer
    Public Property cod_area As String = ""
    Public Property numero As String = ""
    Public Property predeterminado As Boolean

    Public ReadOnly Property vAdicPredeterminado As Boolean
        Get
            Return predeterminado
        End Get
    End Property

    Public Sub FillBytelefono(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
