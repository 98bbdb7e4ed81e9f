''' <summary>The category of a task (COMPROMISO CON CLIENTE ...), within a group (ORDEN DE TRABAJO ...).</summary>
Partial Public Class tarea_categoria
    Inherits EntidadBase

    Public Property descripcion As String = ""
    Public Property grupo As String = ""

    ''' <summary>The id of the category with that description in that group; 0 where there is none.</summary>
    Public Shared Function getTareaCategoriaId(descripcion As String, grupo As String) As Integer
        Dim v = Escalar("SELECT id FROM tarea_categoria WHERE descripcion = @p0 AND grupo = @p1 ORDER BY id LIMIT 1", Conexion, descripcion, grupo)
        Return If(v Is Nothing, 0, CInt(v))
    End Function

End Class
