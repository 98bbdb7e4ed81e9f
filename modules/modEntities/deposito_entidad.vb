''' <summary>A deposit that belongs to an entidad (e.g. a workshop's own deposit, proveedor = 1).</summary>
Partial Public Class deposito_entidad
    Inherits EntidadBase

    Public Property deposito_id As Integer
    Public Property entidad_id As Integer
    Public Property proveedor As Boolean
    Public Property activo As Boolean = True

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
