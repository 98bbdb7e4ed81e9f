''' <summary>A currency; cotizacion is the value of one unit in pesos (the peso has 1).</summary>
Partial Public Class moneda
    Inherits EntidadBase

    Public Property nombre As String = ""
    Public Property simbolo As String = ""
    Public Property cotizacion As Decimal = 1

    Public Sub FillBymoneda(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    ''' <summary>An amount in this currency, in pesos.</summary>
    Public Function Cotizar(importe As Decimal) As Decimal
        Return importe * cotizacion
    End Function

    ''' <summary>An amount in pesos, in this currency.</summary>
    Public Function CotizarDePeso(importe As Decimal) As Decimal
        If cotizacion = 0 Then Return importe
        Return importe / cotizacion
    End Function

    Public ReadOnly Property vNombreMonedaCotizacion As String
        Get
            Return String.Format("{0} ({1} {2:N2})", nombre.Trim, simbolo.Trim, cotizacion)
        End Get
    End Property

    Public Shared Function FillList(conn As MySqlConnection) As List(Of moneda)
        Return Lista(Of moneda)("ORDER BY t.id", conn)
    End Function

End Class
