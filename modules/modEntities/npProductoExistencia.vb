''' <summary>
''' Stock on hand of a product, not stored: a unit (ProductoStk) or a quantity in a deposit
''' (ProductoCantidad), as the stock dialogs pick it and the order lines take it.
''' </summary>
Public Class npProductoExistencia

    Public Property producto_id As Integer
    Public Property producto_stk_id As Integer
    Public Property deposito_id As Integer
    Public Property cantidad As Decimal

    Public Sub New()
    End Sub

    Public Sub New(ps As producto_stk, cant As Decimal)
        ' The unit object is kept so that Producto can reuse the unit's own product instead of
        ' loading it again.
        ProductoStk = ps
        producto_stk_id = ps.id
        producto_id = ps.producto_id
        ' A stored unit (id > 0) takes its deposit from its last movement. A new unit (id 0)
        ' leaves deposito_id at 0.
        If ps.id > 0 Then deposito_id = ps.vUltimoMovimiento.deposito_id
        cantidad = cant
    End Sub

    Public Sub New(pc As producto_cantidad)
        ProductoCantidad = pc
        producto_id = pc.producto_id
        deposito_id = pc.deposito_id
        cantidad = pc.cantidad
    End Sub

    Private _ProductoStk As producto_stk
    Public Property ProductoStk As producto_stk
        Get
            ' Never returns Nothing: an existence built from a quantity gets a blank producto_stk
            ' with id 0.
            If _ProductoStk Is Nothing Then _ProductoStk = New producto_stk
            Return _ProductoStk
        End Get
        Set(value As producto_stk)
            _ProductoStk = value
        End Set
    End Property

    Private _ProductoCantidad As producto_cantidad
    Public Property ProductoCantidad As producto_cantidad
        Get
            ' Built from the current fields on first read and then cached. Later changes to
            ' producto_id, deposito_id or cantidad do not reach an object already built.
            If _ProductoCantidad Is Nothing Then _ProductoCantidad = New producto_cantidad With {.producto_id = producto_id, .deposito_id = deposito_id, .cantidad = cantidad}
            Return _ProductoCantidad
        End Get
        Set(value As producto_cantidad)
            _ProductoCantidad = value
        End Set
    End Property

    Private _Producto As producto
    Public ReadOnly Property Producto As producto
        Get
            ' Reloads whenever producto_id no longer matches the cached product. It first reuses
            ' the unit's product when the unit belongs to the same product, and queries through
            ' the session connection only if the ids still differ.
            If _Producto Is Nothing OrElse _Producto.id <> producto_id Then
                _Producto = If(_ProductoStk IsNot Nothing AndAlso _ProductoStk.producto_id = producto_id, _ProductoStk.Producto, New producto)
                If _Producto.id <> producto_id Then _Producto.FillByproducto(producto_id, ClsVariablesSesion.Instancia.getConn)
            End If
            Return _Producto
        End Get
    End Property

    Private _Deposito As deposito
    Public ReadOnly Property Deposito As deposito
        Get
            ' Reloads through the session connection whenever deposito_id differs from the cached
            ' deposit's id, so changing the field is enough to get the new deposit.
            If _Deposito Is Nothing OrElse _Deposito.id <> deposito_id Then
                _Deposito = New deposito
                _Deposito.FillBydeposito(deposito_id, ClsVariablesSesion.Instancia.getConn)
            End If
            Return _Deposito
        End Get
    End Property

    ''' <summary>What the order already holds (its units and quantities not marked "D"), for the stock dialogs to leave out.</summary>
    Public Shared Function GetBlackList(orden As orden) As List(Of npProductoExistencia)
        Dim lst As New List(Of npProductoExistencia)
        For Each ops As orden_producto_stk In orden.lst_OrdenProducto_stk
            If ops.EstadoFila = "D" Then Continue For
            ' A row with a unit becomes a unit existence with the row's quantity. A row without a
            ' unit counts only when it has both a product and a deposit; otherwise it is left out
            ' of the list.
            If ops.producto_stk_id > 0 Then
                lst.Add(New npProductoExistencia(ops.Producto_stk, ops.cantidad))
            ElseIf ops.producto_id > 0 AndAlso ops.deposito_id > 0 Then
                lst.Add(New npProductoExistencia With {.producto_id = ops.producto_id, .deposito_id = ops.deposito_id, .cantidad = ops.cantidad})
            End If
        Next
        Return lst
    End Function

End Class
