Partial Public Class vehiculo_estado

    ''' <summary>The date of the recorded state, as the order list reads it.</summary>
    Public ReadOnly Property fechahora As Date
        Get
            Return fecha_hora
        End Get
    End Property

End Class
