Partial Public Class ClsEnumerados

    ''' <summary>The usuarios who may work in the session's sucursal: the active ones (a usuario is not tied to one sucursal).</summary>
    Public ReadOnly Property lst_UsuariosSucursal As List(Of usuario)
        Get
            Return lst_Usuario
        End Get
    End Property

End Class
