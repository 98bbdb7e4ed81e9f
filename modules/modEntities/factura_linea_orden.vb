''' <summary>Which order line an invoice line bills: an orden_trabajo or an orden_material of an orden.</summary>
Partial Public Class factura_linea_orden
    Inherits EntidadBase

    Public Property factura_linea_id As Integer
    Public Property orden_id As Integer
    Public Property orden_trabajo_id As Integer
    Public Property orden_material_id As Integer

    ''' <summary>The link that bills that orden_trabajo (id 0 when it is not billed).</summary>
    Public Sub FillByOrdenTrabajo(ordenTrabajoId As Integer, conn As MySqlConnection)
        Cargar("WHERE t.orden_trabajo_id = @p0 AND @p0 <> 0", conn, ordenTrabajoId)
    End Sub

    ''' <summary>The link that bills that orden_material (id 0 when it is not billed).</summary>
    Public Sub FillByOrdenMaterial(ordenMaterialId As Integer, conn As MySqlConnection)
        Cargar("WHERE t.orden_material_id = @p0 AND @p0 <> 0", conn, ordenMaterialId)
    End Sub

    Private _Factura_linea As factura_linea
    Public Property Factura_linea As factura_linea
        Get
            If _Factura_linea Is Nothing Then _Factura_linea = Uno(Of factura_linea)(factura_linea_id)
            Return _Factura_linea
        End Get
        Set(value As factura_linea)
            _Factura_linea = value
            If value IsNot Nothing Then factura_linea_id = value.id
        End Set
    End Property

End Class
