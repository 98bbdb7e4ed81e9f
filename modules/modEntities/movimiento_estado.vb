''' <summary>The kind of a stock movement (nombre) and its effect: INGRESO or EGRESO.</summary>
Partial Public Class movimiento_estado
    Inherits EntidadBase

    Public Property nombre As String = ""
    Public Property efecto As String = ""

    Public Sub FillBymovimiento_estado(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    ''' <summary>The id of the state with that name and effect; where there is none it is created.</summary>
    Public Shared Function getIdEstado(nombreEstado As String, efectoEstado As String) As Integer
        Dim conn = Conexion
        Dim idEstado = Escalar("SELECT id FROM movimiento_estado WHERE nombre = @p0 AND efecto = @p1", conn, nombreEstado, efectoEstado)
        If idEstado IsNot Nothing Then Return CInt(idEstado)
        Return New movimiento_estado With {.nombre = nombreEstado, .efecto = efectoEstado}.Insert(conn, ClsVariablesSesion.Instancia.getTrn)
    End Function

End Class
