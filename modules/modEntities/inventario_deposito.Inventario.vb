''' <summary>The inventory a deposit count belongs to, its area and whether it is still open (ABIERTO/CERRADO).</summary>
Partial Public Class inventario_deposito

    Public Property inventario_id As Integer
    Public Property pertenece As String = ""
    Public Property estado As String = ""

    Private _Deposito As deposito
    Public Property Deposito As deposito
        Get
            If _Deposito Is Nothing Then _Deposito = Uno(Of deposito)(deposito_id)
            Return _Deposito
        End Get
        Set(value As deposito)
            _Deposito = value
            If value IsNot Nothing Then deposito_id = value.id
        End Set
    End Property

End Class
