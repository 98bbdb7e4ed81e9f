''' <summary>
''' The reason of a communication line. Motives form a tree (a root such as "ORDEN DE TRABAJO"
''' with its children); pertenece says to whom the motive applies (CLIENTE, PROVEEDOR, INTERNA ...).
''' </summary>
Partial Public Class motivo
    Inherits EntidadBase

    Public Property descripcion As String = ""
    Public Property motivo_padre_id As Integer
    Public Property pertenece As String = ""
    Public Property proceso_modificacion As String = ""
    Public Property orden As Integer
    Public Property activo As Boolean = True

    ''' <summary>
    ''' The id of the motive with that description under the parent motive (0: a root); with a
    ''' pertenece, only a motive of that pertenece. 0 where there is none.
    ''' </summary>
    Public Shared Function getMotivoId(descripcion As String, motivoPadreId As Integer, Optional pertenece As String = "") As Integer
        Dim v = Escalar("SELECT id FROM motivo WHERE descripcion = @p0 AND motivo_padre_id = @p1 AND (@p2 = '' OR pertenece = @p2) AND activo = 1 ORDER BY id LIMIT 1",
                        Conexion, If(descripcion, "").Trim, motivoPadreId, If(pertenece, "").Trim)
        Return If(v Is Nothing, 0, CInt(v))
    End Function

    Public Sub FillBymotivo(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
