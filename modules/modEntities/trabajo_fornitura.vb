''' <summary>A supply attached to a job variation.</summary>
Partial Public Class trabajo_fornitura
    Inherits EntidadBase

    ''' <summary>
    ''' Together with fornitura_id, this is the key FillBytrabajo_fornitura looks the row up by.
    ''' </summary>
    Public Property trabajo_precio_id As Integer
    Public Property fornitura_id As Integer

    ''' <summary>The row of that variation and supply (fornitura_id and id stay 0 when there is none).</summary>
    Public Sub FillBytrabajo_fornitura(trabajoPrecioId As Integer, fornituraId As Integer, conn As MySqlConnection)
        ' Both statements after Then belong to the single-line If, so a failed lookup also clears
        ' trabajo_precio_id and leaves neither argument in the keys.
        If Not Cargar("WHERE t.trabajo_precio_id = @p0 AND t.fornitura_id = @p1", conn, trabajoPrecioId, fornituraId) Then fornitura_id = 0 : trabajo_precio_id = 0
    End Sub

    Private _Trabajo_precio As trabajo_precio
    Public Property Trabajo_precio As trabajo_precio
        Get
            ' Loaded once from trabajo_precio_id and then cached, so changing the id afterwards
            ' does not reload it.
            If _Trabajo_precio Is Nothing Then _Trabajo_precio = Uno(Of trabajo_precio)(trabajo_precio_id)
            Return _Trabajo_precio
        End Get
        Set(value As trabajo_precio)
            _Trabajo_precio = value
            If value IsNot Nothing Then trabajo_precio_id = value.id
        End Set
    End Property

    Private _Fornitura As fornitura
    Public Property Fornitura As fornitura
        Get
            If _Fornitura Is Nothing Then _Fornitura = Uno(Of fornitura)(fornitura_id)
            Return _Fornitura
        End Get
        Set(value As fornitura)
            _Fornitura = value
            ' Setting Nothing keeps fornitura_id, so the next read reloads the supply of that key.
            If value IsNot Nothing Then fornitura_id = value.id
        End Set
    End Property

    ''' <summary>
    ''' The three supply columns read through Fornitura: the first one read loads the supply, and
    ''' the other two reuse the cached object.
    ''' </summary>
    Public ReadOnly Property v_FornituraDescripcion As String
        Get
            Return Fornitura.descripcion
        End Get
    End Property

    Public ReadOnly Property v_FornituraCosto As Decimal
        Get
            Return Fornitura.costo
        End Get
    End Property

    Public ReadOnly Property v_FornituraPrecio As Decimal
        Get
            Return Fornitura.precio
        End Get
    End Property

End Class
