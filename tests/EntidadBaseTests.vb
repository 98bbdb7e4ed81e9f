''' <summary>
''' Checks persistence behaviour shared by the entity classes: Insert returns the new id and stores
''' it on the entity, FillBy leaves id 0 when no row matches, a relation set to Nothing reloads on
''' its next read, Clone does not share loaded relations, and EnTransaccion discards what its body
''' wrote.
''' </summary>
Public Class EntidadBaseTests

    <Fact>
    Public Sub InsertDevuelveElIdNuevoYFillByLoEncuentra()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim e As New entidad With {.nombre = "Ana", .apellido = "Paz"}
                                 Dim nuevoId = e.Insert(Sesion.Conn, trn)
                                 Assert.True(nuevoId > 0)
                                 Assert.Equal(nuevoId, e.id)
                                 Dim leida As New entidad
                                 leida.FillByentidad(nuevoId, Sesion.Conn)
                                 Assert.Equal("Paz", leida.apellido)
                             End Sub)
    End Sub

    <Fact>
    Public Sub FillBySinFilaDejaIdCero()
        Dim e As New entidad
        ' A negative id matches no row, and the entity keeps id 0 instead of the call throwing.
        e.FillByentidad(-5, Sesion.Conn)
        Assert.Equal(0, e.id)
    End Sub

    <Fact>
    Public Sub UnaRelacionEnNothingSeVuelveACargar()
        Dim s As New sucursal
        s.FillBysucursal(1, Sesion.Conn)
        Dim primera = s.Entidad
        Assert.Equal(1, primera.id)
        s.Entidad = Nothing
        ' After the reset, a new instance is loaded with the same id.
        Assert.NotSame(primera, s.Entidad)
        Assert.Equal(1, s.Entidad.id)
    End Sub

    <Fact>
    Public Sub CloneNoComparteLasRelaciones()
        Dim s As New sucursal
        s.FillBysucursal(1, Sesion.Conn)
        Dim ent = s.Entidad
        Dim c As sucursal = s.Clone
        Assert.Equal(s.nombre, c.nombre)
        Assert.Equal(s.id, c.id)
        ' The clone reloads its own relation instead of sharing the instance the original had
        ' already loaded.
        Assert.NotSame(ent, c.Entidad)
    End Sub

    <Fact>
    Public Sub RollbackNoDejaNadaEscrito()
        Dim nuevoId As Integer
        Sesion.EnTransaccion(Sub(trn)
                                 ' Ticks keeps the login different on every run.
                                 Dim u As New usuario With {.nombre = "Temporal", .login = "tmp" & Now.Ticks}
                                 nuevoId = u.Insert(Sesion.Conn, trn)
                             End Sub)
        ' Once EnTransaccion ends, the session has no open transaction and the row inserted inside
        ' it is gone, so reading by its id finds nothing.
        Assert.Null(ClsVariablesSesion.Instancia.getTrn)
        Dim leido As New usuario
        leido.FillByusuario(nuevoId, Sesion.Conn)
        Assert.Equal(0, leido.id)
    End Sub

End Class
