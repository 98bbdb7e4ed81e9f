''' <summary>A supplier or workshop: an entidad (same id) with its trading name.</summary>
Partial Public Class proveedor
    Inherits EntidadExtendida

    Public Property fnombre As String = ""

    Public Sub FillByproveedor(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
