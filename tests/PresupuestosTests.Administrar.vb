''' <summary>The quotes screen, FrmAdmPresupuestosProductos, as the menu opens it.</summary>
Partial Public Class PresupuestosTests

    ''' <summary>The quotes screen as the menu opens it, searching today's quotes.</summary>
    Private Shared Function PantallaPresupuestos() As FrmAdmPresupuestosProductos
        Dim frm As New FrmAdmPresupuestosProductos()
        frm.Show()
        ' The date range is set before the refresh so the grid loads only today's quotes; the
        ' tests expect the quotes they have just created to be listed there and find them through
        ' Fila.
        frm.SetFechas(ClsMain.FechaHoy, ClsMain.FechaHoy)
        frm.RefrescarPresupuestos()
        Return frm
    End Function

    Private Shared Function Fila(frm As FrmAdmPresupuestosProductos, pres As presupuesto) As presupuesto
        ' Matches by id, not by reference, because each refresh binds new objects. Returns Nothing
        ' when the quote is not in the grid, and SingleOrDefault throws if two rows share the id.
        Return frm.dgvPresupuestos.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, presupuesto)).SingleOrDefault(Function(p) p.id = pres.id)
    End Function

    <Fact>
    Public Sub UnPresupuestoNuevoSeBuscaSeModificaSeDuplicaYSeExporta()
        ' The lambda receives the session's transaction, which only NuevoCliente takes directly;
        ' the screens and Guardar calls below are given no transaction argument.
        Sesion.EnTransaccion(Sub(trn)
                                 Dim pres = NuevoPresupuesto(NuevoCliente(trn))
                                 Dim frm = PantallaPresupuestos()
                                 Try
                                     Dim enGrilla = Fila(frm, pres)
                                     Assert.NotNull(enGrilla)
                                     ' A fresh quote has none of its lines taken yet, so its grid
                                     ' row is expected to be wholly pending.
                                     Assert.True(enGrilla.vPendienteTotal)
                                     ' Selecting the quote fills the lines grid; its first row is
                                     ' the single line NuevoPresupuesto added.
                                     frm.UbicarPresupuesto(pres)
                                     Assert.Equal("Service de aire", CType(frm.dgvPresLineas.Rows(0).DataBoundItem, presupuesto_linea).descripcion)

                                     ' Modificar: the clone in FrmFacturaExistencia(…, False, True, False) keeps the quote's id and number.
                                     Using modif As New modVentas.FrmFacturaExistencia(CType(Fila(frm, pres).Clone, presupuesto), False, True, False)
                                         modif.Lineas(0).cantidad = 3
                                         ' The quantity goes from 2 to 3 on the clone. Getting
                                         ' back the original id shows Guardar updated the quote
                                         ' instead of inserting a new one.
                                         Assert.Equal(pres.id, modif.Guardar().id)
                                     End Using
                                     ' Without this refresh, Fila would return the row loaded
                                     ' before the edit, and the duplicate below would copy the old
                                     ' quantity of 2.
                                     frm.RefrescarPresupuestos()
                                     ' Duplicar: CloneAll saved as a new quote with its own number and the same lines.
                                     Dim copia As presupuesto
                                     ' Fila is read after the refresh, so CloneAll copies the line
                                     ' with quantity 3, which the copy's assertion then expects.
                                     Using dupl As New modVentas.FrmFacturaExistencia(Fila(frm, pres).CloneAll, True, True, False)
                                         copia = CType(dupl.Guardar(), presupuesto)
                                     End Using
                                     frm.RefrescarPresupuestos()
                                     Assert.NotEqual(pres.id, copia.id)
                                     ' The copy's number is read from its own grid row, so this
                                     ' also checks that the refresh lists the new quote.
                                     Assert.NotEqual(pres.nro_presupuesto, Fila(frm, copia).nro_presupuesto)
                                     ' Both quotes must end with quantity 3: the first proves the
                                     ' edit was saved, the second that the duplicate carried the
                                     ' edited line.
                                     Assert.Equal(3D, Fila(frm, pres).lstPresupuestoLinea.Single.cantidad)
                                     Assert.Equal(3D, Fila(frm, copia).lstPresupuestoLinea.Single.cantidad)

                                     ' Exportar a Excel writes the grid as DataGridView2Excel does once a file is chosen.
                                     Dim archivo = IO.Path.GetTempFileName()
                                     ' GetTempFileName creates an empty file whose path goes
                                     ' straight to the export, so no save dialog is involved.
                                     modFunciones.FuncUtiles.GuardarGrillaExcel(frm.dgvPresupuestos, archivo, "Presupuestos", "Presupuestos")
                                     ' The angle brackets require the number to be a cell's whole
                                     ' text in the written markup, not part of a longer value.
                                     Assert.Contains(">" & copia.nro_presupuesto & "<", IO.File.ReadAllText(archivo))
                                     IO.File.Delete(archivo)
                                 Finally
                                     ' Closing in Finally keeps a failed assertion from leaving
                                     ' the screen open for the next test.
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnPresupuestoConUnaLineaEnUnaOrdenNoSePuedeModificar()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli = NuevoCliente(trn)
                                 Dim pres = NuevoPresupuesto(cli)
                                 Dim frm = PantallaPresupuestos()
                                 Try
                                     frm.UbicarPresupuesto(pres)
                                     ' The context menu's Opening handler, invoked by reflection,
                                     ' is what sets the button states read next.
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "cmsPresupuesto_Opening", frm.cmsPresupuesto, New ComponentModel.CancelEventArgs)
                                     Assert.True(frm.btnModificar.Enabled)

                                     ' One of the two units goes to a work order: the quote is still pending, but no longer modifiable.
                                     Dim o As New orden With {.cliente_id = cli.id, .sucursal_id = Sesion.Abrir().Sucursal.id, .nro_orden = Unico("P"), .fecha_hora = ClsMain.FechaHora}
                                     ' The order belongs to the quote's client and the session's
                                     ' branch, and Unico keeps its number apart from other runs.
                                     o.Insert(Sesion.Conn, trn)
                                     ' Linking the work order to the quote's single line is what
                                     ' takes one of its two units.
                                     Dim ot As New orden_trabajo With {.orden_id = o.id, .presupuesto_linea_id = pres.lstPresupuestoLinea.Single.id}
                                     ot.Insert(Sesion.Conn, trn)
                                     ' The quote is selected again and the menu reopened so that
                                     ' the button states are recomputed from the new link.
                                     frm.UbicarPresupuesto(pres)
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "cmsPresupuesto_Opening", frm.cmsPresupuesto, New ComponentModel.CancelEventArgs)
                                     Assert.True(frm.btnOrdenTrabajo.Enabled)
                                     ' The tooltip explains the refusal; only its opening words
                                     ' are checked.
                                     Assert.False(frm.btnModificar.Enabled)
                                     Assert.StartsWith("No Se Puede Modificar", frm.btnModificar.ToolTipText)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub ImprimirMuestraElPresupuestoYElHistorialSusSituaciones()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim pres = NuevoPresupuesto(NuevoCliente(trn))
                                 ' A situation is a caracteristica of type PRESUPUESTO.SITUACION.
                                 ' The unique description tells its menu item apart from any left
                                 ' by other runs.
                                 Dim car As New caracteristica With {.descripcion = Unico("ESPERA REPUESTO"), .tipo = "PRESUPUESTO.SITUACION", .activa = True}
                                 car.Insert(Sesion.Conn, trn)
                                 ' Clearing the cached list makes the next read load the
                                 ' characteristic just inserted.
                                 ClsEnumerados.Instancia.lstCaracteristica = Nothing
                                 Dim frm = PantallaPresupuestos()
                                 Try
                                     frm.UbicarPresupuesto(pres)
                                     ' Situaciones: with no open record the item registers the situation.
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "btnPresupuestoSituacion_DropDownOpening", Nothing, Nothing)
                                     ' The DropDownOpening handler, called just before, rebuilds
                                     ' the items. Exactly one of them must belong to the new
                                     ' situation, matched by the tag's reference or else by its
                                     ' id.
                                     Dim item = frm.btnPresupuestoSituacion.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Tag Is car OrElse CType(i.Tag, caracteristica).id = car.id)
                                     Assert.Equal("Registrar: " & car.descripcion, item.Text)
                                     ' As PersistirPresupuestoSituacion records it: then the item finishes it.
                                     Dim pc As New presupuesto_caracteristica With {.presupuesto_id = pres.id, .caracteristica_id = car.id, .inicio = ClsMain.FechaHora,
                                         .usuario_inicio_id = Sesion.Abrir().Usuario.id, .observacion_inicio = "Sin stock"}
                                     ' Inserted with a start but no end, the record is open, so
                                     ' the same item is now expected to offer to finish it.
                                     pc.Insert(Sesion.Conn, trn)
                                     frm.UbicarPresupuesto(pres)
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "btnPresupuestoSituacion_DropDownOpening", Nothing, Nothing)
                                     ' The item is found by its text here because its tag now
                                     ' holds the open record, not the characteristic.
                                     item = frm.btnPresupuestoSituacion.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text.EndsWith(car.descripcion))
                                     Assert.Equal("Finalizar: " & car.descripcion, item.Text)
                                     Assert.Equal(pc.id, CType(item.Tag, presupuesto_caracteristica).id)

                                     ' Imprimir runs Cls.ImprimirPresupuestoConfigurado(form, False, True): the report on screen.
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "btnReimprimirPresupuesto_Click", frm.btnReimprimirPresupuesto, EventArgs.Empty)
                                     ' The click opens the report viewer; the last viewer among
                                     ' the open forms is taken as that one.
                                     Dim visor = Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Last
                                     Assert.IsType(Of modReportes.rptPresupuesto)(visor.ReportViewer1.Report)
                                     visor.Close()

                                     ' Historial: one line per start of a situation.
                                     frm.UbicarPresupuesto(pres)
                                     ' The handler keeps the dialogue form in a private field,
                                     ' which Campo reads to check that it was shown.
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "btnPresupuestoDialogos_Click", Nothing, Nothing)
                                     Dim dialogos = CType(Campo(frm, GetType(FrmAdmPresupuestosProductos), "frmDialogos"), modComunicacion.FrmDialogos)
                                     Assert.True(dialogos.Visible)
                                     dialogos.Close()
                                     ' The history is built from the reloaded grid row. Its one
                                     ' line carries the observation the open record was started
                                     ' with.
                                     Dim com = New ClsPresupuesto().getHistorialPresupuesto(Fila(frm, pres))
                                     Assert.Equal("Sin stock", com.lst_ComunicacionLinea.Single.observaciones)
                                 Finally
                                     ' The cache is cleared again so later tests do not keep a
                                     ' list that includes this test's characteristic.
                                     ClsEnumerados.Instancia.lstCaracteristica = Nothing
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaSituacionRegistradaQuedaEnLaComunicacionConSuMotivo()
        Dim car As New caracteristica With {.descripcion = Unico("ESPERA REPUESTO"), .tipo = "PRESUPUESTO.SITUACION", .activa = True}
        ' The setup goes through Guardado instead of EnTransaccion because the click and the final
        ' query run outside any test transaction. With USA COMUNICACIONES at 1, registering a
        ' situation is expected to write a communication line.
        Dim pres = Guardado(Function(trn)
                                FijarParametro("USA COMUNICACIONES", "1", trn)
                                car.Insert(Sesion.Conn, trn)
                                Return NuevoPresupuesto(NuevoCliente(trn))
                            End Function)
        ' Cleared after the insert so the menu built below includes the new situation.
        ClsEnumerados.Instancia.lstCaracteristica = Nothing
        Dim frm = PantallaPresupuestos()
        Try
            frm.UbicarPresupuesto(pres)
            Llamar(frm, GetType(FrmAdmPresupuestosProductos), "btnPresupuestoSituacion_DropDownOpening", Nothing, Nothing)
            ' Answers are queued before the click: the input dialog receives "Sin stock" as the
            ' reason and one message box is answered. Durante then performs the click while they
            ' are pending.
            Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(d) Dialogos.Escribir(d, "Sin stock"))
            Dialogos.Mensaje()
            ' The item is looked up by its exact Registrar text, which is offered while no record
            ' of the situation is open.
            Dialogos.Durante(Sub() frm.btnPresupuestoSituacion.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Registrar: " & car.descripcion).PerformClick())
        Finally
            frm.Close()
            ClsEnumerados.Instancia.lstCaracteristica = Nothing
            ' The parameter is set back in a fresh transaction on the session, committed at once,
            ' so it does not stay on for other tests even when the click fails.
            Sesion.Abrir().IniciarTrn()
            FijarParametro("USA COMUNICACIONES", "0", ClsVariablesSesion.Instancia.getTrn)
            ClsVariablesSesion.Instancia.getTrn.Commit()
        End Try
        ' The quote's Comunicacion_linea gives the communication id. Ordering by id makes Last the
        ' most recently written line.
        Dim linea = EntidadBase.Lista(Of comunicacion_linea)("WHERE t.comunicacion_id = @p0 ORDER BY t.id", Sesion.Conn, pres.Comunicacion_linea.comunicacion_id).Last
        Assert.Equal("PRESUPUESTO.SITUACION", linea.MotivoLinea.descripcion)
        ' EndsWith is used because the typed reason may follow other text in the observation.
        Assert.EndsWith("Sin stock", linea.observaciones)
    End Sub

End Class
