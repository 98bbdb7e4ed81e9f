''' <summary>A generic fornitura an order's job needs, until a real product (orden_producto_stk) replaces it.</summary>
Partial Public Class orden_fornitura
    Inherits EntidadBase

    Public Property orden_id As Integer
    Public Property fornitura_id As Integer
    Public Property promocion_linea_id As Integer
    Public Property precio_pactado As Decimal
    Public Property bonificacion As Decimal

    Public Sub FillByorden_fornitura(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _Fornitura As fornitura
    Public Property Fornitura As fornitura
        Get
            If _Fornitura Is Nothing Then _Fornitura = Uno(Of fornitura)(fornitura_id)
            Return _Fornitura
        End Get
        Set(value As fornitura)
            _Fornitura = value
            ' Assigning a fornitura also copies its id into fornitura_id, so the stored key
            ' follows the object.
            If value IsNot Nothing Then fornitura_id = value.id
        End Set
    End Property

    Private _PromocionLinea As promocion_linea
    Public Property PromocionLinea As promocion_linea
        Get
            If _PromocionLinea Is Nothing Then _PromocionLinea = Uno(Of promocion_linea)(promocion_linea_id)
            Return _PromocionLinea
        End Get
        Set(value As promocion_linea)
            ' Only the cache is set here; promocion_linea_id keeps its previous value, and the
            ' getter only queries while the cache is Nothing.
            _PromocionLinea = value
        End Set
    End Property

    Public ReadOnly Property v_ProdCodBar As String
        Get
            ' A generic fornitura has no product, so the code column is always empty. The v_ and v
            ' members share names with orden_producto_stk's, and orden_fornitura_fila reads them
            ' by name.
            Return ""
        End Get
    End Property

    Public ReadOnly Property v_ProdDescripcion As String
        Get
            Return Fornitura.descripcion
        End Get
    End Property

    Public ReadOnly Property vPromocionImp As Decimal
        Get
            ' The promotion amount shown is simply the stored bonificacion.
            Return bonificacion
        End Get
    End Property

    Public ReadOnly Property vSubTotal As Decimal
        Get
            ' Net amount of the row: for example, precio_pactado 1500 with bonificacion 200 gives
            ' 1300.
            Return precio_pactado - bonificacion
        End Get
    End Property

End Class
