''' <summary>The catalogue's prices: FrmTrabajo's Duplicar and Exportar, and the two price-update screens, which open their own transaction.</summary>
Partial Public Class PresupuestosTests

    ''' <summary>Runs the code with a second active list, MAYORISTA, committed beside GENERAL (list 1, the default), and a rubro with two jobs priced in both (100 at 20%, 33 at 50%); the list goes afterwards.</summary>
    Private Shared Sub ConDosListas(codigo As Action(Of lista_precio, rubro))
        ' Both names go through Unico so this list and rubro stay apart from rows left by other
        ' runs, since this data is committed.
        Dim mayorista As New lista_precio With {.nombre = Unico("MAYORISTA")}
        Dim rub As New rubro With {.descripcion = Unico("Relojeria")}
        Guardado(Function(trn)
                     mayorista.Insert(Sesion.Conn, trn)
                     rub.Insert(Sesion.Conn, trn)
                     ' Each pair is cost then margin: 100 at 20% gives a price of 120, and 33 at
                     ' 50% gives 49.5.
                     For Each costoUtilidad In {({100, 20}), ({33, 50})}
                         ' The name embeds the cost and the rubro's unique description, so a
                         ' search for "Service 100 " plus that description finds exactly one job.
                         Dim t As New trabajo With {.trabajo = "Service " & costoUtilidad(0) & " " & rub.descripcion, .rubro_id = rub.id}
                         t.Insert(Sesion.Conn, trn)
                         ' As PersistirTrabajo leaves them: the default-list row is its own group, the other list's copy points at it.
                         Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = costoUtilidad(0), .utilidad = costoUtilidad(1)}
                         ' precio_vta is filled from the computed price before the first insert.
                         tp.precio_vta = tp.precio
                         ' The id returned by Insert becomes the row's group id, and Update stores
                         ' it, so the GENERAL row points at itself.
                         tp.vTrabajoPrecioIdAdic = tp.Insert(Sesion.Conn, trn)
                         tp.Update(Sesion.Conn, trn)
                         ' The same object, now on MAYORISTA, is inserted again as a second row
                         ' that keeps the GENERAL row's id as its group.
                         tp.lista_precio_id = mayorista.id
                         tp.Insert(Sesion.Conn, trn)
                     Next
                     Return 0
                 End Function)
        ' Both cached lists are cleared so the screens the test opens load the new list and rubro.
        ClsEnumerados.Instancia.lstListaPrecio = Nothing
        ClsEnumerados.Instancia.lst_Rubro = Nothing
        Try
            codigo(mayorista, rub)
        Finally
            ' Only the list is deleted afterwards. The rubro and its jobs remain, kept apart from
            ' later runs by their unique names.
            Guardado(Function(trn)
                         mayorista.Delete(Sesion.Conn, trn)
                         Return 0
                     End Function)
            ' Cleared once more so later tests no longer see the deleted list.
            ClsEnumerados.Instancia.lstListaPrecio = Nothing
        End Try
    End Sub

    Private Shared Function Precios(rub As rubro) As List(Of trabajo_precio)
        ' Every price row of every job in the rubro, across all lists, read from the database
        ' after the screens have saved.
        Return trabajo.FillListByFilter(Sesion.Conn, rub, 0, "", Nothing).SelectMany(Function(t) trabajo_precio.FillListByTrabajo(t.id, Sesion.Conn)).ToList
    End Function

    <Fact>
    Public Sub DuplicarUnTrabajoDejaUnaFilaPorLista()
        ConDosListas(Sub(mayorista, rub)
                         Dim frm As New FrmTrabajo(ClsVariablesSesion.Instancia)
                         frm.Show()
                         Try
                             ' The exact name of the cost-100 job, so the search lists one row and
                             ' row 0 is that job.
                             frm.txtTrabBus.Text = "Service 100 " & rub.descripcion
                             Llamar(frm, GetType(FrmTrabajo), "btnBuscar_Click", Nothing, Nothing)
                             frm.dgvTrabajos.Rows(0).Selected = True
                             ' Duplicar: confirm, keep the rubro and the group, create.
                             Dialogos.Mensaje(DialogResult.Yes)
                             ' The answers are used in the order the form asks its questions, so
                             ' this sequence must match its prompts; FrmConfirmar is then answered
                             ' through Pulsar.
                             Dialogos.Mensaje(DialogResult.No)
                             Dialogos.Mensaje(DialogResult.No)
                             Dialogos.Mensaje(DialogResult.Yes)
                             Dialogos.Responder(Of modFunciones.FrmConfirmar)(Sub(f) Pulsar(f))
                             Dialogos.Durante(Sub() Llamar(frm, GetType(FrmTrabajo), "btnDuplicar_Click", Nothing, Nothing))
                         Finally
                             frm.Close()
                         End Try
                         ' The duplicate is the newest job matching "Service 100" in the rubro, so
                         ' the highest id picks it over the source.
                         Dim copia = trabajo.FillListByFilter(Sesion.Conn, rub, 0, "Service 100", Nothing).Max(Function(t) t.id)
                         Dim filas = trabajo_precio.FillListByTrabajo(copia, Sesion.Conn)
                         ' There is one row per list: GENERAL (1) and MAYORISTA.
                         Assert.Equal({1, mayorista.id}, filas.Select(Function(p) p.lista_precio_id).OrderBy(Function(i) i))
                         ' Both rows belong to the copy's own variation, not to the source job's.
                         Dim propia = filas.Single(Function(p) p.lista_precio_id = 1)
                         ' The group id comes from the copy's GENERAL row, so neither row points
                         ' back at the source job's rows.
                         Assert.All(filas, Sub(p) Assert.Equal(propia.id, p.vTrabajoPrecioIdAdic))
                     End Sub)
    End Sub

    <Fact>
    Public Sub EliminarUnPrecioLoQuitaDeCadaListaYDaDeBajaLaCopiaEnUso()
        ConDosListas(Sub(mayorista, rub)
                         Dim t = trabajo.FillListByFilter(Sesion.Conn, rub, 0, "Service 100", Nothing).Single
                         ' MAYORISTA's row of the first variation, which the order below will use.
                         Dim enUso = Precios(rub).Single(Function(p) p.trabajo_id = t.id AndAlso p.lista_precio_id = mayorista.id)
                         ' A second variation of the job in both lists, and an order using MAYORISTA's copy of the first.
                         Guardado(Function(trn)
                                      ' A second variation, CG-2, is set up in both lists by the
                                      ' same insert, update and insert sequence that ConDosListas
                                      ' uses.
                                      Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .nro_trabajo = "CG-2", .costo = 50}
                                      tp.vTrabajoPrecioIdAdic = tp.Insert(Sesion.Conn, trn)
                                      tp.Update(Sesion.Conn, trn)
                                      tp.lista_precio_id = mayorista.id
                                      tp.Insert(Sesion.Conn, trn)
                                      Dim o As New orden With {.sucursal_id = Sesion.Abrir().Sucursal.id, .nro_orden = Unico("T"), .fecha_hora = ClsMain.FechaHora}
                                      o.Insert(Sesion.Conn, trn)
                                      ' The order line references the MAYORISTA row, not the
                                      ' GENERAL one, so only that copy is in use.
                                      Return New orden_trabajo With {.orden_id = o.id, .trabajo_precio_id = enUso.id}.Insert(Sesion.Conn, trn)
                                  End Function)
                         Dim frm As New FrmTrabajo(ClsVariablesSesion.Instancia)
                         frm.Show()
                         Try
                             frm.txtTrabBus.Text = t.trabajo
                             Llamar(frm, GetType(FrmTrabajo), "btnBuscar_Click", Nothing, Nothing)
                             ' The job found by name is put into edit mode before a price can be
                             ' removed.
                             Llamar(frm, GetType(FrmTrabajo), "btnModificarTrabajo_Click", Nothing, Nothing)
                             ' CurrentCell must sit on a displayed column, so the first one
                             ' scrolled into view is used; row 0 is expected to be the first
                             ' variation.
                             frm.dgvTrabajoPrecio.CurrentCell = frm.dgvTrabajoPrecio.Rows(0).Cells(frm.dgvTrabajoPrecio.FirstDisplayedScrollingColumnIndex)
                             Llamar(frm, GetType(FrmTrabajo), "btnEliminarPrecio_Click", Nothing, Nothing)
                             ' The save's message is expected to contain "guardados"; Durante runs
                             ' the save while that answer is pending.
                             Dialogos.Mensaje(DialogResult.OK, "guardados")
                             Dialogos.Durante(Sub() Llamar(frm, GetType(FrmTrabajo), "btnGuardar_Click", Nothing, Nothing))
                         Finally
                             frm.Close()
                         End Try
                         ' The first variation is gone from GENERAL and retired in MAYORISTA, where an order uses it; CG-2 stays in both.
                         Dim leidos = trabajo_precio.FillListByTrabajo(t.id, Sesion.Conn)
                         ' Ordering by vBaja puts the two active CG-2 rows first and the retired
                         ' row last, shown as "(baja)" instead of its code.
                         Assert.Equal({"CG-2", "CG-2", "(baja)"}, leidos.OrderBy(Function(p) p.vBaja).Select(Function(p) If(p.vBaja, "(baja)", p.nro_trabajo)))
                         ' The retired row is exactly the one the order uses. The first
                         ' variation's GENERAL row is gone entirely.
                         Assert.Equal(enUso.id, leidos.Single(Function(p) p.vBaja).id)
                     End Sub)
    End Sub

    <Fact>
    Public Sub LaActualizacionDeCostosCambiaCadaListaYFijarTodasLasFilas()
        ConDosListas(Sub(mayorista, rub)
                         Dim frm As New FrmActualizacionTrabajos
                         frm.Show()
                         Try
                             frm.cbxRubros.SelectedValue = rub.id
                             ' The search handler is public on this form, so it is called directly
                             ' instead of by reflection.
                             frm.btnBuscar_Click(Nothing, Nothing)
                             ' The default list's rows, one a variation.
                             Assert.Equal(2, frm.dgvTrabajos.RowCount)
                             ' A 10% cost increase rounded up: 100 becomes 110, and 33 becomes
                             ' 36.3, which rounds up to 37.
                             frm.cbxTipo.Text = "Incrementar COSTO"
                             frm.txtPorcentaje.Text = "10"
                             frm.rbtArriba.Checked = True
                             ' The confirmation is answered first and the success message second,
                             ' in the order they appear.
                             Dialogos.Mensaje(DialogResult.Yes)
                             Dialogos.Mensaje(DialogResult.OK, "Actualizado Correctamente")
                             Dialogos.Durante(Sub() frm.btnActualizar_Click(Nothing, Nothing))
                             Dim leidos = Precios(rub)
                             ' Two jobs times two lists; no rows are added or removed.
                             Assert.Equal(4, leidos.Count)
                             For Each lista In {1, mayorista.id}
                                 ' Per list, by cost descending: 110 at 20% gives 132, and 37 at
                                 ' 50% gives 55.5. The margins stay, and the prices follow the new
                                 ' costs, equal in both lists.
                                 Assert.Equal({110D, 20D, 132D, 37D, 50D, 55.5D}, leidos.Where(Function(p) p.lista_precio_id = lista).OrderByDescending(Function(p) p.costo).SelectMany(Function(p) {p.costo, p.utilidad, p.precio}))
                             Next
                             ' Each row's log line gives its cost before and after.
                             For Each p In leidos
                                 ' The currency symbol is taken from the row's own currency, as
                                 ' the log text formats it.
                                 Dim s = p.Moneda.simbolo
                                 Dim textos = EntidadBase.Lista(Of log)("WHERE t.tabla = 'trabajo_precio' AND t.registro_id = @p0", Sesion.Conn, p.id).Select(Function(l) l.log)
                                 ' The old cost is inferred from the new one (110 came from 100,
                                 ' 37 from 33), and the new cost appears as its integer value.
                                 Assert.Contains(textos, Function(l) l.Contains("Costo: " & s & If(p.costo = 110, "100", "33")) AndAlso l.Contains("-> " & s & CInt(p.costo)))
                             Next

                             ' FIJAR applies to every row shown, GENERAL's, and to no other list.
                             frm.cbxTipo.Text = "FIJAR Precio Vta"
                             ' These answer the confirmation and the closing message; the closing
                             ' message's text is not checked.
                             Dialogos.Mensaje(DialogResult.Yes)
                             Dialogos.Mensaje(DialogResult.OK)
                             Dialogos.Durante(Sub() frm.btnActualizar_Click(Nothing, Nothing))
                             ' With no other list checked, only GENERAL rows turn fixed, and
                             ' MAYORISTA rows keep a calculated price.
                             Assert.All(Precios(rub), Sub(p) Assert.Equal(p.lista_precio_id = mayorista.id, p.es_precio_calculado))

                             ' The box offers the other active lists, not the default one; with MAYORISTA checked, FIJAR reaches its rows too.
                             Dim otras = frm.chklListasPrecio.Items.Cast(Of lista_precio).ToList
                             ' The default list is not among the extra lists offered.
                             Assert.DoesNotContain(otras, Function(l) l.id = 1)
                             ' FindIndex gives MAYORISTA's position in the box, which
                             ' SetItemChecked needs.
                             frm.chklListasPrecio.SetItemChecked(otras.FindIndex(Function(l) l.id = mayorista.id), True)
                             Dialogos.Mensaje(DialogResult.Yes)
                             Dialogos.Mensaje(DialogResult.OK)
                             Dialogos.Durante(Sub() frm.btnActualizar_Click(Nothing, Nothing))
                             ' Now every row of the rubro, in both lists, has a fixed price.
                             Assert.All(Precios(rub), Sub(p) Assert.False(p.es_precio_calculado))
                         Finally
                             frm.Close()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub SinCostosLaActualizacionIncrementaElPrecioYNoFijaLaUtilidadTecleada()
        Guardado(Function(trn)
                     ' With job costs turned off, the form is expected to propose a price increase
                     ' as its type. The setting is committed here and restored in Finally.
                     FijarParametro("USA COSTOS TRABAJOS", "0", trn)
                     Return 0
                 End Function)
        Try
            ConDosListas(Sub(mayorista, rub)
                             Dim frm As New FrmActualizacionTrabajos
                             frm.Show()
                             Try
                                 frm.cbxRubros.SelectedValue = rub.id
                                 frm.btnBuscar_Click(Nothing, Nothing)
                                 ' The type the form proposes (Incrementar PRECIO), 10% without rounding.
                                 frm.txtPorcentaje.Text = "10"
                                 ' No rounding, so the 10% result keeps its decimals.
                                 frm.rbtNoRedondear.Checked = True
                                 Dialogos.Mensaje(DialogResult.Yes)
                                 Dialogos.Mensaje(DialogResult.OK, "Actualizado Correctamente")
                                 Dialogos.Durante(Sub() frm.btnActualizar_Click(Nothing, Nothing))
                             Finally
                                 frm.Close()
                             End Try
                             ' Each default-list price rose by 10% (120 and 49.5); its calculated margin follows the price, not the 10 typed.
                             Assert.Equal({100D, 32D, 132D, 33D, 65D, 54.45D}, Precios(rub).Where(Function(p) p.lista_precio_id = 1).OrderByDescending(Function(p) p.costo).SelectMany(Function(p) {p.costo, p.utilidad, p.precio}))
                         End Sub)
        Finally
            ' Restored even when the test fails, since the parameter was committed.
            Guardado(Function(trn)
                         FijarParametro("USA COSTOS TRABAJOS", "1", trn)
                         Return 0
                     End Function)
        End Try
    End Sub

    <Fact>
    Public Sub LaActualizacionDeUnaListaCambiaSoloSusFilasYCreaLasQueLeFaltan()
        ConDosListas(Sub(mayorista, rub)
                         ' A third job priced before MAYORISTA existed: GENERAL alone.
                         Guardado(Function(trn)
                                      ' Its only price is in GENERAL, with no group id set, and
                                      ' MAYORISTA has no row for it yet.
                                      Dim t As New trabajo With {.trabajo = "Service 80", .rubro_id = rub.id}
                                      t.Insert(Sesion.Conn, trn)
                                      Return New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 80, .utilidad = 10}.Insert(Sesion.Conn, trn)
                                  End Function)
                         ' A snapshot of GENERAL's ids and prices, compared after the update to
                         ' show that list was left alone.
                         Dim antes = Precios(rub).Where(Function(p) p.lista_precio_id = 1).Select(Function(p) p.id & "/" & p.precio_vta).ToList
                         Dim frm As New FrmActualizacionTrabajosListaPrecios
                         frm.Show()
                         Try
                             frm.cbxRubros.SelectedValue = rub.id
                             ' The list chosen here decides whose rows are shown and updated.
                             frm.cbxListaPrecios.SelectedValue = mayorista.id
                             frm.btnBuscar_Click(Nothing, Nothing)
                             ' One row a variation: MAYORISTA's two and the third job's, still unpriced there.
                             Assert.Equal(3, frm.dgvTrabajos.RowCount)
                             frm.cbxTipo.Text = "Definir PRECIO VTA"
                             frm.txtPorcentaje.Text = "50"
                             frm.lklTodos_LinkClicked(Nothing, Nothing)
                             frm.btnVistaPrevia_Click(Nothing, Nothing)
                             Dialogos.Mensaje(DialogResult.Yes)
                             Dialogos.Mensaje(DialogResult.OK, "Actualizado Correctamente")
                             ' PerformClick goes through the button's click event, as a user's
                             ' click would.
                             Dialogos.Durante(Sub() frm.btnActualizar.PerformClick())
                             Assert.Equal(3, frm.dgvTrabajos.RowCount)
                             Dim leidos = Precios(rub)
                             ' GENERAL's ids and prices match the snapshot exactly.
                             Assert.Equal(antes, leidos.Where(Function(p) p.lista_precio_id = 1).Select(Function(p) p.id & "/" & p.precio_vta))
                             ' Definir sets 50 as the price of all three MAYORISTA rows, including
                             ' the one for the job that had no price there.
                             Assert.Equal({50D, 50D, 50D}, leidos.Where(Function(p) p.lista_precio_id = mayorista.id).Select(Function(p) p.precio_vta))

                             ' FIJAR applies to every row shown.
                             frm.cbxTipo.Text = "FIJAR Precio Vta"
                             ' Every row is selected again before FIJAR is applied.
                             frm.lklTodos_LinkClicked(Nothing, Nothing)
                             Dialogos.Mensaje(DialogResult.Yes)
                             Dialogos.Mensaje(DialogResult.OK)
                             Dialogos.Durante(Sub() frm.btnActualizar.PerformClick())
                             ' Afterwards only GENERAL rows keep a calculated price; all MAYORISTA
                             ' rows, the new one included, are fixed.
                             Assert.All(Precios(rub), Sub(p) Assert.Equal(p.lista_precio_id = 1, p.es_precio_calculado))
                         Finally
                             frm.Close()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub ExportarEscribeLasVariacionesDelTrabajoElegido()
        ' Dialogos.Carpeta gives the folder, and the GUID keeps the name unique; the file is
        ' removed once read.
        Dim archivo = IO.Path.Combine(Dialogos.Carpeta, "variaciones" & Guid.NewGuid.ToString("N") & ".xml")
        Sesion.EnTransaccion(Sub(trn)
                                 ' The export of job prices is switched on within this
                                 ' transaction.
                                 FijarParametro("EXPORTAR TRABAJO PRECIO", "1", trn)
                                 Dim t As New trabajo With {.trabajo = Unico("Pulido")}
                                 t.Insert(Sesion.Conn, trn)
                                 ' Each tuple is code, observation and cost; at a 50% margin the
                                 ' prices are 150 and 300.
                                 For Each v In {("PU-1", "Chico", 100D), ("PU-2", "Grande", 200D)}
                                     Call New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .nro_trabajo = v.Item1, .observacion = v.Item2, .costo = v.Item3, .utilidad = 50}.Insert(Sesion.Conn, trn)
                                 Next
                                 Dim frm As New FrmTrabajo(ClsVariablesSesion.Instancia)
                                 frm.Show()
                                 Try
                                     frm.txtTrabBus.Text = t.trabajo
                                     Llamar(frm, GetType(FrmTrabajo), "btnBuscar_Click", Nothing, Nothing)
                                     ' Both variations of the found job are listed before
                                     ' exporting.
                                     Assert.Equal(2, frm.dgvTrabajoPrecio.RowCount)
                                     ' Any form that opens during the export receives the file
                                     ' path through Dialogos.Archivo.
                                     Dialogos.Responder(Of Form)(Sub(d) Dialogos.Archivo(d, archivo))
                                     Dialogos.Mensaje(DialogResult.OK, "Se generó el archivo")
                                     Dialogos.Durante(Sub() Llamar(frm, GetType(FrmTrabajo), "btnExportarExcel_Click", Nothing, Nothing))
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
        ' Rows are matched by local name so the XML namespace does not matter. Skip(1) drops the
        ' header row and the first cell of each row, and the remaining cells are joined with "|".
        Dim filas = XDocument.Load(archivo).Descendants.Where(Function(x) x.Name.LocalName = "Row").Skip(1).Select(Function(r) String.Join("|", r.Elements.Skip(1).Select(Function(c) c.Value))).ToList
        IO.File.Delete(archivo)
        ' Each entry is code, observation and price with two decimals: 100 at 50% gives 150.00.
        Assert.Equal({"PU-1|Chico|150.00", "PU-2|Grande|300.00"}, filas)
    End Sub

End Class
