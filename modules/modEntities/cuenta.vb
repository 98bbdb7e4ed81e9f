''' <summary>An account of the chart of accounts (its id is the account number).</summary>
Partial Public Class cuenta
    Inherits EntidadBase

    Public Property codigo As String = ""
    Public Property descripcion As String = ""

    Public Sub FillBycuenta(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Public Shared Function FillList(conn As MySqlConnection) As List(Of cuenta)
        Return Lista(Of cuenta)("ORDER BY t.id", conn)
    End Function

End Class
