''' <summary>
''' Tests the permission checks in modPermisos: loadForm gating a form, EstaAutorizadoPara creating
''' a missing permiso, and FrmAutorizar.Autorizar checking login, password and permiso together.
''' Each test works inside Sesion.EnTransaccion with a new usuario whose password is hashed by
''' usuario.HashClave, and grants permisos by name through Otorgar. The form test swaps the
''' session's usuario and ClsPermisos.Avisar, which are shared state, and puts both back in a
''' Finally block.
''' </summary>
Public Class PermisosTests

    ''' <summary>A usuario that is not superusuario, with password "secreta", inside the transaction.</summary>
    Private Shared Function NuevoUsuario(trn As MySqlTransaction) As usuario
        ' Twelve hex characters of a GUID give each run its own login.
        Dim usu As New usuario With {.login = "prueba" & Guid.NewGuid.ToString("N").Substring(0, 12), .clave = usuario.HashClave("secreta"), .nombre = "Prueba"}
        usu.Insert(Sesion.Conn, trn)
        Return usu
    End Function

    Private Shared Sub Otorgar(usu As usuario, nombre As String, trn As MySqlTransaction)
        ' INSERT IGNORE adds the permiso when it is missing and passes over a duplicate-key clash
        ' when it exists. The second statement then links the usuario to that permiso's id.
        Using cmd As New MySqlCommand("INSERT IGNORE INTO permiso (nombre) VALUES (@n); INSERT INTO usuario_permiso (usuario_id, permiso_id) SELECT @u, id FROM permiso WHERE nombre = @n", Sesion.Conn, trn)
            cmd.Parameters.AddWithValue("@n", nombre)
            cmd.Parameters.AddWithValue("@u", usu.id)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>A form whose own Load code accepts it at once.</summary>
    Private Shared Function FormAceptado(nombre As String) As Form
        Dim frm As New Form With {.Name = nombre}
        ' Load sets DialogResult to OK, which closes ShowDialog at once with OK. An OK result
        ' therefore means loadForm let the form open.
        AddHandler frm.Load, Sub() frm.DialogResult = DialogResult.OK
        Return frm
    End Function

    <Fact>
    Public Sub LoadFormRechazaAlUsuarioSinPermisoYAbreParaElQueLoTiene()
        ' The current usuario and Avisar are saved here so the Finally block can restore them for
        ' other tests.
        Dim ses = Sesion.Abrir()
        Dim admin = ses.Usuario
        Dim avisar = modPermisos.ClsPermisos.Avisar
        Dim avisos As New List(Of String)
        Sesion.EnTransaccion(
            Sub(trn)
                Dim nombre = "FrmPrueba" & Guid.NewGuid.ToString("N")
                ses.Usuario = NuevoUsuario(trn)
                ' Warnings are collected in a list instead of being shown, so the test can count
                ' them.
                modPermisos.ClsPermisos.Avisar = Sub(m) avisos.Add(m)
                Try
                    ' Without the permiso the dialog returns Cancel, and exactly one warning is
                    ' recorded.
                    Assert.Equal(DialogResult.Cancel, modPermisos.ClsPermisos.loadForm(FormAceptado(nombre), True).ShowDialog())
                    Assert.Single(avisos)
                    Otorgar(ses.Usuario, nombre, trn)
                    Assert.Equal(DialogResult.OK, modPermisos.ClsPermisos.loadForm(FormAceptado(nombre), True).ShowDialog())
                    ' Still only one warning after the grant, so an authorised load adds none.
                    Assert.Single(avisos)
                Finally
                    ses.Usuario = admin
                    modPermisos.ClsPermisos.Avisar = avisar
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub EstaAutorizadoParaCreaElPermisoQueFaltaYRespondeQueNo()
        Sesion.EnTransaccion(
            Sub(trn)
                Dim usu = NuevoUsuario(trn)
                Dim nombre = "PRUEBA AUTORIZACION " & Guid.NewGuid.ToString("N")
                ' A missing permiso is created with the given description, and the answer is False
                ' until it is granted.
                Assert.False(modPermisos.ClsPermisos.EstaAutorizadoPara(usu, nombre, False, "", "Creada por la prueba"))
                Using cmd As New MySqlCommand("SELECT descripcion FROM permiso WHERE nombre = @n", Sesion.Conn, trn)
                    cmd.Parameters.AddWithValue("@n", nombre)
                    Assert.Equal("Creada por la prueba", cmd.ExecuteScalar())
                End Using
                Otorgar(usu, nombre, trn)
                Assert.True(modPermisos.ClsPermisos.EstaAutorizadoPara(usu, nombre, False, "", "Creada por la prueba"))
            End Sub)
    End Sub

    <Fact>
    Public Sub FrmAutorizarAceptaLaClaveCorrectaDeQuienTieneLaAutorizacion()
        Sesion.EnTransaccion(
            Sub(trn)
                Dim usu = NuevoUsuario(trn)
                Dim nombre = "PRUEBA SUPERVISAR " & Guid.NewGuid.ToString("N")
                Assert.Null(modPermisos.FrmAutorizar.Autorizar(usu.login, "secreta", nombre))
                Otorgar(usu, nombre, trn)
                Assert.Equal(usu.id, modPermisos.FrmAutorizar.Autorizar(usu.login, "secreta", nombre).id)
                ' The right usuario with a wrong password gets Nothing even when the permiso is
                ' held.
                Assert.Null(modPermisos.FrmAutorizar.Autorizar(usu.login, "otra", nombre))
                ' The "admin" login passes even though nombre was granted only to usu.
                Assert.Equal(2, modPermisos.FrmAutorizar.Autorizar("admin", "admin", nombre).id)
            End Sub)
    End Sub

End Class
