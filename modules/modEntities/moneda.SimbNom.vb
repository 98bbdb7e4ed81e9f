Partial Public Class moneda

    ''' <summary>The symbol and the name, as the currency combos show them.</summary>
    Public ReadOnly Property SimbNom As String
        Get
            Return simbolo.Trim & " " & nombre.Trim
        End Get
    End Property

End Class
