''' <summary>
''' An inventory: one or several deposit counts (inventario_deposito) started together, of a group
''' of deposits, by a usuario, for an area (pertenece: STOCK, SERVICIO).
''' </summary>
Partial Public Class inventario
    Inherits EntidadBase

    Public Property fechahora As Date
    Public Property usuario_id As Integer
    Public Property pertenece As String = ""
    Public Property grupo As String = ""
    Public Property observaciones As String = ""

    Private _lst_InventarioDeposito As List(Of inventario_deposito)
    Public Property lst_InventarioDeposito As List(Of inventario_deposito)
        Get
            If _lst_InventarioDeposito Is Nothing Then _lst_InventarioDeposito = If(id = 0, New List(Of inventario_deposito), Muchos(Of inventario_deposito)("inventario_id", id))
            Return _lst_InventarioDeposito
        End Get
        Set(value As List(Of inventario_deposito))
            _lst_InventarioDeposito = value
        End Set
    End Property

End Class
