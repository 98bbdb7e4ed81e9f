''' <summary>The business classes (ClsServicios, ClsOrdenProducto, ClsInventarioServicio) as the screens call them.</summary>
Public Class NegocioTests

    Private Shared Function Suc() As Integer
        ' The sucursal id comes from the session each time, and every row these tests create is
        ' tied to it.
        Return Sesion.Abrir().Sucursal.id
    End Function

    Private Shared Function NuevoDeposito(trn As MySqlTransaction) As deposito
        ' Six hex characters of a new Guid keep deposit names apart between tests.
        Dim dep As New deposito With {.nombre = "Ordenes " & Guid.NewGuid.ToString("N").Substring(0, 6), .sucursal_id = Suc()}
        dep.Insert(Sesion.Conn, trn)
        Return dep
    End Function

    ''' <summary>A job of the catalogue with its price in the GENERAL list.</summary>
    Private Shared Function NuevoPrecio(trn As MySqlTransaction, nombre As String, costo As Decimal, utilidad As Decimal) As trabajo_precio
        Dim t As New trabajo With {.trabajo = nombre}
        t.Insert(Sesion.Conn, trn)
        ' List 1 takes costo and utilidad. The later tests here expect precio to follow them, for
        ' example 136 at 50 gives 204.
        Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = costo, .utilidad = utilidad}
        tp.Insert(Sesion.Conn, trn)
        Return tp
    End Function

    ''' <summary>
    ''' A new work order for a client's own item with one job, saved as FrmOrden saves it: the
    ''' communication first, then PersistirOrden, on the caller's transaction.
    ''' </summary>
    Private Shared Function OrdenNueva(trn As MySqlTransaction, dep As deposito) As ClsServicios
        Dim cli As New cliente With {.nombre = "Ana", .apellido = "Negocio"}
        ' The client is inserted first, so its id and entidad_id exist for the order and the
        ' communication.
        cli.Insert(Sesion.Conn, trn)
        Dim cls As New ClsServicios
        With cls.Orden
            ' EstadoFila N marks the order as new for PersistirOrden.
            .EstadoFila = "N"
            .Cliente = cli
            .cliente_id = cli.id
            .sucursal_id = Suc()
            .nro_orden = "N-" & Guid.NewGuid.ToString("N").Substring(0, 8)
            .fecha_hora = ClsMain.FechaHora
        End With
        cls.Deposito = dep
        With cls.Orden_producto_stk
            ' An externo product stands for the client's own item, and the stock unit is set from
            ' it before the line is added.
            .Producto_stk.Producto = New producto With {.descripcion = "Reloj del cliente", .externo = True}
            .Producto_stk.DatosFromProducto()
            .EstadoFila = "N"
            .tipo = "PRODUCTO_STK"
        End With
        ' The current line object is added to the order's list, so the same instance is both
        ' cls.Orden_producto_stk and a list member.
        cls.Orden.lst_OrdenProducto_stk.Add(cls.Orden_producto_stk)
        Dim tp = NuevoPrecio(trn, "Cambio de pila", 100, 50)
        With cls.Orden_trabajo
            .Trabajo_precio = tp
            .costo_pactado = tp.costo
            ' The agreed cost and price are copied from the catalogue price when the order is
            ' made.
            .precio_pactado = tp.precio
            .EstadoFila = "N"
        End With
        cls.Orden.lst_OrdenTrabajo.Add(cls.Orden_trabajo)

        Dim com As New modComunicacion.ClsComunicacion
        With cls.OrdenLinea.Comunicacion_Linea
            .observaciones = "Alta de la orden"
            ' The category and motive ids are looked up by their names: ORDEN DE TRABAJO for
            ' CLIENTE, and the INGRESADA motive of ORDEN DE TRABAJO.
            .Comunicacion.comunicacion_cat_id = com.getCategoriaId("ORDEN DE TRABAJO", "CLIENTE")
            .motivo_id = com.getMotivoId("INGRESADA", "ORDEN DE TRABAJO")
            .Comunicacion.EstadoFila = "N"
            .Comunicacion.Entidad = cli.Entidad
            .Comunicacion.entidad_id = cli.entidad_id
        End With
        com.Comunicacion_linea = cls.OrdenLinea.Comunicacion_Linea
        ' The communication is persisted before the order because its line id, read just below, is
        ' stored on the order line.
        com.PersistirComunicacion(0)
        cls.OrdenLinea.comunicacion_linea_id = com.Comunicacion_linea.id
        cls.PersistirOrden(False, cls.Orden.fecha_hora)
        Return cls
    End Function

    <Fact>
    Public Sub PersistirOrdenNuevaEscribeOrdenLineaYMovimientoEnUnaTransaccion()
        ' The ids are kept outside the lambda so they can be looked up again after the transaction
        ' has been rolled back.
        Dim ordenId, psId As Integer
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep = NuevoDeposito(trn)
                                 Dim cls = OrdenNueva(trn, dep)
                                 ordenId = cls.Orden.id
                                 Dim leida As New orden
                                 ' Read back on the same connection while the transaction is still
                                 ' open, so the uncommitted rows are visible.
                                 leida.FillByorden(ordenId, Sesion.Conn)
                                 Assert.Equal(cls.Orden.nro_orden, leida.nro_orden)
                                 Dim linea = leida.lst_OrdenLinea.Single
                                 Assert.Equal("INGRESADA", linea.estado)
                                 Assert.Equal(Suc(), linea.sucursal_id)
                                 Assert.Equal(1, leida.lst_OrdenTrabajo.Count)
                                 Dim ps = leida.lst_OrdenProducto_stk.Single.Producto_stk
                                 psId = ps.id
                                 ' The unit has exactly one movement. It is tied to the INGRESADA
                                 ' line and the given deposit, with effect INGRESO.
                                 Dim mov = ps.lst_Movimiento.Single
                                 Assert.Equal(linea.id, mov.orden_linea_id)
                                 Assert.Equal(dep.id, mov.deposito_id)
                                 Assert.Equal("INGRESO", mov.Movimiento_estado.efecto)
                             End Sub)
        ' Rolled back together: neither the order nor the unit's movements remain.
        Dim despues As New orden
        despues.FillByorden(ordenId, Sesion.Conn)
        ' An id still at 0 after FillByorden means no row was found.
        Assert.Equal(0, despues.id)
        Dim unidad As New producto_stk
        unidad.FillByproducto_stk(psId, Sesion.Conn)
        Assert.Equal(0, unidad.id)
    End Sub

    ''' <summary>
    ''' The body CambiarEstadoOrdenes runs for each order, on the caller's transaction (the method
    ''' itself owns its transaction and ends in a message box).
    ''' </summary>
    Private Shared Sub CambiarEstado(lst As List(Of orden), estado As String, taller As proveedor)
        Dim s As New ClsServicios With {.lst_Orden = lst}
        ' s.Orden is switched to each order in turn, so both calls act on one order at a time.
        For Each o In s.lst_Orden
            s.Orden = o
            s.PersistirOrden(False, Date.MinValue)
            s.CambiarEstadoOrden(estado, False, taller, Nothing)
        Next
    End Sub

    <Fact>
    Public Sub EnvioATallerNumeraYAsignaLosTrabajosYLaRecepcionEscribeRecibida()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep = NuevoDeposito(trn), depTaller = NuevoDeposito(trn)
                                 Dim taller As New proveedor With {.razon_social = "Taller Uno", .fnombre = "Taller Uno"}
                                 ' The workshop is a supplier row inserted on the same
                                 ' transaction.
                                 taller.Insert(Sesion.Conn, trn)
                                 ' Two separate orders, both in the origin deposit.
                                 Dim ids = {OrdenNueva(trn, dep).Orden.id, OrdenNueva(trn, dep).Orden.id}
                                 ' The next shipment number is read before sending. Both orders
                                 ' are expected to share it.
                                 Dim nroEnvio = orden_linea.nuevoNroEnvio(Suc(), Sesion.Conn)
                                 ' As FrmTratarOrden prepares each order: its shipment line with the works to send, and the deposit.
                                 Dim lst As New List(Of orden)
                                 For Each id In ids
                                     Dim tratar As New ClsServicios With {.Proveedor = taller, .Orden = Cargar(id)}
                                     ' AdecuarEnvio must return True for each order before it
                                     ' joins the batch.
                                     Assert.True(tratar.AdecuarEnvio())
                                     ' The workshop deposit is set here and is later expected as
                                     ' each order's deposit.
                                     tratar.Orden.v_Deposito = depTaller
                                     lst.Add(tratar.Orden)
                                 Next
                                 CambiarEstado(lst, "ENVIADA", taller)
                                 For Each id In ids
                                     Dim o = Cargar(id)
                                     ' The latest line must be ENVIADA with the batch's shipment
                                     ' number and the supplier. It must also hold one
                                     ' orden_extraordinaria for the order's single job.
                                     Dim envio = o.vUltimaLinea
                                     Assert.Equal("ENVIADA", envio.estado)
                                     Assert.Equal(nroEnvio, envio.nro_comprobante)
                                     Assert.Equal(taller.id, envio.proveedor_id)
                                     Assert.Equal(o.lst_OrdenTrabajo.Single.id, envio.lst_orden_extraordinaria.Single.orden_trabajo_id)
                                     Assert.Equal(depTaller.id, o.v_Deposito.id)
                                 Next
                                 ' The counter has moved by one for the whole batch, not once per
                                 ' order.
                                 Assert.Equal(nroEnvio + 1, orden_linea.nuevoNroEnvio(Suc(), Sesion.Conn))

                                 ' Reception has its own numbering, read before the batch in the
                                 ' same way.
                                 Dim nroRecepcion = orden_linea.nuevoNroRecepcion(Suc(), Sesion.Conn)
                                 lst.Clear()
                                 For Each id In ids
                                     Dim tratar As New ClsServicios With {.Proveedor = taller, .Orden = Cargar(id)}
                                     Assert.True(tratar.AdecuarRecepcion())
                                     ' After reception the orders are set back to the origin
                                     ' deposit, which is what the checks below expect.
                                     tratar.Orden.v_Deposito = dep
                                     lst.Add(tratar.Orden)
                                 Next
                                 CambiarEstado(lst, "RECIBIDA", taller)
                                 For Each id In ids
                                     Dim o = Cargar(id)
                                     Dim recepcion = o.vUltimaLinea
                                     Assert.Equal("RECIBIDA", recepcion.estado)
                                     Assert.Equal(nroRecepcion, recepcion.nro_comprobante)
                                     ' The reception line again holds the single job, now under
                                     ' the reception number.
                                     Assert.Equal(o.lst_OrdenTrabajo.Single.id, recepcion.lst_orden_extraordinaria.Single.orden_trabajo_id)
                                     Assert.Equal(dep.id, o.v_Deposito.id)
                                 Next
                             End Sub)
    End Sub


    ''' <summary>A new product order with one job and, where given, a product line, saved as FrmOrdenProducto saves it.</summary>
    Private Shared Function OrdenProductoNueva(trn As MySqlTransaction, Optional prod As producto = Nothing) As ClsOrdenProducto
        Dim cli As New cliente With {.nombre = "Luis", .apellido = "Producto"}
        cli.Insert(Sesion.Conn, trn)
        Dim cls As New ClsOrdenProducto
        With cls.Orden
            .Cliente = cli
            .cliente_id = cli.id
            .sucursal_id = Suc()
            .nro_orden = "P-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        End With
        Dim tp = NuevoPrecio(trn, "Service", 200, 25)
        ' As in the work order, the job line takes its cost and price from the catalogue price.
        cls.Orden.lst_OrdenTrabajo.Add(New orden_trabajo With {.Trabajo_precio = tp, .costo_pactado = tp.costo, .precio_pactado = tp.precio, .EstadoFila = "N"})
        If prod IsNot Nothing Then
            ' Only when a product is given does the order get a PRODUCTO line. That line has no
            ' stock unit assigned, which is what the test passing a product expects to block
            ' finishing.
            cls.Orden.lst_OrdenProducto_stk.Add(New orden_producto_stk With {.Producto = prod, .tipo = "PRODUCTO", .precio_pactado = 10, .EstadoFila = "N"})
        End If
        ' The tests then find the saved order INGRESADA.
        cls.PersistirOrdenProductoBasica()
        Return cls
    End Function

    <Fact>
    Public Sub OrdenDeProductoPasaPorEnCursoFinalizadaYSupervisada()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = OrdenProductoNueva(trn)
                                 Dim id = cls.Orden.id
                                 Assert.Equal("INGRESADA", Cargar(id).v_Estado)
                                 cls.IniciarOrden()
                                 Assert.Equal("EN CURSO", Cargar(id).v_Estado)
                                 Dim respuesta = ""
                                 ' sePuedenFinalizar returns its reason through respuesta. With no
                                 ' product lines, the EN CURSO order passes.
                                 Assert.True(cls.sePuedenFinalizar(New List(Of orden) From {Cargar(id)}, False, respuesta))
                                 cls.FinalizarOrden(New List(Of orden) From {Cargar(id)})
                                 Assert.Equal("FINALIZADA", Cargar(id).v_Estado)
                                 Dim admin As New usuario
                                 ' The supervisor is the session user read from the database. The
                                 ' SUPERVISADA line is expected to record that user's id.
                                 admin.FillByusuario(Sesion.Abrir().Usuario.id, Sesion.Conn)
                                 cls.SupervisarOrden(New List(Of orden) From {Cargar(id)}, admin)
                                 Dim o = Cargar(id)
                                 Assert.Equal("SUPERVISADA", o.v_Estado)
                                 Assert.Equal(admin.id, o.vUltimaLinea.usuario_id)
                             End Sub)
    End Sub

    <Fact>
    Public Sub NoSeFinalizaUnaOrdenConProductosSinStockAsignadoNiSinEmpezar()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim prod As New producto With {.descripcion = "Filtro", .cod_bar = "F" & Now.Ticks}
                                 prod.Insert(Sesion.Conn, trn)
                                 Dim cls = OrdenProductoNueva(trn, prod)
                                 Dim id = cls.Orden.id
                                 Dim respuesta = ""
                                 Assert.False(cls.sePuedenFinalizar(New List(Of orden) From {Cargar(id)}, False, respuesta))
                                 ' The state is checked first, so an INGRESADA order is refused
                                 ' before its product line is even considered.
                                 Assert.Equal("No se puede finalizar una orden en estado INGRESADA.", respuesta)
                                 cls.IniciarOrden()
                                 Assert.False(cls.sePuedenFinalizar(New List(Of orden) From {Cargar(id)}, False, respuesta))
                                 ' Once EN CURSO, the product line without stock is what blocks
                                 ' finishing.
                                 Assert.Equal("La orden aún tiene productos sin stock asignado.", respuesta)
                                 Dim ex = Assert.ThrowsAny(Of Exception)(Sub() cls.FinalizarOrden(New List(Of orden) From {Cargar(id)}))
                                 ' FinalizarOrden throws with the same text that sePuedenFinalizar
                                 ' gave, and the order stays EN CURSO.
                                 Assert.Equal(respuesta, ex.Message)
                                 Assert.Equal("EN CURSO", Cargar(id).v_Estado)
                             End Sub)
    End Sub


    <Fact>
    Public Sub VolverEstadoAnteriorCopiaLaLineaDelEstadoPrevio()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = OrdenProductoNueva(trn)
                                 cls.IniciarOrden()
                                 ' The order is reloaded after IniciarOrden, so
                                 ' VolverEstadoAnterior works from the saved EN CURSO line.
                                 cls.Orden = Cargar(cls.Orden.id)
                                 cls.VolverEstadoAnterior()
                                 Dim o = Cargar(cls.Orden.id)
                                 Assert.Equal("INGRESADA", o.v_Estado)
                                 ' There are three lines: INGRESADA, EN CURSO, then a new
                                 ' INGRESADA line. Going back adds a line and does not delete one.
                                 Assert.Equal(3, o.lst_OrdenLinea.Count)
                             End Sub)
    End Sub

    <Fact>
    Public Sub VolverEstadoAnteriorSinLineaDelEstadoPrevioCopiaLaDelSiguiente()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = OrdenProductoNueva(trn)
                                 Dim id = cls.Orden.id
                                 ' Entered and supervised, never finished: no FINALIZADA line to go back to.
                                 Dim ingreso = Cargar(id).vUltimaLinea
                                 ingreso.fechahora = ClsMain.FechaHora.AddMinutes(-2)
                                 ingreso.Update(Sesion.Conn, trn)
                                 ' With the times pushed back, INGRESADA falls two minutes before
                                 ' now and SUPERVISADA one minute before, so SUPERVISADA is the
                                 ' latest line.
                                 Call New orden_linea With {.orden_id = id, .estado = "SUPERVISADA", .fechahora = ClsMain.FechaHora.AddMinutes(-1), .sucursal_id = Suc()}.Insert(Sesion.Conn, trn)
                                 cls.Orden = Cargar(id)
                                 cls.VolverEstadoAnterior()
                                 Dim o = Cargar(id)
                                 Assert.Equal(3, o.lst_OrdenLinea.Count)
                                 ' A third line is added, and the latest is SUPERVISADA again.
                                 Assert.Equal("SUPERVISADA", o.vUltimaLinea.estado)
                             End Sub)
    End Sub

    <Fact>
    Public Sub VolverEstadoAnteriorRechazaUnaOrdenFacturadaYUnaDeOtraSucursal()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = OrdenProductoNueva(trn)
                                 Dim id = cls.Orden.id
                                 ' Entered, supervised and delivered in the last minutes.
                                 Dim ingreso = Cargar(id).vUltimaLinea
                                 ingreso.fechahora = ClsMain.FechaHora.AddMinutes(-3)
                                 ingreso.Update(Sesion.Conn, trn)
                                 Call New orden_linea With {.orden_id = id, .estado = "SUPERVISADA", .fechahora = ClsMain.FechaHora.AddMinutes(-2), .sucursal_id = Suc()}.Insert(Sesion.Conn, trn)
                                 ' With INGRESADA, SUPERVISADA and ENTREGADA at three, two and one
                                 ' minutes back, ENTREGADA is the current state.
                                 Call New orden_linea With {.orden_id = id, .estado = "ENTREGADA", .fechahora = ClsMain.FechaHora.AddMinutes(-1), .sucursal_id = Suc()}.Insert(Sesion.Conn, trn)
                                 Dim pro As New proceso With {.tipo = "VENTA", .fechahora = ClsMain.FechaHora}
                                 pro.Insert(Sesion.Conn, trn)
                                 Dim fac As New factura With {.tipo_factura = "VENTA", .proceso_id = pro.id}
                                 fac.Insert(Sesion.Conn, trn)
                                 Dim fl As New factura_linea With {.factura_id = fac.id, .descripcion = "Service", .cantidad = 1, .precio = 250}
                                 fl.Insert(Sesion.Conn, trn)
                                 ' The sale invoice reaches the order through factura_linea_orden
                                 ' on its only line.
                                 Call New factura_linea_orden With {.factura_linea_id = fl.id, .orden_id = id}.Insert(Sesion.Conn, trn)
                                 cls.Orden = Cargar(id)
                                 Dim ex = Assert.ThrowsAny(Of Exception)(Sub() cls.VolverEstadoAnterior())
                                 ' StartsWith lets the message carry more text after the fixed
                                 ' sentence.
                                 Assert.StartsWith("No se puede volver atrás el estado porque la orden ya fue facturada.", ex.Message)
                                 ' The refusal leaves the order in the state it had.
                                 Assert.Equal("ENTREGADA", Cargar(id).v_Estado)
                                 ' Once the invoice is annulled the order goes back to SUPERVISADA.
                                 fac.anulado = True
                                 fac.Update(Sesion.Conn, trn)
                                 cls.Orden = Cargar(id)
                                 cls.VolverEstadoAnterior()
                                 Assert.Equal("SUPERVISADA", Cargar(id).v_Estado)

                                 Dim otra = OrdenProductoNueva(trn)
                                 ' Moving the second order's sucursal id 1000 past the session's
                                 ' makes it another sucursal's order.
                                 otra.Orden.sucursal_id = Suc() + 1000
                                 otra.Orden.Update(Sesion.Conn, trn)
                                 otra.IniciarOrden()
                                 otra.Orden = Cargar(otra.Orden.id)
                                 ex = Assert.ThrowsAny(Of Exception)(Sub() otra.VolverEstadoAnterior())
                                 Assert.Equal("No se puede modificar una orden de otra sucursal.", ex.Message)
                                 ' IniciarOrden still went through, and only going back is
                                 ' refused, so the order stays EN CURSO.
                                 Assert.Equal("EN CURSO", Cargar(otra.Orden.id).v_Estado)
                             End Sub)
    End Sub


    <Fact>
    Public Sub PersistirTrabajoCopiaUnPrecioNuevoATodasLasListasActivas()
        ' Finally sets the cached lists back to Nothing even when an assertion fails, so no later
        ' test reuses lists read while the rolled-back rows existed.
        Try
            Sesion.EnTransaccion(Sub(trn)
                                     ' The default list is set to 1, the GENERAL list, on the same
                                     ' transaction, so the copies should point at the GENERAL
                                     ' price.
                                     FijarParametro("LISTA PRECIO DEFECTO", "1", trn)
                                     Dim mayorista As New lista_precio With {.nombre = "MAYORISTA NEGOCIO"}
                                     mayorista.Insert(Sesion.Conn, trn)
                                     ' A list whose baja is a day in the past is inserted next to
                                     ' the new one, so the comparison below shows whether it gets
                                     ' a copy.
                                     Dim retirada As New lista_precio With {.nombre = "RETIRADA NEGOCIO", .baja = ClsMain.FechaHora.AddDays(-1)}
                                     retirada.Insert(Sesion.Conn, trn)
                                     ClsEnumerados.Instancia.lstListaPrecio = Nothing
                                     ' As FrmTrabajo saves a new job with its price in the GENERAL list.
                                     Dim cls As New ClsServicios
                                     cls.Trabajo = New trabajo With {.trabajo = "Pulido", .EstadoFila = "N"}
                                     ' Only the GENERAL price is given: costo 80 and utilidad 25
                                     ' give precio 100.
                                     cls.Trabajo.lst_TrabajoPrecio.Add(New trabajo_precio With {.lista_precio_id = 1, .costo = 80, .utilidad = 25, .nro_trabajo = "PU-1", .EstadoFila = "N"})
                                     cls.PersistirTrabajo()

                                     Dim precios = trabajo_precio.FillListByTrabajo(cls.Trabajo.id, Sesion.Conn)
                                     ' The active lists are read after the cache was cleared, so
                                     ' they include the new mayorista list.
                                     Dim activas = ClsEnumerados.Instancia.lstListaPrecioActivas.Select(Function(l) l.id).OrderBy(Function(i) i).ToList
                                     Assert.Contains(mayorista.id, activas)
                                     ' Comparing the sorted ids catches both a missing copy and an
                                     ' extra one.
                                     Assert.Equal(activas, precios.Select(Function(p) p.lista_precio_id).OrderBy(Function(i) i).ToList)
                                     Dim general = precios.Single(Function(p) p.lista_precio_id = 1)
                                     Assert.Equal(100D, general.precio)
                                     ' Each copy keeps the cost and the job number, but its
                                     ' utilidad is 0.
                                     For Each p In precios.FindAll(Function(x) x.lista_precio_id <> 1)
                                         Assert.Equal(80D, p.costo)
                                         Assert.Equal(0D, p.utilidad)
                                         Assert.Equal("PU-1", p.nro_trabajo)
                                         ' Every copy points at the price of the default list.
                                         Assert.Equal(general.id, p.vTrabajoPrecioIdAdic)
                                     Next
                                 End Sub)
        Finally
            ClsEnumerados.Instancia.lstListaPrecio = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub PersistirPreciosActualizadosAplicaElIncrementoRedondeado()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rub As New rubro With {.descripcion = "Relojeria " & Guid.NewGuid.ToString("N").Substring(0, 6)}
                                 rub.Insert(Sesion.Conn, trn)
                                 Dim t As New trabajo With {.trabajo = "Limpieza", .rubro_id = rub.id}
                                 t.Insert(Sesion.Conn, trn)
                                 Dim calculado As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 123, .utilidad = 50}
                                 calculado.Insert(Sesion.Conn, trn)
                                 Dim t2 As New trabajo With {.trabajo = "Ajuste", .rubro_id = rub.id}
                                 t2.Insert(Sesion.Conn, trn)
                                 ' es_precio_calculado False keeps precio_vta 300 as a fixed price
                                 ' next to the calculated one.
                                 Dim fijo As New trabajo_precio With {.trabajo_id = t2.id, .lista_precio_id = 1, .costo = 200, .precio_vta = 300, .es_precio_calculado = False}
                                 fijo.Insert(Sesion.Conn, trn)

                                 ' As FrmActualizacionTrabajos does for "Incrementar Costo" by 10% rounded up, in list 1.
                                 Dim cls As New ClsServicios
                                 ' Loads the rubro's prices for list 1, passing Nothing for the
                                 ' second argument. Both rows inserted above are expected.
                                 cls.CargarTrabajosPrecios(rub, Nothing, 1)
                                 Assert.Equal(2, cls.lstTrabajoPrecio.Count)
                                 For Each tp In cls.lstTrabajoPrecio
                                     ' The 10% is applied to the cost the same way the screen
                                     ' applies its typed percentage.
                                     tp.v_costoActualizado = CDec(tp.costo + (tp.costo * CDbl("10")) / 100)
                                     ' Int drops the fraction, so a value above its Int is raised
                                     ' by one and a whole value stays as it is.
                                     tp.v_costoActualizado = IIf(tp.v_costoActualizado > Int(tp.v_costoActualizado), Int(tp.v_costoActualizado) + 1, Int(tp.v_costoActualizado))
                                 Next
                                 cls.PersistirPreciosActualizados("Incrementar Costo", 1)

                                 Dim leidos = trabajo_precio.FillListByTrabajo(t.id, Sesion.Conn).Concat(trabajo_precio.FillListByTrabajo(t2.id, Sesion.Conn)).ToList
                                 Dim c = leidos.Single(Function(p) p.id = calculado.id)
                                 ' 123 + 10% = 135.3, up to 136; the calculated price keeps its margin.
                                 Assert.Equal(136D, c.costo)
                                 Assert.Equal(50D, c.utilidad)
                                 ' The calculated price follows the new cost: 136 plus 50% is 204.
                                 Assert.Equal(204D, c.precio)
                                 Dim f = leidos.Single(Function(p) p.id = fijo.id)
                                 ' 200 + 10% = 220; the fixed price stays and its margin follows the cost.
                                 Assert.Equal(220D, f.costo)
                                 Assert.Equal(300D, f.precio)
                                 ' The fixed price's utilidad is recomputed with calcularUtilidad
                                 ' from the new cost and the unchanged price.
                                 Assert.Equal(trabajo_precio.calcularUtilidad(220, 300), f.utilidad)
                             End Sub)
    End Sub


    <Fact>
    Public Sub AgregarOrdenesCompletaElNumeroYAgregaLaOrdenUnaVez()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep = NuevoDeposito(trn)
                                 ' Ticks Mod 900000 ranges from 0 to 899999, so the number has six
                                 ' digits, from 100000 to 999999.
                                 Dim numero = (100000 + CInt(Now.Ticks Mod 900000)).ToString
                                 Dim sucNro = modFunciones.FuncUtiles.CerosAIzq(Sesion.Abrir().Sucursal.nro, 4, "0", True)
                                 ' Stored as the sucursal padded to four digits, a hyphen, "00"
                                 ' and the six digits, for example 0001-00123456.
                                 Dim ord As New orden With {.nro_orden = sucNro & "-00" & numero, .sucursal_id = Suc(), .fecha_hora = ClsMain.FechaHora}
                                 ord.Insert(Sesion.Conn, trn)
                                 ' A count with a line at position 3 already.
                                 Dim inv As New inventario_deposito With {.deposito_id = dep.id}
                                 ' The existing line at posicion 3 is one the new line must be
                                 ' numbered after.
                                 inv.lst_InventarioDepositoProducto.Add(New inventario_deposito_producto With {.deposito_id = dep.id, .posicion = 3, .fisico = 1})

                                 Dim nro = numero
                                 ' nro is passed by reference and comes back as the full stored
                                 ' number.
                                 Dim nuevas = ClsInventarioServicio.AgregarOrdenes(nro, inv, False)
                                 Assert.Equal(ord.nro_orden, nro)
                                 Dim linea = nuevas.Single
                                 Assert.Equal(ord.id, linea.orden_id)
                                 Assert.Equal(dep.id, linea.deposito_id)
                                 ' The new line's vOrden is 4, one after the existing posicion 3.
                                 Assert.Equal(4, linea.vOrden)
                                 ' Marked N, the new line is both returned and added to the
                                 ' count's list, so the list grows to two.
                                 Assert.Equal("N", linea.EstadoFila)
                                 Assert.Equal(2, inv.lst_InventarioDepositoProducto.Count)

                                 ' Written with its sucursal, the same order is already in the count.
                                 nro = Sesion.Abrir().Sucursal.nro & "-" & numero
                                 Assert.Empty(ClsInventarioServicio.AgregarOrdenes(nro, inv, False))
                                 Assert.Equal(ord.nro_orden, nro)
                                 ' The repeated order adds nothing to the list either.
                                 Assert.Equal(2, inv.lst_InventarioDepositoProducto.Count)
                             End Sub)
    End Sub


    <Fact>
    Public Sub UnaOrdenSupervisadaSeFacturaSoloConSusTrabajosInformados()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = OrdenProductoNueva(trn)
                                 Dim id = cls.Orden.id
                                 cls.IniciarOrden()
                                 cls.FinalizarOrden(New List(Of orden) From {Cargar(id)})
                                 Dim admin As New usuario
                                 admin.FillByusuario(Sesion.Abrir().Usuario.id, Sesion.Conn)
                                 ' The order is taken through start, finish and supervision as the
                                 ' screens do.
                                 cls.SupervisarOrden(New List(Of orden) From {Cargar(id)}, admin)
                                 Dim respuesta = ""
                                 Assert.False(cls.sePuedeFacturar(Cargar(id), respuesta))
                                 ' Supervision alone is not enough: the job has no usuario_id yet,
                                 ' and sePuedeFacturar gives that as the reason.
                                 Assert.Equal("La orden aún tiene trabajos sin informar.", respuesta)
                                 ' As FrmTrabajosUsuario reports who did the job.
                                 Dim o = Cargar(id)
                                 o.lst_OrdenTrabajo.Single.usuario_id = admin.id
                                 ' The job is saved with the user who did it, which lifts the
                                 ' block on invoicing.
                                 cls.PersistirTrabajosOrden(o.lst_OrdenTrabajo)
                                 respuesta = ""
                                 ' respuesta is cleared first and passed as the assertion message,
                                 ' so a failure shows the reason given.
                                 Assert.True(cls.sePuedeFacturar(Cargar(id), respuesta), respuesta)
                             End Sub)
    End Sub

End Class
