''' <summary>A supply (small part) that a job variation may use.</summary>
Partial Public Class fornitura
    Inherits EntidadBase

    Public Property descripcion As String = ""
    Public Property costo As Decimal
    Public Property precio As Decimal

    Public Sub FillByfornitura(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Public Shared Function FillList(conn As MySqlConnection) As List(Of fornitura)
        ' Every fornitura ordered by descripcion, read on the connection passed in; the list is
        ' rebuilt on each call.
        Return Lista(Of fornitura)("ORDER BY t.descripcion", conn)
    End Function

End Class
