''' <summary>A point of sale; comprobante_presupuesto names the report its quotes are printed with (empty = the simple one).</summary>
Partial Public Class punto_venta
    Inherits EntidadBase

    Public Property nro As Integer
    Public Property comprobante_presupuesto As String = ""

    Public ReadOnly Property vComprobantePresupuestoAdic As String
        Get
            Return comprobante_presupuesto
        End Get
    End Property

End Class
