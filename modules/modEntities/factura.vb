''' <summary>An invoice (tipo_factura "VENTA", ...) to an entidad, recorded by a proceso.</summary>
Partial Public Class factura
    Inherits EntidadBase

    ''' <summary>
    ''' New invoices start as "VENTA".
    ''' </summary>
    Public Property tipo_factura As String = "VENTA"
    Public Property nro_factura As String = ""
    Public Property entidad_id As Integer
    Public Property proceso_id As Integer
    Public Property anulado As Boolean

    Public Sub FillByfactura(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _Proceso As proceso
    ''' <summary>
    ''' Read once from proceso_id and cached; setting a proceso copies its id, while Nothing clears
    ''' only the cache and keeps proceso_id.
    ''' </summary>
    Public Property Proceso As proceso
        Get
            If _Proceso Is Nothing Then _Proceso = Uno(Of proceso)(proceso_id)
            Return _Proceso
        End Get
        Set(value As proceso)
            _Proceso = value
            If value IsNot Nothing Then proceso_id = value.id
        End Set
    End Property

End Class
