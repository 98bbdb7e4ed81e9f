''' <summary>A recorded state of a piece of equipment (its check on arrival), which equipo_estado_operacion rows tie to quotes and orders.</summary>
Partial Public Class equipo_estado
    Inherits EntidadBase

    Public Property equipo_id As Integer
    Public Property fechahora As Date
    Public Property observaciones As String = ""

    Public Sub FillByequipo_estado(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
