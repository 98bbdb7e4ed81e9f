''' <summary>What FrmTrabajosUsuario reads of a usuario: its name for the list and its roles.</summary>
Partial Public Class usuario

    Public ReadOnly Property ApeyNom As String
        Get
            Return (apellido.Trim & " " & nombre.Trim).Trim
        End Get
    End Property

    Public ReadOnly Property lst_UsuarioRol As List(Of usuario_rol)
        Get
            Return ClsEnumerados.Instancia.Usuario_Roles.FindAll(Function(r) r.usuario_id = id)
        End Get
    End Property

End Class
