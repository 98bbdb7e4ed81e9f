''' <summary>The work-order jobs that open modal dialogs, answered as a user would (Dialogos). Those that save in a transaction of their own get their rows committed first.</summary>
Partial Public Class OrdenesTrabajoTests

    ''' <summary>
    ''' Sets up the answer for the FrmIngresar prompt: the given text is typed into it.
    ''' </summary>
    Private Shared Sub Escribir(texto As String)
        Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(d) Dialogos.Escribir(d, texto))
    End Sub

    <Fact>
    Public Sub SuspenderLaOrdenLaMarcaConSuMotivoYDeshacerlaLaLevanta()
        ' A fresh characteristic named "SUSPENSION ORDEN" gives the suspension dialog something to
        ' pick.
        Dim car = NuevaCaracteristica("SUSPENSION ORDEN")
        ' Cargar reads the rows of this order back later, after the form has saved.
        Dim o = Guardado(Function(trn) OrdenNueva(trn).Orden)
        ' The admin form opens on the order. The same form f is reused after each action.
        Dim f = Vista(o.nro_orden)
        Try
            ' The context menu's Opening handler runs before the button click, as it would after a
            ' right-click.
            Invocar(f, "cmsOrdenes_Opening", Nothing, New ComponentModel.CancelEventArgs)
            ' The answers are set up in the order the dialogs appear: confirm Yes, pick the
            ' characteristic, type the motive, accept the communication form, then dismiss the
            ' closing message.
            Dialogos.Mensaje(DialogResult.Yes)
            Dialogos.Responder(Of modEntidad.FrmCaracteristica)(Sub(d) Elegir(d, car.descripcion))
            Escribir("No trajo la garantía")
            Dialogos.Responder(Of modComunicacion.FrmComunicacion)(Sub(d) Dialogos.Pulsar(d))
            Dialogos.Mensaje()
            ' The click runs inside Durante, so the answers set up above are available while its
            ' dialogs open.
            Dialogos.Durante(Sub() Invocar(f, "btnAnularOrden_Click", Campo(f, "btnAnularOrden"), EventArgs.Empty))
            ' A suspended order shows as anulado.
            Assert.True(Cargar(o.id).anulado)
            ' Deshacer Suspensión de Servicio, as the menu then reads.
            Vista(o.nro_orden, Nothing, f)
            Invocar(f, "cmsOrdenes_Opening", Nothing, New ComponentModel.CancelEventArgs)
            Dialogos.Mensaje(DialogResult.Yes)
            Escribir("La trajo")
            Dialogos.Responder(Of modComunicacion.FrmComunicacion)(Sub(d) Dialogos.Pulsar(d))
            Dialogos.Mensaje()
            ' The same button now lifts the suspension, this time without a characteristic to
            ' pick.
            Dialogos.Durante(Sub() Invocar(f, "btnAnularOrden_Click", Campo(f, "btnAnularOrden"), EventArgs.Empty))
        Finally
            ' The form is closed even when an assertion or handler fails midway.
            f.Close()
        End Try
        o = Cargar(o.id)
        Assert.False(o.anulado)
        ' Suspending and lifting share a single orden_caracteristica: the first motive goes into
        ' observacion_inicio and the second into observacion_fin.
        Dim oc = o.lst_OrdenCaracteristica.Single(Function(x) x.caracteristica_id = car.id)
        Assert.Equal({"No trajo la garantía", "La trajo"}, {oc.observacion_inicio, oc.observacion_fin})
        Assert.Contains("SE HA SUSPENDIDO EL SERVICIO.", o.observaciones)
        ' Each action its own communication line, with its motive and text.
        Dim lineas = EntidadBase.Lista(Of comunicacion_linea)("WHERE t.comunicacion_id = @p0 ORDER BY t.id", Sesion.Conn, o.v_Comunicacion.id)
        ' The first communication line comes from creating the order. The other two come from the
        ' suspension and from lifting it.
        Assert.Equal({"INGRESADA", "SUSPENDIDA", "NO SUSPENDIDA"}, lineas.Select(Function(l) l.MotivoLinea.descripcion))
        ' EndsWith, because observaciones holds more text ahead of the motive.
        Assert.EndsWith("No trajo la garantía", lineas(1).observaciones)
        Assert.EndsWith("La trajo", lineas(2).observaciones)
    End Sub

    ''' <summary>The order's menu opened on its row (reading it afresh), then the submenu.</summary>
    Private Shared Sub Abrir(f As FrmAdmOrdenesTrabajo, nro As String, submenu As String)
        ' Vista reloads the order's row into f before the menu opens. DropDownOpening then runs
        ' for the submenu so its per-characteristic items can be found by text.
        Invocar(Vista(nro, Nothing, f), "cmsOrdenes_Opening", Nothing, New ComponentModel.CancelEventArgs)
        Invocar(f, submenu & "_DropDownOpening", Campo(f, submenu), EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub ElEstadoPendienteLaSituacionLaSugerenciaYElControlSeAbrenYSeCierran()
        ' Each tuple holds the characteristic's name, the handler that opens it (Nothing when it
        ' comes already open), the submenu field, and the prefix of the item that closes it.
        Dim menus = {("ESTADO ORDEN PENDIENTE", "btnOrdNuevoPendiente_Click", "btnOrdSuspension", "Finalizar: "), ("SITUACION ORDEN", "btnOrdNuevaSituacion_Click", "btnOrdSituacion", "Finalizar: "),
                     ("SUGERENCIA ORDEN", "btnOrdNuevaSugerencia_Click", "btnOrdSugerencia", "Quitar: "), ("CONTROL DE CALIDAD ORDEN", Nothing, "btnOrdControlCalidad", "Finalizar: ")}
        ' cars follows the order of menus, so cars(3) is the quality-control characteristic.
        Dim cars = menus.Select(Function(m) NuevaCaracteristica(m.Item1)).ToList
        ' desde is the lower bound for every inicio checked at the end.
        Dim desde = ClsMain.FechaHora
        ' The quality check is opened elsewhere: the order comes with it.
        Dim o = Guardado(Function(trn)
                             Dim x = OrdenNueva(trn).Orden
                             ' The quality check starts with "Abre" as well, so all four
                             ' characteristics share the same opening text.
                             Call New orden_caracteristica With {.orden_id = x.id, .caracteristica_id = cars(3).id, .inicio = ClsMain.FechaHora, .observacion_inicio = "Abre"}.Insert(Sesion.Conn, trn)
                             Return x
                         End Function)
        Dim f = Vista(o.nro_orden)
        Try
            For i = 0 To 3
                Dim m = menus(i), car = cars(i)
                Dim mnu = CType(Campo(f, m.Item3), ToolStripMenuItem)
                ' item finds the single submenu entry whose text is the prefix plus the
                ' characteristic's description, for example "Finalizar: " followed by the new
                ' SITUACION ORDEN description.
                Dim item = Function(texto As String) mnu.DropDownItems.OfType(Of ToolStripMenuItem).Single(Function(x) x.Text = texto & car.descripcion)
                Abrir(f, o.nro_orden, m.Item3)
                ' Characteristics with an opening handler are picked, given "Abre" and opened. The
                ' submenu is then rebuilt so it lists them.
                If m.Item2 IsNot Nothing Then
                    Dialogos.Responder(Of modEntidad.FrmCaracteristica)(Sub(d) Elegir(d, car.descripcion))
                    Escribir("Abre")
                    Dialogos.Mensaje()
                    Dialogos.Durante(Sub() Invocar(f, m.Item2, Nothing, EventArgs.Empty))
                    Abrir(f, o.nro_orden, m.Item3)
                End If
                ' Only the suggestion closes with "Quitar: ". It is first modified to "Cambia",
                ' which the final check expects as its observacion_inicio.
                If m.Item4 = "Quitar: " Then
                    Escribir("Cambia")
                    Dialogos.Mensaje()
                    Dialogos.Durante(Sub() item("Modificar: ").PerformClick())
                    Abrir(f, o.nro_orden, m.Item3)
                End If
                ' Every characteristic is closed with "Cierra" through its closing item.
                Escribir("Cierra")
                Dialogos.Mensaje()
                Dialogos.Durante(Sub() item(m.Item4).PerformClick())
            Next
        Finally
            f.Close()
        End Try
        Dim ocs = Cargar(o.id).lst_OrdenCaracteristica
        ' Four rows: one per menu, with the quality check counted once although it was inserted
        ' rather than opened here.
        Assert.Equal(4, ocs.Count)
        For Each oc In ocs
            ' The suggestion expects {"Cambia", "Cierra"} and the other three expect {"Abre",
            ' "Cierra"}.
            Assert.Equal({If(oc.caracteristica_id = cars(2).id, "Cambia", "Abre"), "Cierra"}, {oc.observacion_inicio, oc.observacion_fin})
            Assert.Equal(Sesion.Abrir().Usuario.id, oc.usuario_fin_id)
            ' The quality row was inserted after desde was taken, so it falls in the range as
            ' well.
            Assert.InRange(oc.inicio, desde, ClsMain.FechaHora)
        Next
    End Sub

    <Fact>
    Public Sub DeshacerElEstadoBorraSuLineaYLaOrdenVuelveAlAnterior()
        ' The order is saved already moved to EN LOGISTICA.
        Dim o = Guardado(Function(trn) Pasar(OrdenNueva(trn).Orden.id, "EN LOGISTICA"))
        Dim f = Vista(o.nro_orden, "lklLogistica")
        Try
            ' Answers: Yes to the confirmation, the communication form accepted, the closing
            ' message dismissed.
            Dialogos.Mensaje(DialogResult.Yes)
            Dialogos.Responder(Of modComunicacion.FrmComunicacion)(Sub(d) Dialogos.Pulsar(d))
            Dialogos.Mensaje()
            Dialogos.Durante(Sub() Invocar(f, "btnDeshacerLista_Click", Campo(f, "btnDeshacerEstado"), EventArgs.Empty))
        Finally
            f.Close()
        End Try
        o = Cargar(o.id)
        ' The order is back to INGRESADA with its only original line: the EN LOGISTICA line is
        ' deleted, not undone by a new line.
        Assert.Equal("INGRESADA", o.v_Estado)
        Assert.Single(o.lst_OrdenLinea)
    End Sub

    <Fact>
    Public Sub LaTareaYElDialogoNuevosQuedanEnLaComunicacionDeLaOrden()
        Dim o = Guardado(Function(trn) OrdenNueva(trn).Orden)
        Dim f = Vista(o.nro_orden)
        Try
            Invocar(f, "cmsOrdenes_Opening", Nothing, New ComponentModel.CancelEventArgs)
            ' The task form gets the description typed and is accepted.
            Dialogos.Responder(Of modComunicacion.FrmTarea)(Sub(d) Dialogos.Escribir(d, "Llamar para presupuestar"))
            Dialogos.Durante(Sub() Invocar(f, "btnTareaCliente_Click", Nothing, EventArgs.Empty))
            ' The view is reloaded and the menu reopened before the second action, as the user
            ' would do.
            Invocar(Vista(o.nro_orden, Nothing, f), "cmsOrdenes_Opening", Nothing, New ComponentModel.CancelEventArgs)
            Dialogos.Responder(Of modComunicacion.FrmComunicacion)(Sub(d) Dialogos.Escribir(d, "Pidió que lo llamen"))
            Dialogos.Durante(Sub() Invocar(f, "btnComClienteOrden_Click", Nothing, EventArgs.Empty))
        Finally
            f.Close()
        End Try
        o = Cargar(o.id)
        ' The task is kept on the communication line of the order's last line.
        Dim tar = o.lst_OrdenLinea.Last.Comunicacion_Linea.lst_Tarea.Single
        Assert.Equal("Llamar para presupuestar", tar.descripcion)
        ' The category is looked up by its name and module.
        Assert.Equal(tarea_categoria.getTareaCategoriaId("COMPROMISO CON CLIENTE", "ORDEN DE TRABAJO"), tar.tarea_categoria_id)
        ' Exactly one communication line of the order holds the typed text.
        Assert.Single(EntidadBase.Lista(Of comunicacion_linea)("WHERE t.comunicacion_id = @p0 AND t.observaciones = @p1", Sesion.Conn, o.v_Comunicacion.id, "Pidió que lo llamen"))
    End Sub

    <Fact>
    Public Sub DeStockAgregaLaUnidadElegidaALaOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 ' Unidad provides a stock unit in the order's deposit to search
                                 ' for.
                                 Dim ps = Unidad(trn, o.v_Deposito)
                                 Dim frm As New FrmOrden(o, False)
                                 frm.Show()
                                 Dialogos.Responder(Of modStock.DlgProducto_Stk)(Sub(d)
                                                                                     ' The code typed, then Enter.
                                                                                     Dialogos.Controles(Of TextBox)(d).Single.Text = ps.cod_bar
                                                                                     ' Buscar runs as Enter would.
                                                                                     Invocar(d, "Buscar")
                                                                                     Dim g = Dialogos.Controles(Of DataGridView)(d).Single
                                                                                     ' The grid row whose code matches the unit is
                                                                                     ' selected before accepting.
                                                                                     g.Rows.Cast(Of DataGridViewRow).Single(Function(r) CType(r.DataBoundItem, modStock.FilaExistencia).Codigo = ps.cod_bar).Selected = True
                                                                                     Dialogos.Pulsar(d)
                                                                                 End Sub)
                                 Dialogos.Durante(Sub() Invocar(frm, "btnProductoDeStock_Click", Nothing, EventArgs.Empty))
                                 ' Two rows: the product the order already has, plus the unit just
                                 ' added.
                                 Assert.Equal(2, Hallar(Of DataGridView)(frm, "dgvProdOrden").Rows.Count)
                                 ' The save goes through the form's own ClsServicios, reached by
                                 ' field name, as in the tests below.
                                 CType(Campo(frm, "Cls"), ClsServicios).PersistirOrden(False, Date.MinValue)
                                 frm.Close()
                                 ' The tipo PRODUCTO_STK tells it apart from fornituras, which
                                 ' share the same list.
                                 Assert.Contains(Cargar(o.id).lst_OrdenProducto_stk, Function(x) x.producto_stk_id = ps.id AndAlso x.tipo = "PRODUCTO_STK")
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElTrabajoElegidoSeAgregaConSusFornituras()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The default price list is set to 1, the list the new
                                 ' trabajo_precio uses.
                                 FijarParametro("LISTA PRECIO DEFECTO", "1", trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 ' A unique name makes the search return this job as row 0.
                                 Dim t As New trabajo With {.trabajo = "Pulido " & Guid.NewGuid.ToString("N").Substring(0, 8)}
                                 t.Insert(Sesion.Conn, trn)
                                 ' With costo 30 and utilidad 100, the agreed price works out to
                                 ' 60, which is asserted below.
                                 Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 30, .utilidad = 100}
                                 tp.Insert(Sesion.Conn, trn)
                                 Dim forn As New fornitura With {.descripcion = "Pasta OT", .precio = 4}
                                 forn.Insert(Sesion.Conn, trn)
                                 ' The fornitura is attached to the price, so picking the job
                                 ' brings it into the order.
                                 Call New trabajo_fornitura With {.trabajo_precio_id = tp.id, .fornitura_id = forn.id}.Insert(Sesion.Conn, trn)
                                 Dim frm As New FrmOrden(o, False)
                                 frm.Show()
                                 Dialogos.Responder(Of DlgTrabajos)(Sub(d)
                                                                        d.txtTrabBus.Text = t.trabajo
                                                                        d.btnBuscar.PerformClick()
                                                                        d.dgvTrabajoPrecio.Rows(0).Selected = True
                                                                        d.btnAceptar.PerformClick()
                                                                    End Sub)
                                 Dialogos.Durante(Sub() Invocar(frm, "btnBuscarTrab_Click", Nothing, EventArgs.Empty))
                                 ' Two rows: the order's existing job plus the picked one.
                                 Assert.Equal(2, Hallar(Of DataGridView)(frm, "dgvTrabajosOrden").Rows.Count)
                                 CType(Campo(frm, "Cls"), ClsServicios).PersistirOrden(False, Date.MinValue)
                                 frm.Close()
                                 o = Cargar(o.id)
                                 Assert.Equal(60D, o.lst_OrdenTrabajo.Single(Function(x) x.trabajo_precio_id = tp.id).precio_pactado)
                                 Assert.Equal(forn.id, o.lst_OrdenFornitura.Single.fornitura_id)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ReemplazarElTrabajoSinAceptarLaDiferenciaDePrecioLoConserva()
        Sesion.EnTransaccion(Sub(trn)
                                 FijarParametro("LISTA PRECIO DEFECTO", "1", trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 ' The order's only job is marked "PUEDE REEMPLAZARSE", which is
                                 ' expected to make Reemplazar available.
                                 Dim viejo = o.lst_OrdenTrabajo.Single.Trabajo_precio
                                 viejo.marca = "PUEDE REEMPLAZARSE"
                                 viejo.Update(Sesion.Conn, trn)
                                 Dim t As New trabajo With {.trabajo = "Pila barata " & Guid.NewGuid.ToString("N").Substring(0, 8)}
                                 t.Insert(Sesion.Conn, trn)
                                 Call New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 30, .utilidad = 100}.Insert(Sesion.Conn, trn)
                                 ' The order is read again so the form sees the updated mark.
                                 Dim frm As New FrmOrden(Cargar(o.id), False)
                                 Try
                                     frm.Show()
                                     ' The job's row is selected before the menu opens, as the
                                     ' replacement acts on it.
                                     Fila(frm, "dgvTrabajosOrden")
                                     Invocar(frm, "cmsTrabajos_Opening", Nothing, New ComponentModel.CancelEventArgs)
                                     Assert.True(CType(Campo(frm, "btnTrabReemplazar"), ToolStripMenuItem).Available)
                                     ' Reemplazar: the cheaper job picked, then No to the price difference.
                                     Dialogos.Responder(Of DlgTrabajos)(Sub(d)
                                                                            d.txtTrabBus.Text = t.trabajo
                                                                            d.btnBuscar.PerformClick()
                                                                            d.dgvTrabajoPrecio.Rows(0).Selected = True
                                                                            d.btnAceptar.PerformClick()
                                                                        End Sub)
                                     Dialogos.Mensaje(DialogResult.No, "menor")
                                     Dialogos.Durante(Sub() Invocar(frm, "btnTrabReemplazar_Click", Nothing, EventArgs.Empty))
                                     CType(Campo(frm, "Cls"), ClsServicios).PersistirOrden(False, Date.MinValue)
                                 Finally
                                     frm.Close()
                                 End Try
                                 ' Only the old trabajo_precio remains after the price difference
                                 ' is refused.
                                 Assert.Equal({viejo.id}, Cargar(o.id).lst_OrdenTrabajo.Select(Function(x) x.trabajo_precio_id))
                             End Sub)
    End Sub

    ''' <summary>The row (the first unless told) of the FrmOrden grid selected, as a click does.</summary>
    Private Shared Sub Fila(frm As FrmOrden, grilla As String, Optional n As Integer = 0)
        ' CurrentCell goes to the first visible cell, because WinForms refuses a hidden cell as
        ' the current one.
        Dim g = Hallar(Of DataGridView)(frm, grilla)
        g.CurrentCell = g.Rows(n).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
    End Sub

    ''' <summary>DlgPromocion answered with a typed percentage (or amount).</summary>
    Private Shared Sub Promocion(valor As Decimal, Optional importe As Boolean = False)
        ' With importe False the Importe radio stays unchecked, so the value is taken as a
        ' percentage.
        Dialogos.Responder(Of modVentas.DlgPromocion)(Sub(d)
                                                          Dialogos.Controles(Of RadioButton)(d).Single(Function(r) r.Text = "Importe").Checked = importe
                                                          Dialogos.Controles(Of NumericUpDown)(d).Single.Value = valor
                                                          Dialogos.Pulsar(d)
                                                      End Sub)
    End Sub

    <Fact>
    Public Sub ElMaterialAgregadoSeModificaYLlevaSuDescuento()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The material is priced at 100 and applies to work orders.
                                 Dim mat As New material With {.material = "Plata OT " & Guid.NewGuid.ToString("N").Substring(0, 6), .tipo = "METAL", .aplica_a = "ORDEN TRABAJO", .precio = 100}
                                 mat.Insert(Sesion.Conn, trn)
                                 ' A utilidad of 2 applies from quantity 0, so every quantity uses
                                 ' it.
                                 Call New material_utilidad With {.material_id = mat.id, .cantidad_desde = 0, .utilidad = 2}.Insert(Sesion.Conn, trn)
                                 ' The cached material list is cleared so it is built again with
                                 ' the new material. The Finally clears it again so a list holding
                                 ' it does not outlive this test.
                                 ClsEnumerados.Instancia.lstMaterial = Nothing
                                 Dim id = OrdenNueva(trn).Orden.id
                                 Dim frm As New FrmOrden(Cargar(id), False)
                                 Try
                                     frm.Show()
                                     ' Agregar, then Modificar on its row.
                                     For Each cant In {"3", "5"}
                                         Dialogos.Responder(Of DlgOrdenMaterial)(Sub(d)
                                                                                     Hallar(Of ComboBox)(d, "cbxMateriales").SelectedValue = mat.id
                                                                                     Hallar(Of ComboBox)(d, "cbxPertenece").Text = "TALLER"
                                                                                     Hallar(Of TextBox)(d, "txtCantidad").Text = cant
                                                                                     Dialogos.Pulsar(d)
                                                                                 End Sub)
                                         Dialogos.Durante(Sub() Invocar(frm, If(cant = "3", "btnAgregarMateria_Click", "btnModificarMaterial_Click"), Nothing, EventArgs.Empty))
                                         ' The row is selected after each step, so Modificar and
                                         ' the discount act on it.
                                         Fila(frm, "dgvMateriales")
                                     Next
                                     Invocar(frm, "cmsMaterial_Opening", Nothing, New ComponentModel.CancelEventArgs)
                                     ' A 10 percent discount, given by percentage.
                                     Promocion(10)
                                     Dialogos.Durante(Sub() Invocar(frm, "btnMatDescuento_Click", Nothing, EventArgs.Empty))
                                     CType(Campo(frm, "Cls"), ClsServicios).PersistirOrden(False, Date.MinValue)
                                 Finally
                                     frm.Close()
                                     ClsEnumerados.Instancia.lstMaterial = Nothing
                                 End Try
                                 Dim om = Cargar(id).lst_OrdenMaterial.Single
                                 ' The modification changed the row rather than adding one, which
                                 ' leaves a single row with quantity 5.
                                 Assert.Equal(5D, om.cantidad)
                                 ' The importe is recomputed for quantity 5 with utilidad 2.
                                 Assert.Equal(orden_material.CalcularPrecio(mat.v_Precio, 5, 2), om.importe)
                                 ' The 10 percent discount gives a bonificacion of one tenth of
                                 ' the importe.
                                 Assert.Equal(om.importe / 10, om.bonificacion)
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaFornituraDeStockSeAgregaYLlevaSuDescuento()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 Dim ps = Unidad(trn, o.v_Deposito)
                                 Dim frm As New FrmOrden(o, False)
                                 Try
                                     frm.Show()
                                     ' The search runs and the dialog is accepted without picking
                                     ' a row.
                                     Dialogos.Responder(Of modStock.DlgProducto_Stk)(Sub(d)
                                                                                         Dialogos.Controles(Of TextBox)(d).Single.Text = ps.cod_bar
                                                                                         Invocar(d, "Buscar")
                                                                                         Dialogos.Pulsar(d)
                                                                                     End Sub)
                                     ' Fornituras are chosen through the same stock dialog as
                                     ' products.
                                     Dialogos.Durante(Sub() Invocar(frm, "btnFornituras_Click", Nothing, EventArgs.Empty))
                                     Fila(frm, "dgvFornituras")
                                     Invocar(frm, "cmsFornituras_Opening", Nothing, New ComponentModel.CancelEventArgs)
                                     ' 5 as an amount, not a percentage.
                                     Promocion(5, True)
                                     Dialogos.Durante(Sub() Invocar(frm, "btnForDescuento_Click", Nothing, EventArgs.Empty))
                                     CType(Campo(frm, "Cls"), ClsServicios).PersistirOrden(False, Date.MinValue)
                                 Finally
                                     frm.Close()
                                 End Try
                                 Dim forn = Cargar(o.id).lst_OrdenProducto_stk.Single(Function(x) x.tipo = "FORNITURA")
                                 Assert.Equal(ps.id, forn.producto_stk_id)
                                 ' The bonificacion holds the amount 5 as typed.
                                 Assert.Equal(5D, forn.bonificacion)
                             End Sub)
    End Sub

    <Fact>
    Public Sub QuitarElProductoLoSacaDeLaOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 Dim ps = Unidad(trn, o.v_Deposito)
                                 ' A second product is added only in memory (EstadoFila "N"), so
                                 ' the grid shows the saved one and this unsaved one.
                                 o.lst_OrdenProducto_stk.Add(New orden_producto_stk With {.Producto_stk = ps, .producto_stk_id = ps.id, .tipo = "PRODUCTO_STK", .EstadoFila = "N"})
                                 Dim frm As New FrmOrden(o, False)
                                 Try
                                     frm.Show()
                                     ' The last row first (the new one), then the saved one.
                                     For Each n In {1, 0}
                                         Fila(frm, "dgvProdOrden", n)
                                         ' Each removal is confirmed with Yes.
                                         Dialogos.Mensaje(DialogResult.Yes)
                                         Dialogos.Durante(Sub() Invocar(frm, "btnEliminarProd_Click", Nothing, EventArgs.Empty))
                                     Next
                                     ' Both rows have left the grid before saving.
                                     Assert.Equal(0, Hallar(Of DataGridView)(frm, "dgvProdOrden").Rows.Count)
                                     CType(Campo(frm, "Cls"), ClsServicios).PersistirOrden(False, Date.MinValue)
                                 Finally
                                     frm.Close()
                                 End Try
                                 ' After saving none are left: the saved row is deleted and the
                                 ' unsaved one is never written.
                                 Assert.Empty(Cargar(o.id).lst_OrdenProducto_stk)
                             End Sub)
    End Sub

    <Fact>
    Public Sub QuitarElUltimoMaterialYLaUltimaFornituraLosSacaDeLaOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim mat As New material With {.material = "Oro OT " & Guid.NewGuid.ToString("N").Substring(0, 6), .tipo = "METAL", .aplica_a = "ORDEN TRABAJO", .precio = 100}
                                 mat.Insert(Sesion.Conn, trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 ' Two fornituras and two materials (quantities 1 and 2) give the
                                 ' grids two rows each.
                                 For cant = 1 To 2
                                     Dim forn As New fornitura With {.descripcion = "Pila OT " & cant, .precio = 5}
                                     forn.Insert(Sesion.Conn, trn)
                                     o.lst_OrdenFornitura.Add(New orden_fornitura With {.fornitura_id = forn.id, .EstadoFila = "N"})
                                     o.lst_OrdenMaterial.Add(New orden_material With {.material_id = mat.id, .cantidad = cant, .pertenece = "TALLER", .EstadoFila = "N"})
                                 Next
                                 ' The order is marked "U" so that PersistirOrden writes the new
                                 ' child rows.
                                 o.EstadoFila = "U"
                                 ' This save goes through a ClsServicios built here, without a
                                 ' form.
                                 Call New ClsServicios With {.Orden = o}.PersistirOrden(False, Date.MinValue)
                                 Dim frm As New FrmOrden(Cargar(o.id), False)
                                 Try
                                     frm.Show()
                                     For Each q In {("dgvMateriales", "btnEliminarMaterial_Click"), ("dgvFornituras", "btnQuitarFornitura_Click")}
                                         ' Row 1, the second row, is removed from each grid. No
                                         ' confirmation is answered for these buttons.
                                         Fila(frm, q.Item1, 1)
                                         Invocar(frm, q.Item2, Nothing, EventArgs.Empty)
                                         Assert.Equal(1, Hallar(Of DataGridView)(frm, q.Item1).Rows.Count)
                                     Next
                                     CType(Campo(frm, "Cls"), ClsServicios).PersistirOrden(False, Date.MinValue)
                                 Finally
                                     frm.Close()
                                 End Try
                                 o = Cargar(o.id)
                                 ' What remains is the first material and the first fornitura.
                                 Assert.Equal(1D, o.lst_OrdenMaterial.Single.cantidad)
                                 Assert.Equal("Pila OT 1", o.lst_OrdenFornitura.Single.Fornitura.descripcion)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElProductoNuevoDelClienteSeAgregaALaOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 ' A unique rubro so it can be picked by id in the product dialog.
                                 Dim r As New rubro With {.descripcion = "Relojes OT " & Guid.NewGuid.ToString("N").Substring(0, 6)}
                                 r.Insert(Sesion.Conn, trn)
                                 Dim frm As New FrmOrden(o, False)
                                 Try
                                     frm.Show()
                                     Dialogos.Responder(Of modStock.FrmProducto)(Sub(d)
                                                                                    Dim cajas = Dialogos.Controles(Of TextBox)(d)
                                                                                    ' The second text box receives the description.
                                                                                    cajas(1).Text = "Cronógrafo del cliente"
                                                                                    Dim c = Dialogos.Controles(Of ComboBox)(d).Single
                                                                                    ' The rubro is chosen as an item of the combo, found
                                                                                    ' by its id.
                                                                                    c.SelectedItem = c.Items.Cast(Of rubro).Single(Function(x) x.id = r.id)
                                                                                    Dialogos.Pulsar(d)
                                                                                End Sub)
                                     Dialogos.Durante(Sub() Invocar(frm, "btnProdCliente_Click", Nothing, EventArgs.Empty))
                                     ' Two rows: the order's product plus the customer's new one.
                                     Assert.Equal(2, Hallar(Of DataGridView)(frm, "dgvProdOrden").Rows.Count)
                                     CType(Campo(frm, "Cls"), ClsServicios).PersistirOrden(False, Date.MinValue)
                                 Finally
                                     frm.Close()
                                 End Try
                                 Dim nuevo = Cargar(o.id).lst_OrdenProducto_stk.Single(Function(x) x.Producto_stk.Producto.descripcion = "Cronógrafo del cliente")
                                 Assert.Equal(r.id, nuevo.Producto_stk.Producto.rubro_id)
                                 ' A product created from the customer's item is marked externo.
                                 Assert.True(nuevo.Producto_stk.Producto.externo)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElProductoAnteriorQueRetornaTraeLosTrabajosDeSuOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The earlier order, delivered: its item left with the customer.
                                 Dim previa = Pasar(OrdenNueva(trn).Orden.id, "ENTREGADA")
                                 Dim ps = previa.lst_OrdenProducto_stk.Single.Producto_stk
                                 ' The form opens for a new order of the same customer.
                                 Dim frm As New FrmOrden(previa.Cliente)
                                 Try
                                     frm.Show()
                                     Dialogos.Responder(Of DlgHistorialProdCliente)(Sub(d)
                                                                                        ' The row of the earlier order is selected in the
                                                                                        ' customer's history and accepted.
                                                                                        d.dgvProdOrdenes.Rows.Cast(Of DataGridViewRow).Single(Function(x) CType(x.DataBoundItem, orden_producto_stk).orden_id = previa.id).Selected = True
                                                                                        Dialogos.Pulsar(d)
                                                                                    End Sub)
                                     Dialogos.Mensaje(DialogResult.Yes, "RETORNO")
                                     Dialogos.Durante(Sub() Invocar(frm, "btnAnteriores_Click", Nothing, EventArgs.Empty))
                                     Dim cls = CType(Campo(frm, "Cls"), ClsServicios)
                                     Dim ops = cls.Orden.lst_OrdenProducto_stk.Single
                                     Assert.Equal(ps.id, ops.producto_stk_id)
                                     ' The new product line keeps the earlier order's id as a
                                     ' string in its adicional.
                                     Assert.Equal(CStr(previa.id), ops.getAdicional(orden_producto_stk.vNombreAdicOrdenRelacionada))
                                     ' The earlier order's job is carried into the new order.
                                     Assert.Equal(previa.lst_OrdenTrabajo.Single.trabajo_precio_id, cls.Orden.lst_OrdenTrabajo.Single.trabajo_precio_id)
                                     ' The RETORNO characteristic ends up checked on the form.
                                     Assert.Contains("RETORNO", Hallar(Of CheckedListBox)(frm, "clbCaracteristicas").CheckedItems.Cast(Of Object).Select(Function(x) CStr(x)))
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

End Class
