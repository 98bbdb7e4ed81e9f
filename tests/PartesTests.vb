''' <summary>
''' Tests the authorisation check and how a stock unit's movements are ordered. Each test runs its
''' body through Sesion.EnTransaccion, and every insert and query inside uses the trn it passes in.
''' The helpers NuevoUsuario, NuevaUnidad and Mover create a usuario, a producto with its
''' producto_stk unit, and a movimiento, all in that transaction. The tests then call the code under
''' test and read results back through Sesion.Conn. Names, logins and barcodes get Now.Ticks
''' appended so that rows from different calls and runs do not share a value.
''' </summary>
Public Class PartesTests

    Private Shared Function NuevoUsuario(trn As MySqlTransaction) As usuario
        ' The Ticks suffix varies the login between calls, so repeated runs do not reuse an
        ' earlier login.
        Dim u As New usuario With {.nombre = "Prueba", .login = "prueba" & Now.Ticks}
        u.Insert(Sesion.Conn, trn)
        Return u
    End Function

    <Fact>
    Public Sub EstaAutorizadoQuienTieneLaAutorizacion()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim u = NuevoUsuario(trn)
                                 Dim nombre = "AUTORIZACION PRUEBA " & Now.Ticks
                                 ' No permiso with this name exists yet, so the check fails. The
                                 ' INSERT ... SELECT below finds the permiso by name, so it only
                                 ' grants something if this call left the permiso row behind;
                                 ' otherwise the final assertion fails.
                                 Assert.False(usuario_autorizado.EstaAutorizado(nombre, "Permite probar.", u.id))
                                 ' The grant passes trn, so it can see the permiso row written
                                 ' inside the same uncommitted transaction.
                                 Using cmd As New MySqlCommand("INSERT INTO usuario_permiso (usuario_id, permiso_id) SELECT @u, id FROM permiso WHERE nombre = @n", Sesion.Conn, trn)
                                     cmd.Parameters.AddWithValue("@u", u.id)
                                     cmd.Parameters.AddWithValue("@n", nombre)
                                     cmd.ExecuteNonQuery()
                                 End Using
                                 Assert.True(usuario_autorizado.EstaAutorizado(nombre, "Permite probar.", u.id))
                             End Sub)
    End Sub

    <Fact>
    Public Sub SinAutorizacionNoPasaYLaAutorizacionQuedaCreada()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim u = NuevoUsuario(trn)
                                 Dim nombre = "AUTORIZACION NUEVA " & Now.Ticks
                                 Assert.False(usuario_autorizado.EstaAutorizado(nombre, "Permite algo nuevo.", u.id))
                                 ' CONCAT with a '|' separator lets one scalar compare both tipo
                                 ' and descripcion at once, e.g. "AUTORIZACION|Permite algo
                                 ' nuevo.".
                                 Using cmd As New MySqlCommand("SELECT CONCAT(tipo, '|', descripcion) FROM permiso WHERE nombre = @n", Sesion.Conn, trn)
                                     cmd.Parameters.AddWithValue("@n", nombre)
                                     Assert.Equal("AUTORIZACION|Permite algo nuevo.", cmd.ExecuteScalar())
                                 End Using
                                 ' The session's usuario (a superusuario) holds every authorisation.
                                 Assert.True(usuario_autorizado.EstaAutorizado(nombre, 0))
                             End Sub)
    End Sub

    Private Shared Function NuevaUnidad(trn As MySqlTransaction) As producto_stk
        ' es_producto_stk is set so the producto can carry a stock unit, and cod_bar gets a Ticks
        ' suffix to keep barcodes apart.
        Dim p As New producto With {.descripcion = "Reloj", .cod_bar = "R" & Now.Ticks, .es_producto_stk = True}
        p.Insert(Sesion.Conn, trn)
        ' The producto must be inserted first, because its generated id is what producto_stk
        ' points to.
        Dim ps As New producto_stk With {.producto_id = p.id}
        ps.Insert(Sesion.Conn, trn)
        Return ps
    End Function

    ''' <summary>
    ''' Builds and inserts one movimiento for the unit in the given deposit at the given time. Its
    ''' estado id is looked up from the estado and efecto names.
    ''' </summary>
    Private Shared Function Mover(ps As producto_stk, dep As deposito, estado As String, efecto As String, fecha As Date, trn As MySqlTransaction) As movimiento
        Dim m As New movimiento With {.producto_stk_id = ps.id, .deposito_id = dep.id, .fechahora = fecha,
                                      .movimiento_estado_id = movimiento_estado.getIdEstado(estado, efecto)}
        m.Insert(Sesion.Conn, trn)
        Return m
    End Function

    <Fact>
    Public Sub IncrementarSegundosOrdenaLosMovimientosDelMismoSegundo()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep1 As New deposito With {.nombre = "Uno"}, dep2 As New deposito With {.nombre = "Dos"}
                                 dep1.Insert(Sesion.Conn, trn) : dep2.Insert(Sesion.Conn, trn)
                                 Dim ps = NuevaUnidad(trn)
                                 ' One timestamp is reused for both movimientos, so they fall in
                                 ' the same second and their order cannot come from fechahora
                                 ' alone.
                                 Dim t = ClsMain.FechaHora
                                 ' The ingreso into dep2 is written first, the egreso from dep1 in the same second.
                                 Dim ingreso = Mover(ps, dep2, "REUBICADO INGRESO", "INGRESO", t, trn)
                                 Mover(ps, dep1, "REUBICADO EGRESO", "EGRESO", t, trn)
                                 ' After this call the ingreso must sort after the egreso. For
                                 ' example, if t is 10:00:00, the ingreso becomes 10:00:01 and the
                                 ' egreso stays at 10:00:00, so the unit ends up in dep2.
                                 ingreso.IncrementarSegundos(Sesion.Conn, trn)
                                 Dim leido As New producto_stk
                                 ' A fresh producto_stk is loaded by id, so the assertions check
                                 ' what was stored and not what ps holds in memory.
                                 leido.FillByproducto_stk(ps.id, Sesion.Conn)
                                 Assert.Equal(ingreso.id, leido.vUltimoMovimiento.id)
                                 Assert.Equal(t.AddSeconds(1), leido.vUltimoMovimiento.fechahora)
                                 Assert.True(leido.isStock(dep2))
                             End Sub)
    End Sub

    <Fact>
    Public Sub UltimoMovimientoTrasUnMovimientoNuevo()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep1 As New deposito With {.nombre = "Uno"}, dep2 As New deposito With {.nombre = "Dos"}
                                 dep1.Insert(Sesion.Conn, trn) : dep2.Insert(Sesion.Conn, trn)
                                 Dim ps = NuevaUnidad(trn)
                                 Dim t = ClsMain.FechaHora
                                 Mover(ps, dep1, "INGRESO", "INGRESO", t, trn)
                                 ' Right after the first movimiento, the unit's last movimiento
                                 ' already points at dep1.
                                 Assert.Equal(dep1.id, ps.vUltimoMovimiento.deposito_id)
                                 Dim cargado As New producto_stk
                                 cargado.FillByproducto_stk(ps.id, Sesion.Conn)
                                 ' The loaded unit exposes its producto's descripcion, "Reloj".
                                 Assert.Equal("Reloj", cargado.descripcion)
                                 ' The egreso and the ingreso share t+5s, and the ingreso is
                                 ' inserted second. The assertions below expect the later-inserted
                                 ' one to count as last.
                                 Mover(ps, dep1, "EGRESO ORDEN", "EGRESO", t.AddSeconds(5), trn)
                                 Dim nuevo = Mover(ps, dep2, "INGRESO ORDEN", "INGRESO", t.AddSeconds(5), trn)
                                 ' Clearing lst_Movimiento makes the following reads work from the
                                 ' movimientos now stored, not from the list obtained for the
                                 ' assertion above.
                                 ps.lst_Movimiento = Nothing
                                 Assert.Equal(nuevo.id, ps.vUltimoMovimiento.id)
                                 Assert.Equal(dep2.id, ps.vUltimoDeposito.id)
                                 Assert.False(ps.isStock(dep1))
                                 ' With the unit in dep2, isStock(0) is expected to hold while
                                 ' isStock(dep1) does not.
                                 Assert.True(ps.isStock(0))
                                 Assert.Equal(ps.id, producto_stk.BuscarProductoEnStockDeposito(ps.producto_id, dep2.id, New List(Of Integer)).id)
                                 ' The list holds unit ids to leave out of the search. Excluding
                                 ' ps.id leaves no match in dep2, so the result is Nothing.
                                 Assert.Null(producto_stk.BuscarProductoEnStockDeposito(ps.producto_id, dep2.id, New List(Of Integer) From {ps.id}))
                             End Sub)
    End Sub

End Class
