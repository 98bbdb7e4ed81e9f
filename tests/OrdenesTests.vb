''' <summary>
''' Checks the order queries and the values derived from an order's lines, using rows written inside
''' Sesion.EnTransaccion. The tests cover the state filters, the in-transit and receivable lists,
''' the state taken from the newest line, per-sucursal numbering, and batch loading of related
''' lists. NuevaOrden builds each order with its chain of lines, and Ids reduces query results to
''' ids so the assertions compare numbers rather than object instances. Whenever lines are written
''' after an order's line list may already have been read, lst_OrdenLinea is set to Nothing before
''' the order is asked about its lines again.
''' </summary>
Public Class OrdenesTests

    ''' <summary>An order of the session's sucursal with one line per state, a minute apart from t0.</summary>
    Private Shared Function NuevaOrden(trn As MySqlTransaction, t0 As Date, ParamArray estados() As String) As orden
        ' The same sucursal id goes on the order and on every one of its lines.
        Dim suc = Sesion.Abrir().Sucursal.id
        ' The number is "T-" plus the first ten hex digits of a fresh Guid, for example
        ' "T-3f2a9c0d1b", so each test order gets a distinct nro_orden.
        Dim o As New orden With {.nro_orden = "T-" & Guid.NewGuid.ToString("N").Substring(0, 10), .fecha_hora = t0, .sucursal_id = suc}
        ' The order is inserted first because each line below takes o.id, which is read only after
        ' Insert.
        o.Insert(Sesion.Conn, trn)
        For i = 0 To estados.Length - 1
            ' Line i is dated t0 plus i minutes. With three states the lines fall at t0, t0+1 and
            ' t0+2 minutes, so the last state passed becomes the newest line.
            Dim l As New orden_linea With {.orden_id = o.id, .estado = estados(i), .fechahora = t0.AddMinutes(i), .sucursal_id = suc}
            l.Insert(Sesion.Conn, trn)
        Next
        ' Clearing the list means a later read of the order's lines goes back to the rows just
        ' inserted.
        o.lst_OrdenLinea = Nothing
        Return o
    End Function

    ''' <summary>
    ''' Each result list holds its own orden instances, so the tests compare ids rather than
    ''' references.
    ''' </summary>
    Private Shared Function Ids(lst As List(Of orden)) As List(Of Integer)
        Return lst.Select(Function(o) o.id).ToList
    End Function

    ''' <summary>
    ''' An order must match on its newest line only: every order below also has an older INGRESADA
    ''' line, so a filter that looked at any line would match all three.
    ''' </summary>
    <Fact>
    Public Sub LosFiltrosDeEstadoMiranLaUltimaLinea()
        Sesion.EnTransaccion(Sub(trn)
                                 ' Noon, so that the lines a minute apart stay on one day whenever the test runs.
                                 Dim t0 = ClsMain.FechaHoy.AddDays(-1).AddHours(12)
                                 Dim ingresada = NuevaOrden(trn, t0, "INGRESADA")
                                 Dim entregada = NuevaOrden(trn, t0, "INGRESADA", "LISTA PARA ENTREGA", "ENTREGADA")
                                 Dim reingresada = NuevaOrden(trn, t0, "INGRESADA", "ENTREGADA", "REINGRESADA")

                                 ' The states go in as a double-quoted, comma-separated list, and
                                 ' both dates are Date.MinValue. With no range set, ingresada and
                                 ' reingresada are found, but entregada is not, even though it has
                                 ' an INGRESADA line.
                                 Dim enIngreso = Ids(orden.FillListFiltros(Sesion.Conn, Date.MinValue, Date.MinValue, """INGRESADA"",""REINGRESADA""", 0, 0))
                                 Assert.Contains(ingresada.id, enIngreso)
                                 Assert.Contains(reingresada.id, enIngreso)
                                 Assert.DoesNotContain(entregada.id, enIngreso)
                                 ' A range from t0 to t0 still finds the ENTREGADA line at t0+2
                                 ' minutes. Reingresada is left out even though its ENTREGADA line
                                 ' falls at t0+1 minute.
                                 Dim entregadas = Ids(orden.FillListFiltros(Sesion.Conn, t0, t0, """ENTREGADA""", 0, 0))
                                 Assert.Contains(entregada.id, entregadas)
                                 Assert.DoesNotContain(reingresada.id, entregadas)
                                 ' A range that ends before the delivery leaves it out.
                                 Assert.DoesNotContain(entregada.id, Ids(orden.FillListFiltros(Sesion.Conn, t0.AddDays(-3), t0.AddDays(-2), """ENTREGADA""", 0, 0)))

                                 ' This query takes its states single-quoted, unlike
                                 ' FillListFiltros. Only ingresada ends on INGRESADA.
                                 Dim porUltima = Ids(orden.FillListByUltimaLinea(Sesion.Conn, t0, t0, "'INGRESADA'", 0, 0, 0, True, False))
                                 Assert.Contains(ingresada.id, porUltima)
                                 Assert.DoesNotContain(entregada.id, porUltima)
                                 Assert.DoesNotContain(reingresada.id, porUltima)
                             End Sub)
    End Sub

    ''' <summary>
    ''' An order is in transit only when its newest line is an ENVIADA to another sucursal without a
    ''' provider.
    ''' </summary>
    <Fact>
    Public Sub TransitoSonLosEnviosASucursalSinRecibir()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim t0 = ClsMain.FechaHora.AddDays(-1)
                                 ' suc + 1000 serves as a sucursal id different from the
                                 ' session's.
                                 Dim suc = Sesion.Abrir().Sucursal.id
                                 Dim viajando = NuevaOrden(trn, t0, "INGRESADA")
                                 Dim aTaller = NuevaOrden(trn, t0, "INGRESADA")
                                 Dim recibida = NuevaOrden(trn, t0, "INGRESADA")
                                 ' viajando is sent from suc to suc + 1000 and nothing follows, so
                                 ' it is the order expected in transit.
                                 Call New orden_linea With {.orden_id = viajando.id, .estado = "ENVIADA", .fechahora = t0.AddHours(1), .sucursal_id = suc + 1000, .sucursal_origen_id = suc}.Insert(Sesion.Conn, trn)
                                 ' aTaller is sent to provider 77 with its own sucursal as
                                 ' destination, which keeps it out of the transit list.
                                 Call New orden_linea With {.orden_id = aTaller.id, .estado = "ENVIADA", .fechahora = t0.AddHours(1), .sucursal_id = suc, .sucursal_origen_id = suc, .proveedor_id = 77}.Insert(Sesion.Conn, trn)
                                 ' recibida is sent like viajando but gets a RECIBIDA line an hour
                                 ' later, and that line becomes its newest.
                                 Call New orden_linea With {.orden_id = recibida.id, .estado = "ENVIADA", .fechahora = t0.AddHours(1), .sucursal_id = suc + 1000, .sucursal_origen_id = suc}.Insert(Sesion.Conn, trn)
                                 Call New orden_linea With {.orden_id = recibida.id, .estado = "RECIBIDA", .fechahora = t0.AddHours(2), .sucursal_id = suc + 1000, .sucursal_origen_id = suc}.Insert(Sesion.Conn, trn)

                                 ' No date range and 0 as the last argument, so the list is
                                 ' expected to hold viajando whatever its date.
                                 Dim transito = Ids(orden.FillListTransito(Sesion.Conn, Date.MinValue, Date.MinValue, 0))
                                 Assert.Contains(viajando.id, transito)
                                 Assert.DoesNotContain(aTaller.id, transito)
                                 Assert.DoesNotContain(recibida.id, transito)

                                 ' Only the order sent to workshop 77 can be received from it.
                                 Assert.Contains(aTaller.id, Ids(orden.FillListByNuevoEstado(Sesion.Conn, "RECIBIDA", 77, 0)))
                                 ' The same order does not appear when receiving from provider 78.
                                 Assert.DoesNotContain(aTaller.id, Ids(orden.FillListByNuevoEstado(Sesion.Conn, "RECIBIDA", 78, 0)))
                             End Sub)
    End Sub

    <Fact>
    Public Sub EstadoYUltimaLineaSonLosDeLaLineaMasReciente()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim t0 = ClsMain.FechaHora.AddDays(-1)
                                 ' The three lines fall at t0, t0+1 and t0+2 minutes.
                                 Dim o = NuevaOrden(trn, t0, "INGRESADA", "ENVIADA", "RECIBIDA")
                                 ' A line written later but dated earlier does not change the state.
                                 Call New orden_linea With {.orden_id = o.id, .estado = "EN LOGISTICA", .fechahora = t0.AddSeconds(30)}.Insert(Sesion.Conn, trn)
                                 o.lst_OrdenLinea = Nothing
                                 ' RECIBIDA at t0+2 minutes stays newest by fechahora, even though
                                 ' EN LOGISTICA was inserted after it.
                                 Assert.Equal("RECIBIDA", o.v_Estado)
                                 Assert.Equal(t0.AddMinutes(2), o.vUltimaLinea.fechahora)
                                 ' The line before the newest (t0+2) is ENVIADA at t0+1.
                                 Assert.Equal("ENVIADA", o.vLineaAnterior(o.vUltimaLinea).estado)
                                 ' Before ENVIADA at t0+1 comes EN LOGISTICA at t0+30s rather than
                                 ' INGRESADA at t0, so the previous line is chosen by fechahora,
                                 ' not by insertion order.
                                 Assert.Equal("EN LOGISTICA", o.vLineaAnterior(o.lst_OrdenLinea.Find(Function(l) l.estado = "ENVIADA")).estado)
                                 ' With the same time, the line written last wins.
                                 Call New orden_linea With {.orden_id = o.id, .estado = "LISTA PARA ENTREGA", .fechahora = t0.AddMinutes(2)}.Insert(Sesion.Conn, trn)
                                 o.lst_OrdenLinea = Nothing
                                 Assert.Equal("LISTA PARA ENTREGA", o.v_Estado)
                                 ' An order with no lines reports an empty state.
                                 Assert.Equal("", New orden().v_Estado)
                             End Sub)
    End Sub

    <Fact>
    Public Sub LosNumerosDeEnvioYRecepcionSonPorSucursal()
        Sesion.EnTransaccion(Sub(trn)
                                 ' Two fresh sucursales give numbering that no existing line can
                                 ' affect.
                                 Dim a As New sucursal With {.nro = 901, .nombre = "TEST A"}
                                 a.Insert(Sesion.Conn, trn)
                                 Dim b As New sucursal With {.nro = 902, .nombre = "TEST B"}
                                 b.Insert(Sesion.Conn, trn)
                                 ' With no ENVIADA lines yet, the first send number is 1.
                                 Assert.Equal(1, orden_linea.nuevoNroEnvio(a.id, Sesion.Conn))
                                 ' Each send line takes the number current at its insert, first 1
                                 ' and then 2, so the next one offered is 3.
                                 Call New orden_linea With {.estado = "ENVIADA", .sucursal_id = a.id, .nro_comprobante = orden_linea.nuevoNroEnvio(a.id, Sesion.Conn), .fechahora = ClsMain.FechaHora}.Insert(Sesion.Conn, trn)
                                 Call New orden_linea With {.estado = "ENVIADA", .sucursal_id = a.id, .nro_comprobante = orden_linea.nuevoNroEnvio(a.id, Sesion.Conn), .fechahora = ClsMain.FechaHora}.Insert(Sesion.Conn, trn)
                                 Assert.Equal(3, orden_linea.nuevoNroEnvio(a.id, Sesion.Conn))
                                 ' Sucursal b starts its own count at 1.
                                 Assert.Equal(1, orden_linea.nuevoNroEnvio(b.id, Sesion.Conn))
                                 ' Receptions are counted apart from sends: still 1, although a
                                 ' has two ENVIADA lines.
                                 Assert.Equal(1, orden_linea.nuevoNroRecepcion(a.id, Sesion.Conn))
                                 Call New orden_linea With {.estado = "RECIBIDA", .sucursal_id = a.id, .nro_comprobante = 1, .fechahora = ClsMain.FechaHora}.Insert(Sesion.Conn, trn)
                                 Assert.Equal(2, orden_linea.nuevoNroRecepcion(a.id, Sesion.Conn))
                                 ' The RECIBIDA line does not move send numbering, which stays at
                                 ' 3.
                                 Assert.Equal(3, orden_linea.nuevoNroEnvio(a.id, Sesion.Conn))
                                 ' Order numbers run per sucursal too, after its "SSSS-" prefix.
                                 Call New orden With {.nro_orden = "0901-00000041", .sucursal_id = a.id}.Insert(Sesion.Conn, trn)
                                 ' The part after "0901-" reads as 41, so the next number is 42.
                                 Assert.Equal(42, New orden With {.sucursal_id = a.id}.ReturnLastNro(0))
                                 ' Sucursal b has no orders, so its first number is 1.
                                 Assert.Equal(1, New orden With {.sucursal_id = b.id}.ReturnLastNro(0))
                             End Sub)
    End Sub

    <Fact>
    Public Sub CargarRelacionesLlenaLasListasDeVariasOrdenes()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim t0 = ClsMain.FechaHora.AddDays(-1)
                                 ' o1 gets two lines (INGRESADA, ENVIADA) and o2 one, which the
                                 ' counts below check.
                                 Dim o1 = NuevaOrden(trn, t0, "INGRESADA", "ENVIADA")
                                 Dim o2 = NuevaOrden(trn, t0, "INGRESADA")
                                 ' ot1 carries costo_pactado 100 and bonificacion_proveedor 10,
                                 ' the figures behind the CostoTaller check.
                                 Dim ot1 As New orden_trabajo With {.orden_id = o1.id, .costo_pactado = 100, .bonificacion_proveedor = 10}
                                 ot1.Insert(Sesion.Conn, trn)
                                 Call New orden_trabajo With {.orden_id = o1.id, .costo_pactado = 50}.Insert(Sesion.Conn, trn)
                                 Call New orden_trabajo With {.orden_id = o2.id, .costo_pactado = 7}.Insert(Sesion.Conn, trn)
                                 Call New orden_material With {.orden_id = o2.id, .pertenece = "TALLER", .importe = 30}.Insert(Sesion.Conn, trn)
                                 ' LineaEn reloads o1's lines and returns its ENVIADA line, which
                                 ' is then given provider 5.
                                 Dim envio = LineaEn(o1, "ENVIADA")
                                 envio.proveedor_id = 5
                                 envio.Update(Sesion.Conn, trn)
                                 ' The extraordinary row ties o1's send line to ot1, and the test
                                 ' expects it to be loaded under that line.
                                 Call New orden_extraordinaria With {.orden_linea_id = envio.id, .orden_trabajo_id = ot1.id}.Insert(Sesion.Conn, trn)

                                 Dim lst = orden.FillListByIds({o1.id, o2.id}.ToList, Sesion.Conn)
                                 ' One call fills the trabajo, material and line lists of every
                                 ' order in lst.
                                 orden.CargarRelaciones(lst, Nothing, Nothing)
                                 Dim c1 = lst.Find(Function(o) o.id = o1.id), c2 = lst.Find(Function(o) o.id = o2.id)
                                 Assert.Equal(2, c1.lst_OrdenTrabajo.Count)
                                 Assert.Single(c2.lst_OrdenTrabajo)
                                 Assert.Empty(c1.lst_OrdenMaterial)
                                 Assert.Single(c2.lst_OrdenMaterial)
                                 Assert.Equal(2, c1.lst_OrdenLinea.Count)
                                 ' Each loaded line points back to the same orden instance that
                                 ' holds it, not to a copy.
                                 Assert.Same(c1, c1.lst_OrdenLinea.First.Orden)
                                 ' o1's newest line is the ENVIADA one, so the extraordinary row
                                 ' linked to it is reached through vUltimaLinea.
                                 Assert.Equal(ot1.id, c1.vUltimaLinea.lst_orden_extraordinaria.Single.orden_trabajo_id)
                                 Assert.Equal("ENVIADA", c1.v_Estado)
                                 ' The workshop's cost counts only the job sent to it.
                                 Assert.Equal(90D, c1.CostoTaller(5))
                                 ' A material with importe 30 gives a v_costo of 30.
                                 Assert.Equal(30D, c2.lst_OrdenMaterial.Sum(Function(m) m.v_costo))
                             End Sub)
    End Sub

    ''' <summary>
    ''' Returns the first line with the given state after reloading the lines. Find gives Nothing
    ''' when no line has that state.
    ''' </summary>
    Private Shared Function LineaEn(o As orden, estado As String) As orden_linea
        o.lst_OrdenLinea = Nothing
        Return o.lst_OrdenLinea.Find(Function(l) l.estado = estado)
    End Function

End Class
