''' <summary>A stock count of a deposit; its lines are inventario_deposito_producto rows.</summary>
Partial Public Class inventario_deposito
    Inherits EntidadBase

    Public Property deposito_id As Integer
    Public Property usuario_id As Integer
    Public Property fecha_hora As Date
    Public Property observaciones As String = ""

    Private _lst_InventarioDepositoProducto As List(Of inventario_deposito_producto)
    Public Property lst_InventarioDepositoProducto As List(Of inventario_deposito_producto)
        Get
            ' Loads once, on first read: an unsaved count (id 0) gets an empty list without
            ' querying, a saved one gets its lines ordered by posicion and then id. The cached
            ' list is returned from then on.
            If _lst_InventarioDepositoProducto Is Nothing Then _lst_InventarioDepositoProducto = If(id = 0, New List(Of inventario_deposito_producto),
                Lista(Of inventario_deposito_producto)("WHERE t.inventario_deposito_id = @p0 ORDER BY t.posicion, t.id", Conexion, id))
            Return _lst_InventarioDepositoProducto
        End Get
        Set(value As List(Of inventario_deposito_producto))
            ' Assigning Nothing clears the cache, so the next read queries the lines again.
            _lst_InventarioDepositoProducto = value
        End Set
    End Property

    Public Sub FillByinventario_deposito(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
