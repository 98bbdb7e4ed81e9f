Partial Public Class usuario

    Private _lst_UsuarioRol As List(Of usuario_rol)
    ''' <summary>The roles the usuario holds.</summary>
    Public Property lst_UsuarioRol As List(Of usuario_rol)
        Get
            ' Loaded once, on first read, with the rows whose usuario_id is this id; assigning
            ' Nothing makes the next read query again.
            If _lst_UsuarioRol Is Nothing Then _lst_UsuarioRol = Muchos(Of usuario_rol)("usuario_id", id)
            Return _lst_UsuarioRol
        End Get
        Set(value As List(Of usuario_rol))
            _lst_UsuarioRol = value
        End Set
    End Property

End Class
