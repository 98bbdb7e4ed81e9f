''' <summary>
''' A difference found by a deposit count (tipo names the kind, e.g. SERVICIO DEPOSITO): what the
''' system holds and what was counted, with the situation and the solution users record on it.
''' </summary>
Partial Public Class inventario_diferencia
    Inherits EntidadBase

    Public Property inventario_deposito_id As Integer
    Public Property tipo As String = ""
    Public Property producto_id As Integer
    Public Property orden_id As Integer
    ''' <summary>The deposit where the system has the item.</summary>
    Public Property deposito_id As Integer
    Public Property sistema As Decimal
    Public Property fisico As Decimal
    Public Property situacion As String = ""
    Public Property usuario_situacion_id As Integer
    Public Property fecha_situacion As Date
    Public Property solucion As String = ""
    Public Property usuario_solucion_id As Integer
    Public Property fecha_solucion As Date

    ''' <summary>The order number or the product description.</summary>
    Public ReadOnly Property vProducto As String
        Get
            If orden_id > 0 Then Return CStr(Escalar("SELECT nro_orden FROM orden WHERE id = @p0", Conexion, orden_id))
            Return Uno(Of producto)(producto_id).descripcion
        End Get
    End Property

    Public ReadOnly Property vDeposito As String
        Get
            Return If(deposito_id > 0, Uno(Of deposito)(deposito_id).nombre, "")
        End Get
    End Property

    Public Shared Function FillListByInventarioDeposito(inventarioDepositoId As Integer, tipos As List(Of String), conn As MySqlConnection) As List(Of inventario_diferencia)
        Return Lista(Of inventario_diferencia)("WHERE t.inventario_deposito_id = @p0 AND t.tipo IN (@p1) ORDER BY t.id", conn, inventarioDepositoId, tipos)
    End Function

End Class
