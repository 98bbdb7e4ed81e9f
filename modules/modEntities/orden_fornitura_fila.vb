''' <summary>
''' A row of an order's fornituras grid (orden.v_lstFornituras): a generic part (tipo "F", its
''' orden_fornitura) or a stock unit given as the part (tipo "P", its orden_producto_stk).
''' </summary>
Public Class orden_fornitura_fila

    Public ReadOnly Property orden_fornitura As orden_fornitura
    Public ReadOnly Property orden_producto_stk As orden_producto_stk

    Public Sub New(linea As Object)
        ' Anything that is not an orden_fornitura goes into orden_producto_stk. Exactly one of the
        ' two read-only properties is set, and the other stays Nothing.
        If TypeOf linea Is orden_fornitura Then orden_fornitura = linea Else orden_producto_stk = linea
    End Sub

    Private ReadOnly Property Linea As Object
        Get
            ' The two-argument If returns the stock unit when it is set, otherwise the fornitura.
            ' CObj makes both operands Object so either type fits.
            Return If(CObj(orden_producto_stk), orden_fornitura)
        End Get
    End Property

    Public ReadOnly Property tipo As String
        Get
            ' "P" whenever a stock unit was given, "F" for a generic fornitura.
            Return If(orden_producto_stk Is Nothing, "F", "P")
        End Get
    End Property

    Public ReadOnly Property id As Integer
        Get
            ' Linea is typed Object, so this and the following getters are late-bound: the member
            ' is resolved at run time on whichever type the row holds. Both types therefore need a
            ' member with each of these names.
            Return Linea.id
        End Get
    End Property

    Public ReadOnly Property v_ProdCodBar As String
        Get
            Return Linea.v_ProdCodBar
        End Get
    End Property

    Public ReadOnly Property v_ProdDescripcion As String
        Get
            Return Linea.v_ProdDescripcion
        End Get
    End Property

    Public ReadOnly Property precio_pactado As Decimal
        Get
            Return Linea.precio_pactado
        End Get
    End Property

    Public ReadOnly Property bonificacion As Decimal
        Get
            Return Linea.bonificacion
        End Get
    End Property

    Public ReadOnly Property vSubTotal As Decimal
        Get
            Return Linea.vSubTotal
        End Get
    End Property

    Public ReadOnly Property vPromocionImp As Decimal
        Get
            Return Linea.vPromocionImp
        End Get
    End Property

    Public ReadOnly Property PromocionLinea As promocion_linea
        Get
            ' The promotion line comes from whichever object the row holds. For a fornitura this
            ' is its lazily loaded PromocionLinea.
            Return Linea.PromocionLinea
        End Get
    End Property

End Class
