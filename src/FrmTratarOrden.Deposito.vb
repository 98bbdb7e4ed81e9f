''' <summary>
''' The depot of each order added to the list, where the grid does not offer it: FrmDepositoOrden
''' with the order's default preselected, until the user keeps the default for all.
''' </summary>
Partial Public Class FrmTratarOrden

    Private depositos As List(Of deposito)
    Private usarDepositoPorDefecto As Boolean

    Private Function ElegirDeposito() As Boolean
        If usarDepositoPorDefecto OrElse nuevoEst = "LISTA PARA ENTREGA" OrElse depositos Is Nothing OrElse depositos.Count < 2 Then Return True
        Dim frm As New FrmDepositoOrden(cls.Orden, depositos, cls.Orden.v_Deposito)
        If frm.ShowDialog(Me) <> DialogResult.OK Then Return False
        cls.Orden.v_Deposito = frm.Tag
        cls.Orden.v_DepositoId = cls.Orden.v_Deposito.id
        usarDepositoPorDefecto = frm.UsarPorDefecto
        Return True
    End Function

End Class
