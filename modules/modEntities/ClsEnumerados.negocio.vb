''' <summary>The shared deposit lists the business classes pick from: each loads on first read and again after being set to Nothing.</summary>
Partial Public Class ClsEnumerados

    Private _lst_Deposito As List(Of deposito)
    ''' <summary>The active deposits of every sucursal.</summary>
    Public Property lst_Deposito As List(Of deposito)
        Get
            If _lst_Deposito Is Nothing Then _lst_Deposito = EntidadBase.Lista(Of deposito)("WHERE t.activo = 1 ORDER BY t.sucursal_id, t.nro_deposito", Conn)
            Return _lst_Deposito
        End Get
        Set(value As List(Of deposito))
            _lst_Deposito = value
        End Set
    End Property

    ''' <summary>The deposits of lst_Deposito that belong to the session's sucursal (the same objects).</summary>
    Public ReadOnly Property lst_DepositoSucursal As List(Of deposito)
        Get
            Return lst_Deposito.FindAll(Function(d) d.sucursal_id = Instancia.Sucursal.id)
        End Get
    End Property

End Class
