''' <summary>A promotion or warranty (tipo "GARANTIA", ...) for one use (aplica_a), valid between desde and hasta; its lines carry the discounts.</summary>
Partial Public Class promocion
    Inherits EntidadBase

    Public Property descripcion As String = ""
    Public Property tipo As String = ""
    Public Property aplica_a As String = ""
    Public Property desde As Date
    Public Property hasta As Date
    Public Property activa As Boolean = True

    Public Sub FillBypromocion(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
