''' <summary>
''' Authorisations: a permiso of tipo AUTORIZACION, by name. The session usuario either holds it or
''' another usuario who holds it authorises him in modPermisos.FrmAutorizar (reached late-bound,
''' as modPermisos builds on this module).
''' </summary>
Public Class usuario_autorizado

    Public Shared Function EstaAutorizado(nombre As String, usuarioId As Integer) As Boolean
        Return EstaAutorizado(nombre, "", usuarioId)
    End Function

    ''' <summary>
    ''' Whether the usuario (0: the session's) holds the authorisation; where he does not, FrmAutorizar
    ''' asks for one who does. A missing authorisation is created with its description.
    ''' </summary>
    Public Shared Function EstaAutorizado(nombre As String, descripcion As String, usuarioId As Integer) As Boolean
        If TieneAutorizacion(nombre, descripcion, usuarioId) Then Return True
        Dim tipoForm = Type.GetType("modPermisos.FrmAutorizar, modPermisos")
        If tipoForm Is Nothing Then Return False
        Using frm As Form = Activator.CreateInstance(tipoForm, ClsVariablesSesion.Instancia, nombre, descripcion)
            Return frm.ShowDialog() = DialogResult.OK
        End Using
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
