''' <summary>A user of the program: an entidad (same id) with a password and permissions.</summary>
Partial Public Class usuario
    Inherits EntidadExtendida

    Public Property login As String = ""
    ''' <summary>SHA-256 of the password, in hexadecimal.</summary>
    Public Property clave As String = ""
    Public Property superusuario As Boolean
    Public Property activo As Boolean = True

    ''' <summary>The name the screens show for the usuario: his login.</summary>
    Public ReadOnly Property usuario As String
        Get
            Return login
        End Get
    End Property

    Public Sub FillByusuario(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    ''' <summary>Whether this usuario holds the named permission (superusuarios hold every one).</summary>
    Public Function vTienePermiso(nombrePermiso As String) As Boolean
        If superusuario Then Return True
        Return Escalar("SELECT COUNT(*) FROM usuario_permiso up JOIN permiso p ON p.id = up.permiso_id WHERE up.usuario_id = @p0 AND p.nombre = @p1",
                       Conexion, id, If(nombrePermiso, "")) > 0
    End Function

    ''' <summary>The SHA-256 hexadecimal form in which passwords are kept.</summary>
    Public Shared Function HashClave(clavePlana As String) As String
        Using sha = Security.Cryptography.SHA256.Create()
            Return String.Concat(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(If(clavePlana, ""))).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

End Class
