''' <summary>The quotes and catalogue screens (FrmAdmPresupuestosProductos, FrmTrabajo, FrmTrabajoPrecio, FrmTrabajoCategoria, the price updates) as the menu opens them.</summary>
Partial Public Class PresupuestosTests

    ''' <summary>
    ''' Instance members, both public and non-public, so Llamar and Campo reach private handlers and
    ''' fields as well as public ones.
    ''' </summary>
    Private Const Flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    ''' <summary>A handler or field the screen keeps to itself.</summary>
    Private Shared Function Llamar(o As Object, tipo As Type, nombre As String, ParamArray args() As Object) As Object
        ' Finds the method by name on the given type and invokes it on o with args as its
        ' parameters. An unknown name leaves GetMethod returning Nothing, so Invoke fails, and an
        ' overloaded name raises an ambiguity error. Passing no extra arguments calls a
        ' parameterless method.
        Return tipo.GetMethod(nombre, Flags).Invoke(o, args)
    End Function

    Private Shared Function Campo(o As Object, tipo As Type, nombre As String) As Object
        ' Reads a field's current value in the same way, by name on the given type; the tests use
        ' it to reach a screen's private Cls or frmDialogos.
        Return tipo.GetField(nombre, Flags).GetValue(o)
    End Function

    Private Shared Function Unico(texto As String) As String
        ' Appends a space and six hex digits of a new GUID, so "AIRE" becomes something like "AIRE
        ' 3f9c0a". Names stay distinct across runs and committed data, and a search by the
        ' returned text finds only this test's rows.
        Return texto & " " & Guid.NewGuid.ToString("N").Substring(0, 6)
    End Function

    Private Shared Function NuevoCliente(trn As MySqlTransaction) As cliente
        ' Only the surname is made unique; every client these tests create shares the fixed first
        ' name.
        Dim cli As New cliente With {.nombre = "Ana", .apellido = Unico("Presupuestos")}
        cli.Insert(Sesion.Conn, trn)
        Return cli
    End Function

    ''' <summary>A quote of the client with one line of two units, saved as "Agregar ▸ Presupuesto" saves it.</summary>
    Private Shared Function NuevoPresupuesto(cli As cliente) As presupuesto
        ' The constructor's arguments open the sale screen for a quote. The blank client's Entidad
        ' passed here is replaced straight after by the real client's.
        Using frm As New modVentas.FrmFacturaExistencia("PRESUPUESTO", True, False, New cliente().Entidad, True, Nothing, "", False)
            frm.Entidad = cli.Entidad
            ' One line of two units at 1500, totalling 3000, the amount later tests expect on the
            ' prefactura and in the quote dialog.
            frm.Lineas.Add(New modVentas.LineaVenta With {.descripcion = "Service de aire", .cantidad = 2, .precio = 1500})
            ' Guardar returns the saved document, cast back to presupuesto so callers get its id,
            ' number and lines.
            Return CType(frm.Guardar(), presupuesto)
        End Using
    End Function

    <Fact>
    Public Sub LaPrefacturaDeUnPresupuestoLlevaSusLineasPendientes()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim pres = NuevoPresupuesto(NuevoCliente(trn))
                                 ' As "Prefactura ▸ mismo cliente" builds it from the current row.
                                 Using frm As New modVentas.FrmFacturaExistencia(pres, True, "PREFACTURA", Nothing)
                                     Dim f = CType(frm.Guardar(), factura)
                                     ' The prefactura is linked to its quote and billed to the
                                     ' same entity.
                                     Assert.Equal(pres.id, f.presupuesto_id)
                                     Assert.Equal(pres.entidad_id, f.entidad_id)
                                     ' The lines are read back from the database and summed as
                                     ' quantity × price: 2 × 1500 = 3000, so every pending unit
                                     ' was carried.
                                     Assert.Equal(3000D, EntidadBase.Lista(Of factura_linea)("WHERE t.factura_id = @p0", Sesion.Conn, f.id).Sum(Function(l) l.cantidad * l.precio))
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub TraerPresupuestoDevuelveLasLineasPendientesMarcadas()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli = NuevoCliente(trn)
                                 ' Two quotes of the same client; the first stands for one whose
                                 ' lines were already taken.
                                 Dim tomado = NuevoPresupuesto(cli)
                                 Dim pres = NuevoPresupuesto(cli)
                                 ' As the product order opens it, leaving out the lines it already took.
                                 Dim dlg As New DlgPresupuestosLineas(New vehiculo, cli, tomado.lstPresupuestoLinea, True)
                                 dlg.Show()
                                 Try
                                     Assert.Equal({pres.id}, dlg.dgvPresupuestos.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, presupuesto).id))
                                     ' The total follows the ticks.
                                     Assert.Equal(String.Format("{0:c}", 3000D), dlg.lblTotal.Text)
                                     ' One handler serves both links; the sender tells it whether
                                     ' to untick every line, as here, or tick them all.
                                     Llamar(dlg, GetType(DlgPresupuestosLineas), "lklLin_LinkClicked", dlg.lklLinNinguna, Nothing)
                                     Assert.Equal(String.Format("{0:c}", 0D), dlg.lblTotal.Text)
                                     Llamar(dlg, GetType(DlgPresupuestosLineas), "lklLin_LinkClicked", dlg.lklLinTodas, Nothing)
                                     Llamar(dlg, GetType(DlgPresupuestosLineas), "btnAceptar_Click", Nothing, Nothing)
                                     Assert.Equal(DialogResult.OK, dlg.DialogResult)
                                     ' On OK, the dialog's Tag holds the chosen lines, here the
                                     ' single line of pres.
                                     Assert.Equal(pres.lstPresupuestoLinea.Single.id, CType(dlg.Tag, List(Of presupuesto_linea)).Single.id)
                                 Finally
                                     dlg.Close()
                                 End Try
                             End Sub)
    End Sub

    ''' <summary>A new rubro for the jobs a test enters, with no accounts in jobs and list 1 as the default.</summary>
    Private Shared Function RubroDeTrabajos(trn As MySqlTransaction) As rubro
        ' Accounts in jobs are turned off and list 1 is made the default, both within the caller's
        ' transaction.
        FijarParametro("USA CUENTA EN TRABAJOS", "0", trn)
        FijarParametro("LISTA PRECIO DEFECTO", "1", trn)
        ' Assigning to the function's name sets its return value, which is then inserted through
        ' that same name.
        RubroDeTrabajos = New rubro With {.descripcion = Unico("Climatizacion")}
        RubroDeTrabajos.Insert(Sesion.Conn, trn)
    End Function

    ''' <summary>A job with its price saved, as FrmTrabajo saves it after "Agregar Trabajo" and FrmTrabajoPrecio.</summary>
    Private Shared Function NuevoTrabajo(frm As FrmTrabajo, rub As rubro, nombre As String) As ClsServicios
        ' The add handler prepares a new job in the form's Cls, which is read next through Campo.
        Llamar(frm, GetType(FrmTrabajo), "btnAgregarTrabajo_Click", Nothing, Nothing)
        Dim cls = CType(Campo(frm, GetType(FrmTrabajo), "Cls"), ClsServicios)
        Using frmTP As New FrmTrabajoPrecio
            frmTP.Show()
            frmTP.txtNombre.Text = "Carga de gas"
            ' A unique code; cost 200 at a 50% margin gives the calculated price checked later.
            frmTP.txtCodigo.Text = Unico("CG")
            frmTP.txtCosto.Text = "200"
            frmTP.txtUtilidad.Text = "50"
            ' Aceptar must end with OK, and the new price row is then in the form's Tag.
            Llamar(frmTP, GetType(FrmTrabajoPrecio), "btnAceptar_Click", Nothing, Nothing)
            Assert.Equal(DialogResult.OK, frmTP.DialogResult)
            ' The variation is added to the job's list before the name and rubro are set and the
            ' whole job is persisted.
            cls.Trabajo.lst_TrabajoPrecio.Add(frmTP.Tag)
        End Using
        With cls.Trabajo
            .trabajo = nombre
            .rubro_id = rub.id
        End With
        ' Saves the job and its variation through the same call the screen uses. The Cls is
        ' returned so callers can reach the saved job.
        cls.PersistirTrabajo()
        Return cls
    End Function

    <Fact>
    Public Sub UnTrabajoNuevoConSuVariacionSeGuardaYSeBusca()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rub = RubroDeTrabajos(trn)
                                 Dim aire = Unico("AIRE")
                                 Dim nombre = aire & " SPLIT"
                                 Dim frm As New FrmTrabajo(ClsVariablesSesion.Instancia)
                                 frm.Show()
                                 Try
                                     ' Two jobs share the aire prefix, so the first search lists
                                     ' both.
                                     NuevoTrabajo(frm, rub, nombre)
                                     NuevoTrabajo(frm, rub, aire & " VENTANA")
                                     frm.txtTrabBus.Text = aire
                                     Llamar(frm, GetType(FrmTrabajo), "btnBuscar_Click", Nothing, Nothing)
                                     ' The last job clicked, then a narrower search.
                                     frm.dgvTrabajos.CurrentCell = frm.dgvTrabajos.Rows(1).Cells(0)
                                     frm.txtTrabBus.Text = nombre
                                     Llamar(frm, GetType(FrmTrabajo), "btnBuscar_Click", Nothing, Nothing)
                                     Dim t = CType(frm.dgvTrabajos.Rows(0).DataBoundItem, trabajo)
                                     Assert.Equal(1, frm.dgvTrabajos.RowCount)
                                     Assert.Equal(nombre, t.trabajo)
                                     Dim tp = t.lst_TrabajoPrecio.Single
                                     Assert.Equal("Carga de gas", tp.observacion)
                                     ' The stored sale price equals calcularPrecio for cost 200
                                     ' and margin 50, and the row stays marked as calculated.
                                     Assert.Equal(trabajo_precio.calcularPrecio(200, 50), tp.precio_vta)
                                     Assert.True(tp.es_precio_calculado)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub BuscarTrabajosDevuelveLaVariacionElegida()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rub = RubroDeTrabajos(trn)
                                 Dim nombre = Unico("AIRE VENTANA")
                                 ' The job is created through a short-lived FrmTrabajo, disposed
                                 ' before the dialog opens.
                                 Using frm As New FrmTrabajo(ClsVariablesSesion.Instancia)
                                     frm.Show()
                                     NuevoTrabajo(frm, rub, nombre)
                                 End Using
                                 ' As the order screens open it with the text typed: the search runs on load.
                                 Dim dlg As New DlgTrabajos(nombre, False, True)
                                 dlg.Show()
                                 Try
                                     Assert.Equal(nombre, CType(dlg.dgvTrabajos.Rows.Cast(Of DataGridViewRow).Single.DataBoundItem, trabajo).trabajo)
                                     ' The selected variation row is what Aceptar returns in the
                                     ' dialog's Tag.
                                     dlg.dgvTrabajoPrecio.Rows(0).Selected = True
                                     Llamar(dlg, GetType(DlgTrabajos), "btnAceptar_Click", Nothing, Nothing)
                                     Assert.Equal(DialogResult.OK, dlg.DialogResult)
                                     Assert.Equal("Carga de gas", CType(dlg.Tag, trabajo_precio).observacion)
                                 Finally
                                     dlg.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub CancelarUnaVariacionSinDatosCierraSinDevolverla()
        ' A session is opened but no transaction, since nothing is saved.
        Sesion.Abrir()
        Dim frmTP As New FrmTrabajoPrecio
        frmTP.Show()
        ' Focus sits on an empty field when Cancelar runs; the form must close with no price in
        ' its Tag.
        frmTP.txtNombre.Focus()
        Llamar(frmTP, GetType(FrmTrabajoPrecio), "btnCancelar_Click", Nothing, Nothing)
        Assert.False(frmTP.Visible)
        Assert.Null(frmTP.Tag)
    End Sub

    <Fact>
    Public Sub AlEliminarUnTrabajoSuPrecioEnUsoSoloSeDaDeBaja()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rub = RubroDeTrabajos(trn)
                                 Dim frm As New FrmTrabajo(ClsVariablesSesion.Instancia)
                                 frm.Show()
                                 Try
                                     Dim usado = NuevoTrabajo(frm, rub, Unico("USADO")).Trabajo
                                     Dim libre = NuevoTrabajo(frm, rub, Unico("LIBRE")).Trabajo
                                     ' Reloading both jobs gives each saved variation its id,
                                     ' which is needed to link the order below.
                                     usado.Refresh()
                                     libre.Refresh()
                                     Dim o As New orden With {.sucursal_id = Sesion.Abrir().Sucursal.id, .nro_orden = Unico("T"), .fecha_hora = ClsMain.FechaHora}
                                     o.Insert(Sesion.Conn, trn)
                                     ' The order uses the USADO job's only variation, so that
                                     ' price is in use.
                                     Dim ot As New orden_trabajo With {.orden_id = o.id, .trabajo_precio_id = usado.lst_TrabajoPrecio.Single.id}
                                     ot.Insert(Sesion.Conn, trn)

                                     ' As "Eliminar Trabajo" does once EliminarTrabajos has marked them.
                                     Dim cls = CType(Campo(frm, GetType(FrmTrabajo), "Cls"), ClsServicios)
                                     ' Both jobs and all their prices are marked "D" and persisted
                                     ' one at a time through the form's Cls.
                                     For Each t In {usado, libre}
                                         t.EstadoFila = "D"
                                         t.lst_TrabajoPrecio.ForEach(Sub(tp) tp.EstadoFila = "D")
                                         cls.Trabajo = t
                                         cls.PersistirTrabajo()
                                     Next

                                     Dim precio = trabajo_precio.FillListByTrabajo(usado.id, Sesion.Conn).Single
                                     ' The price in use is kept but retired, because an order
                                     ' references it.
                                     Assert.True(precio.vBaja)
                                     ' The free job's prices are deleted outright.
                                     Assert.Empty(trabajo_precio.FillListByTrabajo(libre.id, Sesion.Conn))
                                     Dim leido As New trabajo
                                     leido.FillBytrabajo(libre.id, Sesion.Conn)
                                     ' FillBytrabajo finds no row for the deleted job and leaves
                                     ' id at 0, while the job whose price is in use is still
                                     ' found.
                                     Assert.Equal(0, leido.id)
                                     leido.FillBytrabajo(usado.id, Sesion.Conn)
                                     Assert.Equal(usado.id, leido.id)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub QuitarLaUltimaFornituraDeLaVariacionLaBorraAlGuardar()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rub = RubroDeTrabajos(trn)
                                 Dim nombre = Unico("AIRE CONSOLA")
                                 Dim frm As New FrmTrabajo(ClsVariablesSesion.Instancia)
                                 frm.Show()
                                 Try
                                     Dim cls = NuevoTrabajo(frm, rub, nombre)
                                     Dim tp = cls.Trabajo.lst_TrabajoPrecio.Single
                                     ' Three fornituras, A, B and C, each linked to the job's
                                     ' single variation.
                                     For Each d In {"A", "B", "C"}
                                         Dim forn As New fornitura With {.descripcion = "Gas " & d, .precio = 4}
                                         forn.Insert(Sesion.Conn, trn)
                                         Call New trabajo_fornitura With {.trabajo_precio_id = tp.id, .fornitura_id = forn.id}.Insert(Sesion.Conn, trn)
                                     Next
                                     frm.txtTrabBus.Text = nombre
                                     ' The search reloads the job, so the fornituras grid shows
                                     ' the three links.
                                     Llamar(frm, GetType(FrmTrabajo), "btnBuscar_Click", Nothing, Nothing)
                                     ' Quitar on the last row, then Quitar de todos on the new last one.
                                     For Each q In {"btnQuitarFornitura_Click", "btnQuitarFornTodos_Click"}
                                         ' Each pass puts the current cell on the last row: the
                                         ' first removes C, and the second removes B from every
                                         ' variation.
                                         frm.dgvFornituras.CurrentCell = frm.dgvFornituras.Rows(frm.dgvFornituras.RowCount - 1).Cells(0)
                                         Llamar(frm, GetType(FrmTrabajo), q, Nothing, Nothing)
                                     Next
                                     Assert.Equal(1, frm.dgvFornituras.RowCount)
                                     ' The removals reach the database only on saving, which then
                                     ' holds the link to Gas A alone.
                                     cls.PersistirTrabajo()
                                     Assert.Equal({"Gas A"}, EntidadBase.Lista(Of trabajo_fornitura)("WHERE t.trabajo_precio_id = @p0", Sesion.Conn, tp.id).Select(Function(tf) tf.Fornitura.descripcion))
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnTipoDeTrabajoSeGuardaConSuPadreYNoPuedeSerSuPropioPadre()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim frm As New FrmTrabajoCategoria
                                 frm.Show()
                                 Try
                                     ' Cls is the screen's private field that holds the category
                                     ' being edited.
                                     Dim cls = CType(Campo(frm, GetType(FrmTrabajoCategoria), "Cls"), ClsServicios)
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "btnNuevo_Click", Nothing, Nothing)
                                     cls.TrabajoCategoria.nombre = Unico("INSTALACION")
                                     ' Saved before a child is added, so it has an id the child
                                     ' can point to.
                                     cls.PreservarTrabajoCategoria()
                                     Dim padre = cls.TrabajoCategoria
                                     ' Agregar hijo: the new category hangs from the selected one.
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "AgregarHijoToolStripMenuItem_Click", Nothing, Nothing)
                                     Assert.Equal(padre.id, cls.TrabajoCategoria.trabajo_categoria_id)
                                     cls.TrabajoCategoria.nombre = Unico("SPLIT")
                                     cls.PreservarTrabajoCategoria()
                                     Dim hijo As New trabajo_categoria
                                     ' Reloaded from the database to check that the parent link
                                     ' was stored, not just held in memory.
                                     hijo.FillBytrabajo_categoria(cls.TrabajoCategoria.id, Sesion.Conn)
                                     Assert.Equal(padre.id, hijo.trabajo_categoria_id)

                                     ' Modificar the parent choosing itself as parent is refused.
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "cargarComboPadres")
                                     cls.TrabajoCategoria = padre
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "ModificarToolStripMenuItem_Click", Nothing, Nothing)
                                     ' Choosing the category itself as its own parent must cancel
                                     ' validation.
                                     frm.cbxTrabajoCategoriaPadre.SelectedValue = padre.id
                                     Dim e As New ComponentModel.CancelEventArgs
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "cbxTrabajoCategoriaPadre_Validating", frm.cbxTrabajoCategoriaPadre, e)
                                     Assert.True(e.Cancel)
                                     ' Value 0, meaning no parent, is accepted.
                                     frm.cbxTrabajoCategoriaPadre.SelectedValue = 0
                                     e = New ComponentModel.CancelEventArgs
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "cbxTrabajoCategoriaPadre_Validating", frm.cbxTrabajoCategoriaPadre, e)
                                     Assert.False(e.Cancel)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    ''' <summary>Two prices of a new rubro: a calculated one (cost 120, margin 50) and a fixed one (cost 200, price 300).</summary>
    Private Shared Function NuevosPrecios(trn As MySqlTransaction) As rubro
        Dim rub As New rubro With {.descripcion = Unico("Relojeria")}
        rub.Insert(Sesion.Conn, trn)
        Dim t As New trabajo With {.trabajo = "Limpieza", .rubro_id = rub.id}
        t.Insert(Sesion.Conn, trn)
        ' Calculated: 120 at 50% gives 180.
        Dim calculado As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 120, .utilidad = 50, .precio_vta = 180}
        calculado.Insert(Sesion.Conn, trn)
        ' es_precio_calculado is False, so the updates below treat 300 as the row's own price;
        ' cost changes leave it at 300.
        Dim fijo As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 200, .utilidad = 50, .precio_vta = 300, .es_precio_calculado = False}
        fijo.Insert(Sesion.Conn, trn)
        ' As PersistirTrabajo leaves them: each row of the default list is its own group.
        For Each tp In {calculado, fijo}
            ' Each row's group id is its own id, like a GENERAL row saved by PersistirTrabajo.
            tp.vTrabajoPrecioIdAdic = tp.id
            tp.Update(Sesion.Conn, trn)
        Next
        Return rub
    End Function

    ''' <summary>
    ''' Each case gives the type, value and rounding, then the expected calculated cost and margin
    ''' and the fixed row's cost and sale price. Costs move by percent (120 + 10% = 132, 200 + 10% =
    ''' 220) and leave the fixed price at 300. Prices move by percent and the calculated margin
    ''' follows (180 + 10% = 198, 198 / 120 − 1 = 65%). Margins move by points (50 + 10 = 55).
    ''' </summary>
    <Theory>
    <InlineData("Incrementar COSTO", 10, "rbtArriba", 132, 50, 220, 300)>
    <InlineData("Disminuir COSTO", 10, "rbtAbajo", 108, 50, 180, 300)>
    <InlineData("Definir COSTO", 150.5, "rbtCercano", 150, 50, 150, 300)>
    <InlineData("Incrementar PRECIO VTA", 10, "rbtCercano", 120, 65, 200, 330)>
    <InlineData("Disminuir PRECIO VTA", 25, "rbtCercano", 120, 12.5, 200, 225)>
    <InlineData("Definir PRECIO VTA", 250.5, "rbtArriba", 120, 109.1667, 200, 251)>
    <InlineData("Incrementar UTILIDAD", 10, "rbtArriba", 120, 55, 200, 300)>
    <InlineData("Disminuir UTILIDAD", 10, "rbtArriba", 120, 45, 200, 300)>
    <InlineData("Definir UTILIDAD", 30.25, "rbtArriba", 120, 30.25, 200, 300)>
    Public Sub LaActualizacionDePreciosAplicaCadaTipoConSuRedondeo(tipo As String, valor As Double, redondeo As String,
                                                                    costoCalc As Double, utilidadCalc As Double, costoFijo As Double, precioFijo As Double)
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rub = NuevosPrecios(trn)
                                 Dim frm As New FrmActualizacionTrabajos
                                 frm.Show()
                                 Try
                                     frm.cbxRubros.SelectedValue = rub.id
                                     frm.btnBuscar_Click(Nothing, Nothing)
                                     ' Both prices of the new rubro are loaded into the form's
                                     ' Cls.
                                     Assert.Equal(2, frm.cls.lstTrabajoPrecio.Count)
                                     ' The case names the rounding option, so its radio button is
                                     ' read by reflection from the form property of that name.
                                     CType(GetType(FrmActualizacionTrabajos).GetProperty(redondeo, Flags).GetValue(frm), RadioButton).Checked = True
                                     frm.cbxTipo.Text = tipo
                                     frm.txtPorcentaje.Text = valor.ToString
                                     ' The button is expected to be enabled once the type and
                                     ' value are filled in.
                                     Assert.True(frm.btnActualizar.Enabled)
                                     ' Recalcular fills in the new values. "Definir COSTO" 150.5
                                     ' to the nearest gives 150, and "Definir PRECIO VTA" 250.5
                                     ' rounded up gives 251, a margin of 251 / 120 − 1 ≈
                                     ' 109.1667%.
                                     frm.Recalcular()
                                     ' As "Actualizar" saves the recalculated values (the form's own list, 0).
                                     frm.cls.PersistirPreciosActualizados(frm.cbxTipo.Text, frm.listaPrecioId)

                                     ' Each row is reread by id so the assertions check stored
                                     ' values, not the form's objects.
                                     Dim leidos = frm.cls.lstTrabajoPrecio.Select(Function(p)
                                                                                      Dim tp As New trabajo_precio
                                                                                      tp.FillBytrabajo_precio(p.id, Sesion.Conn)
                                                                                      Return tp
                                                                                  End Function).ToList
                                     Dim calc = leidos.Single(Function(p) p.es_precio_calculado)
                                     Dim fijo = leidos.Single(Function(p) Not p.es_precio_calculado)
                                     ' The margin is never rounded: "Definir UTILIDAD" 30.25 stays 30.25 with "Arriba" checked.
                                     Assert.Equal({CDec(costoCalc), CDec(utilidadCalc), CDec(costoFijo), CDec(precioFijo)}, {calc.costo, calc.utilidad, fijo.costo, fijo.precio_vta})
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElRedondeoAlMasCercanoVaAlParYFijarCongelaElPrecioCalculado()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rub = NuevosPrecios(trn)
                                 Dim frm As New FrmActualizacionTrabajosListaPrecios
                                 frm.Show()
                                 Try
                                     frm.cbxRubros.SelectedValue = rub.id
                                     ' List 1 is chosen before searching; the search is expected
                                     ' to record it as the form's list and enable the results.
                                     frm.cbxListaPrecios.SelectedValue = 1
                                     frm.btnBuscar_Click(Nothing, Nothing)
                                     Assert.Equal(1, frm.listaPrecioId)
                                     Assert.True(frm.gbxResultados.Enabled)
                                     ' 300 - 37.5% = 187.5, to the nearest even 188; 200 + 6.25% = 212.5, to 212.
                                     frm.cbxTipo.Text = "Disminuir PRECIO VTA"
                                     frm.txtPorcentaje.Text = (37.5).ToString
                                     frm.rbtCercano.Checked = True
                                     ' "Calcular" works on the selected rows.
                                     frm.dgvTrabajos.SelectAll()
                                     frm.Recalcular()
                                     Dim fijo = frm.cls.lstTrabajoPrecio.Single(Function(p) Not p.es_precio_calculado)
                                     Assert.Equal(188D, fijo.v_precioVtaActualizado)
                                     frm.cbxTipo.Text = "Incrementar COSTO"
                                     frm.txtPorcentaje.Text = (6.25).ToString
                                     frm.dgvTrabajos.SelectAll()
                                     frm.Recalcular()
                                     Assert.Equal(212D, fijo.v_costoActualizado)

                                     ' FIJAR Precio Vta on the selected rows turns the calculated price into a fixed one.
                                     frm.dgvTrabajos.SelectAll()
                                     ' The group ids come from the hidden column of each selected
                                     ' row; list 1 and True then fix their prices.
                                     Dim ids = frm.dgvTrabajos.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("colAdicTrabajoPrecioId").Value)).ToList
                                     frm.cls.FijarCalcularPrecioVtaTrabajos(frm.dgvTrabajos.SelectedRows, 1, True, ids)
                                     Dim calc As New trabajo_precio
                                     ' The calculated row, cost 120, is reread by id from the
                                     ' database.
                                     calc.FillBytrabajo_precio(frm.cls.lstTrabajoPrecio.Single(Function(p) p.costo = 120).id, Sesion.Conn)
                                     Assert.False(calc.es_precio_calculado)
                                     ' Fixing keeps the price the row had, 180, which is no longer
                                     ' derived from cost and margin.
                                     Assert.Equal(180D, calc.precio_vta)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

End Class
