''' <summary>
''' Authorisations: a permiso of tipo AUTORIZACION, by name. Where the session usuario does not hold
''' it, the callers themselves ask modPermisos.FrmAutorizar for a usuario who does.
''' </summary>
Public Class usuario_autorizado

    Public Shared Function EstaAutorizado(nombre As String, usuarioId As Integer) As Boolean
        Return EstaAutorizado(nombre, "", usuarioId)
    End Function

    ''' <summary>
    ''' Whether the usuario (0: the session's) holds the authorisation. A missing authorisation is
    ''' created with its description.
    ''' </summary>
    Public Shared Function EstaAutorizado(nombre As String, descripcion As String, usuarioId As Integer) As Boolean
        Return TieneAutorizacion(nombre, descripcion, usuarioId)
    End Function

    ''' <summary>The lookup part of EstaAutorizado: whether the usuario (0: the session's) holds it, creating it where missing.</summary>
    Public Shared Function TieneAutorizacion(nombre As String, descripcion As String, usuarioId As Integer) As Boolean
        Dim ses = ClsVariablesSesion.Instancia
        Using cmd As New MySqlCommand("INSERT IGNORE INTO permiso (nombre, descripcion, tipo) VALUES (@n, @d, 'AUTORIZACION')", ses.getConn)
            cmd.Transaction = ses.getTrn
            cmd.Parameters.AddWithValue("@n", nombre)
            cmd.Parameters.AddWithValue("@d", If(descripcion, ""))
            cmd.ExecuteNonQuery()
        End Using
        Dim usu = ses.Usuario
        If usuarioId <> 0 AndAlso usuarioId <> usu.id Then
            usu = New usuario
            usu.FillByusuario(usuarioId, ses.getConn)
        End If
        Return usu.id <> 0 AndAlso usu.vTienePermiso(nombre)
    End Function

End Class
