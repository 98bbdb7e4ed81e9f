''' <summary>
''' Exercises sales and stock code against the session database, with each test inside
''' Sesion.EnTransaccion so every row it writes is rolled back afterwards. Tests insert their own
''' clients, products and orders with the Insert methods on the shared transaction. They then drive
''' forms and classes from modVentas and modStock and check the results both through those classes
''' and by counting rows with Contar. Contar reads on the session's current transaction, so it sees
''' the test's uncommitted rows and only makes sense while that transaction is open.
''' </summary>
Public Class StockVentasTests

    Private Shared Function Contar(sql As String, id As Integer) As Integer
        Using cmd As New MySqlCommand(sql, Sesion.Conn, ClsVariablesSesion.Instancia.getTrn)
            cmd.Parameters.AddWithValue("@id", id)
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub UnPresupuestoGuardadoPorFrmFacturaExistenciaTieneSusLineas()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli As New entidad With {.nombre = "Cliente", .apellido = "Presupuesto"}
                                 cli.Insert(Sesion.Conn, trn)
                                 ' The form is built for a PRESUPUESTO with the new entity as
                                 ' client and is filled through its Lineas list rather than its
                                 ' controls, so Guardar saves exactly these two lines.
                                 Using frm As New modVentas.FrmFacturaExistencia("PRESUPUESTO", True, False, cli, True, Nothing, "", False)
                                     frm.Lineas.Add(New modVentas.LineaVenta With {.descripcion = "Cambio de aceite", .cantidad = 1, .precio = 100})
                                     frm.Lineas.Add(New modVentas.LineaVenta With {.descripcion = "Filtro", .cantidad = 2, .precio = 30})
                                     ' Guardar returns an untyped object, cast here to the saved
                                     ' quote; its id must be set by the insert.
                                     Dim p = CType(frm.Guardar(), presupuesto)
                                     Assert.True(p.id > 0)
                                     ' Both lines must reach the table, and the in-memory list
                                     ' must keep the Filtro quantity of 2.
                                     Assert.Equal(2, Contar("SELECT COUNT(*) FROM presupuesto_linea WHERE presupuesto_id = @id", p.id))
                                     Assert.Equal(2D, p.lstPresupuestoLinea.Find(Function(l) l.descripcion = "Filtro").cantidad)
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaPrefacturaDeOrdenesQuedaPendienteYUnaSeniaNo()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli As New entidad With {.nombre = "Cliente", .apellido = "Prefactura"}
                                 cli.Insert(Sesion.Conn, trn)
                                 Dim conPrefactura As New orden With {.cliente_id = cli.id}
                                 conPrefactura.Insert(Sesion.Conn, trn)
                                 Dim conSenia As New orden With {.cliente_id = cli.id}
                                 conSenia.Insert(Sesion.Conn, trn)
                                 For Each o In {conPrefactura, conSenia}
                                     ' The last argument is True only for conSenia, so the same
                                     ' PREFACTURA flow runs once normally and once as a seña;
                                     ' Lineas(0) is the line built from the order, priced at 100
                                     ' before saving.
                                     Using frm As New modVentas.FrmFacturaExistencia(New List(Of orden) From {o}, "PREFACTURA", True, True, Nothing, o Is conSenia)
                                         frm.Lineas(0).precio = 100
                                         Assert.NotNull(frm.Guardar())
                                     End Using
                                 Next
                                 Dim vta As New modVentas.ClsFacturaVta
                                 ' Pending prefacturas are matched to the order by its id in
                                 ' nro_orden and to the client by entidad_id; the seña order must
                                 ' not appear at all.
                                 vta.CargarPrefacturasPendientes(False)
                                 Assert.True(vta.LstPreFacturas.Exists(Function(x) x.nro_orden = conPrefactura.id AndAlso x.entidad_id = cli.id))
                                 Assert.False(vta.LstPreFacturas.Exists(Function(x) x.nro_orden = conSenia.id))
                             End Sub)
    End Sub

    <Fact>
    Public Sub CargarPresupuestosPendientesDejaFueraLasLineasYaEnUnaOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli As New entidad With {.nombre = "Cliente", .apellido = "Pendientes"}
                                 cli.Insert(Sesion.Conn, trn)
                                 Dim p As New presupuesto With {.entidad_id = cli.id, .nro_presupuesto = 1, .fechahora = Date.Now}
                                 p.Insert(Sesion.Conn, trn)
                                 Dim enOrden As New presupuesto_linea With {.presupuesto_id = p.id, .descripcion = "En orden", .cantidad = 1, .precio = 10}
                                 enOrden.Insert(Sesion.Conn, trn)
                                 Dim pendiente As New presupuesto_linea With {.presupuesto_id = p.id, .descripcion = "Pendiente", .cantidad = 1, .precio = 20}
                                 pendiente.Insert(Sesion.Conn, trn)
                                 Dim o As New orden With {.cliente_id = cli.id}
                                 o.Insert(Sesion.Conn, trn)
                                 ' The link is written in raw SQL, setting only orden_id and
                                 ' presupuesto_linea_id, which marks the "En orden" line as
                                 ' already used by an order.
                                 Using cmd As New MySqlCommand("INSERT INTO orden_trabajo (orden_id, presupuesto_linea_id) VALUES (@o, @id)", Sesion.Conn, trn)
                                     cmd.Parameters.AddWithValue("@o", o.id)
                                     cmd.Parameters.AddWithValue("@id", enOrden.id)
                                     cmd.ExecuteNonQuery()
                                 End Using
                                 Dim cls As New modVentas.ClsPresupuesto
                                 ' Only the client id is set; the quote must come back as the
                                 ' single pending one with just its "Pendiente" line.
                                 cls.Cliente = New cliente With {.id = cli.id}
                                 cls.CargarPresupuestosPendientes()
                                 Dim lineas = cls.lst_Presupuesto.Single.lstPresupuestoLinea
                                 Assert.Equal({"Pendiente"}, lineas.Select(Function(l) l.descripcion).ToArray)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ActualizarStockDescuentaUnEgreso()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim prod As New producto With {.descripcion = "Aceite"}
                                 prod.Insert(Sesion.Conn, trn)
                                 ' Depot 77 starts with 5 units; an egreso of 2 must leave 3 and
                                 ' log exactly one EGRESO movement.
                                 Dim pc As New producto_cantidad With {.producto_id = prod.id, .deposito_id = 77, .cantidad = 5}
                                 pc.Insert(Sesion.Conn, trn)
                                 Dim egreso As New List(Of producto_cantidad) From {New producto_cantidad With {.producto_id = prod.id, .deposito_id = 77, .cantidad = 2}}
                                 modStock.ClsProductoCantidad.ActualizarStock("EGRESO", "EGRESO ORDEN", False, egreso, Nothing, Nothing, Nothing, True, 0, Nothing)
                                 Assert.Equal(3D, CDec(modStock.ClsProductoCantidad.Existencia(prod.id, 77, Sesion.Conn, trn)))
                                 Assert.Equal(1, Contar("SELECT COUNT(*) FROM movimiento_cantidad WHERE producto_id = @id AND efecto = 'EGRESO'", prod.id))
                                 ' A one-element list asking for 9 units exceeds the 3 left, and
                                 ' the call is expected to throw ApplicationException.
                                 Assert.Throws(Of ApplicationException)(Sub() modStock.ClsProductoCantidad.ActualizarStock("EGRESO", "EGRESO", True, egreso.Select(Function(x) New producto_cantidad With {.producto_id = prod.id, .deposito_id = 77, .cantidad = 9}).ToList, Nothing, Nothing, Nothing, False, 0, Nothing))
                             End Sub)
    End Sub

    <Fact>
    Public Sub LasExistenciasSonLasUnidadesCuyoUltimoMovimientoEsUnIngreso()
        Sesion.EnTransaccion(Sub(trn)
                                 ' Two serial units of one product: both get an INGRESO at the
                                 ' same time, and vendida then gets an EGRESO one second later.
                                 Dim prod As New producto With {.descripcion = "Taladro", .es_producto_stk = True}
                                 prod.Insert(Sesion.Conn, trn)
                                 Dim enStock As New producto_stk With {.producto_id = prod.id}
                                 enStock.Insert(Sesion.Conn, trn)
                                 Dim vendida As New producto_stk With {.producto_id = prod.id}
                                 vendida.Insert(Sesion.Conn, trn)
                                 ' A fixed time makes the EGRESO strictly later than both INGRESO
                                 ' rows, so the latest movement per unit is unambiguous.
                                 Dim t0 = New Date(2026, 1, 1, 10, 0, 0)
                                 ' Each tuple is (unit id, state name, time); the state name is
                                 ' passed twice to getIdEstado.
                                 For Each m In {(enStock.id, "INGRESO", t0), (vendida.id, "INGRESO", t0), (vendida.id, "EGRESO", t0.AddSeconds(1))}
                                     Dim mov As New movimiento With {.producto_stk_id = m.Item1, .deposito_id = 55, .fechahora = m.Item3,
                                         .movimiento_estado_id = movimiento_estado.getIdEstado(m.Item2, m.Item2)}
                                     mov.Insert(Sesion.Conn, trn)
                                 Next
                                 Dim prods = New List(Of producto) From {prod}
                                 ' Filtered to depot 55, only enStock counts, since its last
                                 ' movement is INGRESO while vendida's is EGRESO.
                                 Dim lst = modStock.ClsProductoExistencia.Existencias(prods, New List(Of Integer) From {55}, Nothing)
                                 Assert.Equal({enStock.id}, lst.Select(Function(x) x.producto_stk_id).ToArray)
                                 ' Called again with no depot list and the previous result as the
                                 ' third argument, Existencias must return an empty list.
                                 Assert.Empty(modStock.ClsProductoExistencia.Existencias(prods, Nothing, lst))
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnRubroMarcadoDSeBorraConSusPropiedades()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim r As New rubro With {.descripcion = "Rubro a borrar"}
                                 r.Insert(Sesion.Conn, trn)
                                 ' The property hangs off the rubro and a product value hangs off
                                 ' the property, so deletion has to reach two levels.
                                 Dim prop As New propiedad With {.nombre = "Color", .pertenece = "PRODUCTO", .rubro_id = r.id}
                                 prop.Insert(Sesion.Conn, trn)
                                 Dim pp As New propiedad_producto With {.producto_id = 1, .propiedad_id = prop.id, .valor = "Rojo"}
                                 pp.Insert(Sesion.Conn, trn)
                                 Dim cls As New modStock.ClsProductoRubro
                                 cls.Rubro = New rubro
                                 cls.Rubro.FillByrubro(r.id, Sesion.Conn)
                                 ' EstadoFila "D" marks the loaded rubro for deletion;
                                 ' PersistirRubro must then remove the rubro, its properties and
                                 ' their product values, which the three counts check.
                                 cls.Rubro.EstadoFila = "D"
                                 cls.PersistirRubro()
                                 Assert.Equal(0, Contar("SELECT COUNT(*) FROM rubro WHERE id = @id", r.id))
                                 Assert.Equal(0, Contar("SELECT COUNT(*) FROM propiedad WHERE rubro_id = @id", r.id))
                                 Assert.Equal(0, Contar("SELECT COUNT(*) FROM propiedad_producto WHERE propiedad_id = @id", prop.id))
                             End Sub)
    End Sub

End Class
