''' <summary>Ties a vehicle state to a quote.</summary>
Partial Public Class vehiculo_estado_presupuesto
    Inherits EntidadBase

    Public Property vehiculo_estado_id As Integer
    Public Property presupuesto_id As Integer

    ''' <summary>The state recorded with that quote (id 0 when none).</summary>
    Public Sub FillByPresupuesto(presupuestoId As Integer, conn As MySqlConnection)
        ' The @p0 <> 0 guard keeps an id of 0 from matching rows whose presupuesto_id is 0; ORDER
        ' BY t.id DESC puts the newest tie (highest id) first when a quote has several.
        Cargar("WHERE t.presupuesto_id = @p0 AND @p0 <> 0 ORDER BY t.id DESC", conn, presupuestoId)
    End Sub

    Private _Vehiculo_estado As vehiculo_estado
    Public Property Vehiculo_estado As vehiculo_estado
        Get
            ' Fetched by vehiculo_estado_id on first read and kept.
            If _Vehiculo_estado Is Nothing Then _Vehiculo_estado = Uno(Of vehiculo_estado)(vehiculo_estado_id)
            Return _Vehiculo_estado
        End Get
        Set(value As vehiculo_estado)
            _Vehiculo_estado = value
            If value IsNot Nothing Then vehiculo_estado_id = value.id
        End Set
    End Property

End Class
