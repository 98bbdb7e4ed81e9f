''' <summary>The state of a piece of equipment recorded by a quote (presupuesto) and later tied to an order.</summary>
Partial Public Class equipo_estado_operacion
    Inherits EntidadBase

    Public Property equipo_estado_id As Integer
    Public Property presupuesto_id As Integer
    Public Property orden_id As Integer
    Public Property fecha_hora As Date

    ''' <summary>Loads the (latest) state operation of the quote; id 0 where it has none.</summary>
    Public Sub FillByPresupuesto(presupuestoId As Integer, conn As MySqlConnection)
        Cargar("WHERE t.presupuesto_id = @p0 ORDER BY t.id DESC LIMIT 1", conn, presupuestoId)
    End Sub

End Class
