''' <summary>
''' Checks lookups on the shared configuration tables: parameters created on first read, motives
''' found by parent and pertenece, characteristics found by description and type, the cached lists
''' of ClsEnumerados, log rows and the users of a branch. Each test runs inside
''' Sesion.EnTransaccion. Where a test resets a shared cached list to Nothing, it resets it again
''' before leaving, so later tests never see rows from a transaction that is rolled back.
''' </summary>
Public Class ComunicTests

    <Fact>
    Public Sub UnParametroNuevoSeCreaConSuDefectoYLuegoSeLeeGuardado()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The GUID suffix makes the name unused. The first read must
                                 ' therefore create the row with the default 7, and the direct
                                 ' UPDATE then shows that the second read comes from the stored
                                 ' row, not from the default.
                                 Dim nombre = "PRUEBA " & Guid.NewGuid.ToString("N")
                                 Assert.Equal("7", parametro.GetValor(nombre, "7", "Prueba"))
                                 Dim cmd As New MySqlCommand("UPDATE parametro SET valor = '9' WHERE nombre = @n", Sesion.Conn, trn)
                                 cmd.Parameters.AddWithValue("@n", nombre)
                                 ' Exactly one row affected means GetValor stored a single row
                                 ' under this name.
                                 Assert.Equal(1, cmd.ExecuteNonQuery())
                                 Assert.Equal("9", parametro.GetValor(nombre, "7", "Prueba"))
                                 ' Per sucursal it is another parameter, created with its own default.
                                 Assert.Equal("3", parametro.GetValor(nombre, "3", "Prueba", 1))
                             End Sub)
    End Sub

    <Fact>
    Public Sub GetMotivoIdBuscaBajoElPadreYPorPertenece()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim padre As New motivo With {.descripcion = "RAIZ PRUEBA"}
                                 padre.Insert(Sesion.Conn, trn)
                                 Dim hijo As New motivo With {.descripcion = "HIJO PRUEBA", .motivo_padre_id = padre.id, .pertenece = "INTERNA"}
                                 hijo.Insert(Sesion.Conn, trn)
                                 ' A parent of 0 with an empty pertenece matches a root motive.
                                 Assert.Equal(padre.id, motivo.getMotivoId("RAIZ PRUEBA", 0, ""))
                                 ' The inner call resolves the parent's id by name and passes it
                                 ' as the parent for the child's lookup.
                                 Assert.Equal(hijo.id, motivo.getMotivoId("HIJO PRUEBA", motivo.getMotivoId("RAIZ PRUEBA", 0), "INTERNA"))
                                 ' An empty pertenece does not filter, while CLIENTE differs from
                                 ' the stored INTERNA and yields 0.
                                 Assert.Equal(hijo.id, motivo.getMotivoId("HIJO PRUEBA", padre.id, ""))
                                 Assert.Equal(0, motivo.getMotivoId("HIJO PRUEBA", padre.id, "CLIENTE"))
                                 ' With parent 0 the child is not found, so 0 limits the search to
                                 ' root motives rather than matching under any parent.
                                 Assert.Equal(0, motivo.getMotivoId("HIJO PRUEBA", 0, ""))
                             End Sub)
    End Sub

    <Fact>
    Public Sub GetCaracteristicaIdPorDescripcionYTipo()
        Sesion.EnTransaccion(Sub(trn)
                                 ' adicionales holds key=value pairs separated by semicolons,
                                 ' which vDetalleAdic and getAdicional read back.
                                 Dim c As New caracteristica With {.descripcion = "Prueba car", .tipo = "TIPO PRUEBA", .adicionales = "detalle=algo;identificador=x"}
                                 c.Insert(Sesion.Conn, trn)
                                 Assert.Equal(c.id, caracteristica.getCaracteristicaId("Prueba car", "TIPO PRUEBA"))
                                 ' The same description under another type does not match, and a
                                 ' failed lookup returns 0.
                                 Assert.Equal(0, caracteristica.getCaracteristicaId("Prueba car", "OTRO TIPO"))
                                 Dim leida As New caracteristica
                                 leida.FillBycaracteristica(c.id, Sesion.Conn)
                                 Assert.Equal("algo", leida.vDetalleAdic)
                                 Assert.Equal("x", leida.getAdicional(caracteristica.vIdentificadorAdic))
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaListaCompartidaSeRecargaTrasNothing()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim ses = Sesion.Abrir()
                                 ' The property returns the same list instance until it is set to
                                 ' Nothing. A row inserted meanwhile is therefore missing until
                                 ' the reset forces a reload.
                                 Dim antes = ClsEnumerados.Instancia.lstCaracteristica
                                 Assert.Same(antes, ClsEnumerados.Instancia.lstCaracteristica)
                                 Dim c As New caracteristica With {.descripcion = "Nueva en lista", .tipo = "TIPO PRUEBA"}
                                 c.Insert(Sesion.Conn, trn)
                                 Assert.False(ClsEnumerados.Instancia.lstCaracteristica.Exists(Function(x) x.id = c.id))
                                 ClsEnumerados.Instancia.lstCaracteristica = Nothing
                                 Assert.True(ClsEnumerados.Instancia.lstCaracteristica.Exists(Function(x) x.id = c.id))
                                 ClsEnumerados.Instancia.lstCaracteristica = Nothing
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElLogGuardaSusAdicionalesYElUsuarioDeLaSesion()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim l As New log("ACCION PRUEBA", "orden", "texto")
                                 ' The id additional also fills registro_id, and getAdicional
                                 ' returns it as the text "15".
                                 l.setAdicional("id", 15)
                                 l.Insert(Sesion.Conn, trn)
                                 Dim leido As New log
                                 leido.CargarPorId(l.id, Sesion.Conn)
                                 Assert.Equal(15, leido.registro_id)
                                 Assert.Equal("15", leido.getAdicional("id"))
                                 ' Insert stamps the log row with the current session's user.
                                 Assert.Equal(ClsVariablesSesion.Instancia.Usuario.id, leido.Usuario.id)
                             End Sub)
    End Sub

    <Fact>
    Public Sub LosUsuariosDeLaSucursalSonLosSinSucursalesOLosDeEsta()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim libre As New usuario With {.login = "libre" & Guid.NewGuid.ToString("N").Substring(0, 8), .apellido = "Libre"}
                                 libre.Insert(Sesion.Conn, trn)
                                 Dim otro As New usuario With {.login = "otro" & Guid.NewGuid.ToString("N").Substring(0, 8), .apellido = "Otro"}
                                 otro.Insert(Sesion.Conn, trn)
                                 ' The row ties otro to branch 999, which is expected to take it
                                 ' out of the current branch's list; libre has no branch row, so
                                 ' it stays in.
                                 Dim cmd As New MySqlCommand("INSERT INTO usuario_sucursal (usuario_id, sucursal_id) VALUES (@u, 999)", Sesion.Conn, trn)
                                 cmd.Parameters.AddWithValue("@u", otro.id)
                                 cmd.ExecuteNonQuery()
                                 ' Reset before reading so the list is rebuilt after the insert,
                                 ' and reset again after reading so no later test keeps this
                                 ' transaction's rows.
                                 ClsEnumerados.Instancia.lst_UsuariosSucursal = Nothing
                                 Dim lst = ClsEnumerados.Instancia.lst_UsuariosSucursal
                                 ClsEnumerados.Instancia.lst_UsuariosSucursal = Nothing
                                 Assert.True(lst.Exists(Function(u) u.id = libre.id))
                                 Assert.False(lst.Exists(Function(u) u.id = otro.id))
                             End Sub)
    End Sub

End Class
