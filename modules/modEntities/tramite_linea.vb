''' <summary>Ties a quote to a procedure.</summary>
Partial Public Class tramite_linea
    Inherits EntidadBase

    Public Property tramite_id As Integer
    Public Property presupuesto_id As Integer

    ''' <summary>The line of that quote (id 0 when the quote is in no procedure).</summary>
    Public Sub FillByPresupuesto(presupuestoId As Integer, conn As MySqlConnection)
        Cargar("WHERE t.presupuesto_id = @p0 AND @p0 <> 0", conn, presupuestoId)
    End Sub

    Private _Tramite As tramite
    Public Property Tramite As tramite
        Get
            If _Tramite Is Nothing Then _Tramite = Uno(Of tramite)(tramite_id)
            Return _Tramite
        End Get
        Set(value As tramite)
            _Tramite = value
            If value IsNot Nothing Then tramite_id = value.id
        End Set
    End Property

End Class
