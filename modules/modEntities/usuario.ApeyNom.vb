''' <summary>The name FrmTrabajosUsuario shows for a usuario in its list.</summary>
Partial Public Class usuario

    Public ReadOnly Property ApeyNom As String
        Get
            Return (apellido.Trim & " " & nombre.Trim).Trim
        End Get
    End Property

End Class
