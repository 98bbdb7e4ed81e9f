''' <summary>A job or material of an order that went with a shipment or reception line to a workshop.</summary>
Partial Public Class orden_extraordinaria
    Inherits EntidadBase

    Public Property orden_linea_id As Integer
    Public Property orden_trabajo_id As Integer
    Public Property orden_material_id As Integer

    ''' <summary>The rows of the lines of those orders; lineaId > 0 keeps only that line's.</summary>
    Public Shared Function FillListByOrdenIds(conn As MySqlConnection, ids As List(Of Integer), lineaId As Integer) As List(Of orden_extraordinaria)
        ' The fragment is written against alias t and joins orden_linea so that the filter can use
        ' the line's orden_id. As a result, rows of every line of the given orders come back, not
        ' just of one line.
        Dim sql = "JOIN orden_linea ol ON ol.id = t.orden_linea_id WHERE ol.orden_id IN (@p0)"
        If lineaId > 0 Then sql &= " AND t.orden_linea_id = @p1"
        ' Rows come sorted by t.id. orden_linea.CargarRelacionesAlgunas relies on getting
        ' everything in one call and then splitting it per line.
        Return Lista(Of orden_extraordinaria)(sql & " ORDER BY t.id", conn, ids, lineaId)
    End Function

    Private _Orden_linea As orden_linea
    Public Property Orden_linea As orden_linea
        Get
            If _Orden_linea Is Nothing Then _Orden_linea = Uno(Of orden_linea)(orden_linea_id)
            Return _Orden_linea
        End Get
        Set(value As orden_linea)
            _Orden_linea = value
            ' A line with id 0 is cached but does not overwrite orden_linea_id. orden_linea's lazy
            ' list sets this property on each row it loads.
            If value IsNot Nothing AndAlso value.id <> 0 Then orden_linea_id = value.id
        End Set
    End Property

    Private _Orden_trabajo As orden_trabajo
    Public Property Orden_trabajo As orden_trabajo
        Get
            If _Orden_trabajo Is Nothing Then _Orden_trabajo = Uno(Of orden_trabajo)(orden_trabajo_id)
            Return _Orden_trabajo
        End Get
        Set(value As orden_trabajo)
            _Orden_trabajo = value
            If value IsNot Nothing Then orden_trabajo_id = value.id
        End Set
    End Property

    Private _Orden_material As orden_material
    Public ReadOnly Property Orden_material As orden_material
        Get
            ' Read-only: it follows orden_material_id and fetches through Uno on first read.
            If _Orden_material Is Nothing Then _Orden_material = Uno(Of orden_material)(orden_material_id)
            Return _Orden_material
        End Get
    End Property

    ''' <summary>The trabajo_precio of the job (0 for a material).</summary>
    Public ReadOnly Property trabajo_id As Integer
        Get
            ' For a material row (orden_trabajo_id 0) this returns 0 without touching
            ' Orden_trabajo, so no lookup is made. Otherwise the first read loads the job and
            ' returns its trabajo_precio_id.
            Return If(orden_trabajo_id = 0, 0, Orden_trabajo.trabajo_precio_id)
        End Get
    End Property

    Public ReadOnly Property trabajo_modelo_id As Integer
        Get
            ' Uses the same guard as trabajo_id: 0 for a material row, otherwise the job's
            ' trabajo_modelo_id.
            Return If(orden_trabajo_id = 0, 0, Orden_trabajo.trabajo_modelo_id)
        End Get
    End Property

End Class
