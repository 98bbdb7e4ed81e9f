''' <summary>The time of the recorded state under the name the order screens read (added with the order entities).</summary>
Partial Public Class vehiculo_estado

    Public ReadOnly Property fechahora As Date
        Get
            Return fecha_hora
        End Get
    End Property

End Class
