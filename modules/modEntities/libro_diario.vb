''' <summary>One row of an accounting entry (debe or haber on an account), hanging from a proceso.</summary>
Partial Public Class libro_diario
    Inherits EntidadBase

    Public Property cuenta_id As Integer
    Public Property debe As Decimal
    Public Property haber As Decimal
    Public Property proceso_id As Integer
    Public Property sucursal_id As Integer
    Public Property entidad_id As Integer
    Public Property moneda_id As Integer = 1
    Public Property vencimiento As Date
    Public Property conciliado As Boolean

    ''' <summary>Writes the rows of an entry; its debits and credits must balance (to the cent).</summary>
    Public Shared Sub AsientoContable(lst As List(Of libro_diario), conn As MySqlConnection, trn As MySqlTransaction)
        Dim debe = Math.Round(lst.Sum(Function(l) l.debe), 2)
        Dim haber = Math.Round(lst.Sum(Function(l) l.haber), 2)
        If debe <> haber Then Throw New InvalidOperationException(String.Format("El asiento no balancea: debe {0:N2}, haber {1:N2}.", debe, haber))
        For Each l In lst
            l.Insert(conn, trn)
        Next
    End Sub

End Class
