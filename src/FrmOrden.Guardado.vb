' Handles the order form's editing and saving: replacing a job line, saving the whole order,
' drawing promotion icons in the three grids, and a few field-level reactions. Saving copies
' control values into Cls.Orden, rebuilds the order-characteristic flags, and prepares
' Cls.OrdenLinea.Comunicacion_Linea as either a new-order or a modification entry. It then asks
' the user to confirm that entry in FrmComunicacion, and only after that persists the
' communication, the order, the time log and the photos inside one transaction. All handlers share
' state through Cls (Orden, Orden_trabajo, OrdenLinea, orden_fornitura) and ClsCom. Rows carry an
' EstadoFila flag, and rows flagged "D" stay in the lists but are left out of the jobs grid.
Imports System.ComponentModel
Imports modEntities
Imports modEntities.ClsEnumerados
Imports modEntities.ClsMain
Imports modEntities.ClsEnumerados.EnumTiposEmpresa
Imports modEntities.ClsEnumerados.entidades

Partial Public Class FrmOrden
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces the selected job (Cls.Orden_trabajo) with one chosen in DlgTrabajos. The dialog
    ''' hands back its selected price object through Tag, which is read late-bound, so nothing here
    ''' checks its type.
    ''' </summary>
    Private Sub btnTrabReemplazar_Click(sender As Object, e As EventArgs) Handles btnTrabReemplazar.Click
        Dim dlgTrabajo As Form = modPermisos.ClsPermisos.loadForm(New DlgTrabajos, True)
        If dlgTrabajo.ShowDialog = DialogResult.OK Then
            If dlgTrabajo.Tag.Trabajo IsNot Nothing Then

                Dim orden_trabajo As New modEntities.orden_trabajo

                With orden_trabajo
                    .Trabajo_precio = dlgTrabajo.Tag
                    .trabajo_precio_id = .Trabajo_precio.id
                    ' Cancelling here leaves Cls untouched, because only the local orden_trabajo
                    ' has been filled so far. Example: new price 1500 against an agreed 1200 gives
                    ' diferencia 300, and the prompt says the new job costs 300 "mayor".
                    If .Trabajo_precio.precio <> Cls.Orden_trabajo.precio_pactado Then
                        Dim diferencia = .Trabajo_precio.precio - Cls.Orden_trabajo.precio_pactado

                        If MessageBox.Show("El precio del nuevo trabajo es " + String.Format("{0:c}", Math.Abs(diferencia)) & IIf(diferencia > 0, " mayor", " menor") & " al trabajo anterior. ¿Desea agregarlo de todos modos?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                    ' The old job is only flagged, not removed. It stays in lst_OrdenTrabajo for
                    ' persistence and is still read below to copy its extraordinary items.
                    Cls.Orden_trabajo.EstadoFila = "D"

                    ' The agreed cost and price are taken from the new price entry, not carried
                    ' over from the replaced job.
                    .costo_pactado = .Trabajo_precio.costo
                    .precio_pactado = .Trabajo_precio.precio

                    'se carga la fornitura
                    For Each tfor In .Trabajo_precio.lst_trabajo_fornitura
                        ' Each pass clears and then writes Cls.orden_fornitura, so the loop
                        ' depends on that property yielding a usable object after being set to
                        ' Nothing.
                        Cls.orden_fornitura = Nothing
                        Cls.orden_fornitura.fornitura_id = tfor.fornitura_id

                        Cls.orden_fornitura.EstadoFila = "N"
                        Cls.Orden.lst_OrdenFornitura.Add(Cls.orden_fornitura)
                    Next
                    ' Rebinding and then ResetBindings(False) refreshes the rows without
                    ' rebuilding columns. It also raises DataBindingComplete, which recomputes the
                    ' total label.
                    bgsFornituras.DataSource = .Orden.v_lstFornituras

                    bgsFornituras.ResetBindings(False)
                    .EstadoFila = "N"
                    Cls.Orden.lst_OrdenTrabajo.Add(orden_trabajo)

                    ' Extraordinary items are cloned and reparented rather than moved, so the old
                    ' job's list keeps its own objects.
                    For Each o_e As orden_extraordinaria In Cls.Orden_trabajo.lstOrdenExtraordinaria
                        Dim x As orden_extraordinaria = o_e.Clone()
                        x.Orden_trabajo = orden_trabajo
                        orden_trabajo.lstOrdenExtraordinaria.Add(x)
                    Next

                    ' ToList makes a snapshot, so the grid has to be rebound after every change to
                    ' lst_OrdenTrabajo, as done here.
                    bgsTrabajos.DataSource = Cls.Orden.lst_OrdenTrabajo.Where(Function(t As modEntities.orden_trabajo) t.EstadoFila <> "D").ToList
                    bgsTrabajos.ResetBindings(False)


                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the order. Nothing is written unless validation passes, at least one product line
    ''' exists, a motive id is found and the communication dialog returns OK.
    ''' </summary>
    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click

        ' Stays False unless Commit is reached; it gates the success message, closing the form and
        ' printing.
        Dim res As Boolean

        ' ValidateChildren runs the child controls' Validating handlers. A False result ends the
        ' save with no message from this method.
        If ValidateChildren() Then
            If dgvProdOrden.Rows.Count > 0 Then

                With Cls.Orden

                    .fecha_compromiso = dtpCliente.Value
                    .fecha_trabajo = dtpTrabajo.Value

                    ' Only new orders get a creation timestamp, so editing keeps the original one.
                    If .EstadoFila = "N" Then
                        .fecha_hora = ClsMain.FechaHora
                    End If

                    .observaciones = txtObservaciones.Text.Trim
                    .observacion_proveedor = txtObservacionProveedor.Text.Trim

                    ' Builds the number as prefix, dash, number; for example lblSuc "0003" and
                    ' txtNroOrden "00000125" give "0003-00000125".
                    .nro_orden = lblSuc.Text + "-" + txtNroOrden.Text

                    .setAdicional(modEntities.orden.vNombreAdicVenceCli, nudDiasVenceCli.Value)
                    .setAdicional(modEntities.orden.vNombreAdicVenceTaller, nudDiasVenceTaller.Value)

                    ' Every "CARACTERISTICA ORDEN" line is flagged "D" first. The next loop then
                    ' re-flags only the checked ones, so anything unchecked stays flagged for
                    ' deletion.
                    For Each ocar In .lst_OrdenCaracteristica.FindAll(Function(x As modEntities.orden_caracteristica) x.Caracteristica.tipo = "CARACTERISTICA ORDEN")
                        ocar.EstadoFila = "D"
                    Next

                    For Each c In ClsEnumerados.Instancia.lstCaracteristicaActivas.FindAll(Function(y) y.tipo = "CARACTERISTICA ORDEN" AndAlso clbCaracteristicas.CheckedItems.Contains(y.descripcion))
                        Dim orden_caracteristica As modEntities.orden_caracteristica = .lst_OrdenCaracteristica.Find(Function(x As modEntities.orden_caracteristica) x.caracteristica_id = DirectCast(c, modEntities.caracteristica).id)
                        If orden_caracteristica IsNot Nothing Then
                            ' A line with id > 0 already exists in storage and is reset to Chr(0),
                            ' clearing the "D" set above. A line with id 0 is still unsaved and
                            ' stays "N".
                            If orden_caracteristica.id > 0 Then
                                orden_caracteristica.EstadoFila = Chr(0)
                            Else
                                orden_caracteristica.EstadoFila = "N"
                            End If
                        Else 'sino existe lo creamos y declaramos nuevo
                            ' A checked characteristic with no line yet gets a new one stamped
                            ' with the session user and the current time.
                            orden_caracteristica = New modEntities.orden_caracteristica
                            orden_caracteristica.EstadoFila = "N"
                            orden_caracteristica.Caracteristica = ClsEnumerados.Instancia.lstCaracteristicaActivas.Find(Function(x As modEntities.caracteristica) x.id = DirectCast(c, modEntities.caracteristica).id)
                            orden_caracteristica.caracteristica_id = orden_caracteristica.Caracteristica.id
                            orden_caracteristica.usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                            orden_caracteristica.inicio = ClsMain.FechaHora
                            .lst_OrdenCaracteristica.Add(orden_caracteristica)
                        End If
                    Next

                    ' An id of 0 means the order has never been saved, so it gets the new-order
                    ' category and the "INGRESADA" motive.
                    If .id = 0 Then
                        Cls.OrdenLinea.Comunicacion_Linea.observaciones = Cls.crearDescripcionDialogoNuevo
                        Cls.OrdenLinea.Comunicacion_Linea.Comunicacion.comunicacion_cat_id = ClsCom.getCategoriaId("ORDEN DE TRABAJO", "CLIENTE")
                        Cls.OrdenLinea.Comunicacion_Linea.motivo_id = ClsCom.getMotivoId("INGRESADA", "ORDEN DE TRABAJO")

                    Else
                        ' For edits, the change is attached to the communication of the first
                        ' existing order line. First throws if lst_OrdenLinea is empty.
                        Cls.DefinirSituacionesModificacion()
                        Cls.OrdenLinea.Comunicacion_Linea.Comunicacion = .lst_OrdenLinea.First.Comunicacion_Linea.Comunicacion
                        Cls.OrdenLinea.Comunicacion_Linea.comunicacion_id = Cls.OrdenLinea.Comunicacion_Linea.Comunicacion.id
                        Cls.OrdenLinea.Comunicacion_Linea.observaciones = "Modificación de la Orden de Trabajo Nro. " + .nro_orden + ":" + vbCrLf
                        Cls.OrdenLinea.Comunicacion_Linea.observaciones += Cls.crearDescripcionDialogo
                        Dim lstCaracteristicasModificadas As New List(Of caracteristica)
                        ' Gathers every characteristic belonging to any group that
                        ' DefinirSituacionesModificacion reported as modified.
                        For Each grupo As String In Cls.Orden.vLstGruposModificados
                            lstCaracteristicasModificadas.AddRange(ClsEnumerados.Instancia.lstCaracteristica.FindAll(Function(x As caracteristica) x.grupo = grupo))
                        Next
                        Dim lstMotivosCar As New List(Of motivo)
                        If lstCaracteristicasModificadas.Count > 0 Then
                            ' Only the group of the lowest-orden characteristic counts. For
                            ' example, with groups A (orden 3) and B (orden 1) modified, only B's
                            ' motives are considered, and the lowest-orden one among them is used.
                            Dim grupo As String = lstCaracteristicasModificadas.OrderBy(Function(x As caracteristica) x.orden).First.grupo
                            For Each mot In ClsEnumerados.Instancia.Motivos.FindAll(Function(x As motivo) x.proceso_modificacion = grupo).ToList
                                lstMotivosCar.Add(mot)
                            Next
                        End If

                        If lstMotivosCar.Count > 0 Then
                            Cls.OrdenLinea.Comunicacion_Linea.motivo_id = ClsCom.getMotivoId(lstMotivosCar.OrderBy(Function(x As motivo) x.orden).First.descripcion, "ORDEN DE TRABAJO")
                        Else
                            ' Falls back to the generic "MODIFICACION" motive when no
                            ' group-specific motive exists.
                            Cls.OrdenLinea.Comunicacion_Linea.motivo_id = ClsCom.getMotivoId("MODIFICACION", "ORDEN DE TRABAJO")
                        End If

                        lstCaracteristicasModificadas.Clear()
                        lstMotivosCar.Clear()

                    End If

                    ' When motivo_id is 0, the whole save block is skipped and no message is
                    ' shown.
                    If Cls.OrdenLinea.Comunicacion_Linea.motivo_id <> 0 Then

                        Cls.OrdenLinea.Comunicacion_Linea.Comunicacion.Entidad = .Cliente.Entidad
                        Cls.OrdenLinea.Comunicacion_Linea.Comunicacion.entidad_id = .Cliente.entidad_id

                        ' The dialog edits the communication line; on OK its result is read back
                        ' from frm.Tag.
                        Dim frm As New modComunicacion.FrmComunicacion(Cls.OrdenLinea.Comunicacion_Linea, "CLIENTE", False, False)

                        If frm.ShowDialog = DialogResult.OK Then

                            ' Uses And, so NroRepetido is evaluated even for existing orders. Only
                            ' new orders get a regenerated number, and the old number is swapped
                            ' for the new one inside the observation text.
                            If Cls.Orden.NroRepetido And Cls.Orden.EstadoFila = "N" Then
                                Dim nro As String = Cls.Orden.nro_orden
                                MessageBox.Show("El numero de orden " + nro + " ya existe, se va a actualizar", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                'actualizar numero
                                txtNroOrden.Text = modFunciones.FuncUtiles.CerosAIzq(.ReturnLastNro(0), 8, "0", True)
                                Cls.Orden.nro_orden = lblSuc.Text + "-" + txtNroOrden.Text
                                Cls.OrdenLinea.Comunicacion_Linea.observaciones = Cls.OrdenLinea.Comunicacion_Linea.observaciones.Replace(nro, Cls.Orden.nro_orden)
                            End If

                            Cls.OrdenLinea.Comunicacion_Linea = frm.Tag
                            ' The communication is persisted first because its id must be copied
                            ' into OrdenLinea before PersistirOrden runs. Both calls share the
                            ' transaction.
                            Cls.IniciarTrn()
                            Try

                                ClsCom.Comunicacion_linea = Cls.OrdenLinea.Comunicacion_Linea
                                ClsCom.PersistirComunicacion(0)
                                Cls.OrdenLinea.comunicacion_linea_id = ClsCom.Comunicacion_linea.id
                                Cls.PersistirOrden(chkTareaLlamarCliente.Checked, fechaInicial)

                                ' For new orders, the elapsed entry time is written to the order
                                ' log and stored as the "tiempo_orden" additional value.
                                If esOrdenNueva Then
                                    Dim dbg As String = String.Format("Tiempo utilizado para cargar la orden de trabajo {0}: {1}", Cls.Orden.nro_orden, ConvertirSegundosACadena())
                                    Cls.PersisitirLogOrden(dbg)
                                    .setAdicional("tiempo_orden", ConvertirSegundosACadena)
                                End If

                                ' Photos get their order_id after PersistirOrden, so they take the
                                ' order's id as it stands after persisting.
                                Dim ioImagenes As New modImagenes.ClsImagenFoto
                                For Each f As foto In .lst_Foto
                                    f.orden_id = Cls.Orden.id
                                Next
                                ' A failed photo save only shows a message; the transaction is
                                ' still committed.
                                If Not ioImagenes.PersistirFotos(Cls.Orden.lst_Foto) Then
                                    MsgBox("Ocurrio un error no se logró guardar las fotos.")
                                End If

                                Cls.gettrn.Commit()
                                res = True
                            Catch ex As Exception
                                ' Any exception rolls back the communication and the order
                                ' together. res stays False, so the form stays open for another
                                ' attempt.
                                Cls.gettrn.Rollback()
                                MessageBox.Show(ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            End Try

                            If res Then
                                MessageBox.Show("¡Alta exitosa!" + vbCrLf + "La orden se ha guardado correctamente", "¡Alta Exitosa!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                ' Refresh reloads the order. EstadoFila and the modified groups
                                ' are saved and restored around it because the receipt check below
                                ' depends on "N".
                                Dim estadoOrden = .EstadoFila
                                Dim vGruposModificados As List(Of String) = Cls.Orden.vLstGruposModificados
                                .Refresh()
                                .EstadoFila = estadoOrden
                                Cls.Orden.vLstGruposModificados = vGruposModificados
                                ' The caller gets the saved order through Tag. The receipt report
                                ' for new orders is shown after Close, with this form's MdiParent.
                                Tag = Cls.Orden
                                DialogResult = DialogResult.OK
                                Close()
                                If .EstadoFila = "N" Then
                                    Dim consultaReportes As New modReportes.FrmConsultaReports
                                    Dim rptDoc As modReportes.rptComprobCompostura = New modReportes.rptComprobCompostura
                                    rptDoc.CargarDatos(Cls.Orden, True, True, Nothing)
                                    consultaReportes.MdiParent = Me.MdiParent
                                    consultaReportes.ReportViewer1.Report = rptDoc
                                    consultaReportes.ReportViewer1.RefreshReport()
                                    consultaReportes.ShowDialog()
                                End If
                            End If
                        Else
                            ' Clearing the modified groups lets the next save attempt recompute
                            ' them from scratch.
                            MessageBox.Show("Debe guardar la comunicación.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Cls.Orden.vLstGruposModificados.Clear()
                            Exit Sub
                        End If
                    End If

                End With
            Else
                MessageBox.Show("Debe agregar al menos una linea a la orden de trabajo.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Closes with Cancel, so the caller gets no order back in Tag.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' After each rebind, the handler recomputes the shared total label and sets each material's
    ''' promotion icon and tooltip from the promotion type. Any type other than GARANTIA, ANULACION
    ''' or NORMAL gets the empty image and no tooltip.
    ''' </summary>
    Private Sub dgvMateriales_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvMateriales.DataBindingComplete

        lblPreTot.Text = "Total: " + String.Format("{0:c}", Cls.Orden.v_precioTotal)

        For Each row As DataGridViewRow In dgvMateriales.Rows

            Dim om As modEntities.orden_material = row.DataBoundItem

            If om.PromocionLinea.Promocion.tipo = "GARANTIA" Then
                row.Cells(colMatPromo.Index).Value = My.Resources.Resources.garantia_cli
                row.Cells(colMatPromo.Index).ToolTipText = om.vPromocionImp
            ElseIf om.PromocionLinea.Promocion.tipo = "ANULACION" Then
                row.Cells(colMatPromo.Index).Value = My.Resources.Resources.anulacion_cli
                row.Cells(colMatPromo.Index).ToolTipText = om.vPromocionImp
            ElseIf om.PromocionLinea.Promocion.tipo = "NORMAL" Then
                row.Cells(colMatPromo.Index).Value = My.Resources.Resources.descuento_cli
                row.Cells(colMatPromo.Index).ToolTipText = om.vPromocionImp
            Else
                row.Cells(colMatPromo.Index).Value = My.Resources.Resources.vacio
                row.Cells(colMatPromo.Index).ToolTipText = ""
            End If


        Next
    End Sub

    ''' <summary>
    ''' Does the same for fornitura rows. [of] is bracketed because Of is a keyword, and
    ''' DataBoundItem is used late-bound.
    ''' </summary>
    Private Sub dgvFornituras_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvFornituras.DataBindingComplete

        lblPreTot.Text = "Total: " + String.Format("{0:c}", Cls.Orden.v_precioTotal)

        For Each row As DataGridViewRow In dgvFornituras.Rows
            Dim [of] = row.DataBoundItem
            If [of].PromocionLinea.Promocion.tipo = "GARANTIA" Then
                row.Cells(colForPromo.Index).Value = My.Resources.Resources.garantia_cli
                row.Cells(colForPromo.Index).ToolTipText = [of].vPromocionImp
            ElseIf [of].PromocionLinea.Promocion.tipo = "ANULACION" Then
                row.Cells(colForPromo.Index).Value = My.Resources.Resources.anulacion_cli
                row.Cells(colForPromo.Index).ToolTipText = [of].vPromocionImp
            ElseIf [of].PromocionLinea.Promocion.tipo = "NORMAL" Then
                row.Cells(colForPromo.Index).Value = My.Resources.Resources.descuento_cli
                row.Cells(colForPromo.Index).ToolTipText = [of].vPromocionImp
            Else
                row.Cells(colForPromo.Index).Value = My.Resources.Resources.vacio
                row.Cells(colForPromo.Index).ToolTipText = ""
            End If


        Next
    End Sub

    ''' <summary>
    ''' Job rows carry two promotions, so a provider icon (the _prov images) and a client icon (the
    ''' _cli images) are set independently.
    ''' </summary>
    Private Sub dgvTrabajosOrden_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvTrabajosOrden.DataBindingComplete

        lblPreTot.Text = "Total: " + String.Format("{0:c}", Cls.Orden.v_precioTotal)


        For Each row As DataGridViewRow In dgvTrabajosOrden.Rows
            Dim ot As modEntities.orden_trabajo = row.DataBoundItem

            If ot.PromocionLineaProveedor.Promocion.tipo = "GARANTIA" Then
                row.Cells(colTrabPromoProv.Index).Value = My.Resources.Resources.garantia_prov
                row.Cells(colTrabPromoProv.Index).ToolTipText = ot.vPromocionProvImp
            ElseIf ot.PromocionLineaProveedor.Promocion.tipo = "ANULACION" Then
                row.Cells(colTrabPromoProv.Index).Value = My.Resources.Resources.anulacion_prov
                row.Cells(colTrabPromoProv.Index).ToolTipText = ot.vPromocionProvImp
            ElseIf ot.PromocionLineaProveedor.Promocion.tipo = "NORMAL" Then
                row.Cells(colTrabPromoProv.Index).Value = My.Resources.Resources.descuento_prov
                row.Cells(colTrabPromoProv.Index).ToolTipText = ot.vPromocionProvImp
            Else
                row.Cells(colTrabPromoProv.Index).Value = My.Resources.Resources.vacio
                row.Cells(colTrabPromoProv.Index).ToolTipText = ""
            End If

            If ot.PromocionLineaCliente.Promocion.tipo = "GARANTIA" Then
                row.Cells(colTrabPromoCli.Index).Value = My.Resources.Resources.garantia_cli
                row.Cells(colTrabPromoCli.Index).ToolTipText = ot.vPromocionCliImp
            ElseIf ot.PromocionLineaCliente.Promocion.tipo = "ANULACION" Then
                row.Cells(colTrabPromoCli.Index).Value = My.Resources.Resources.anulacion_cli
                row.Cells(colTrabPromoCli.Index).ToolTipText = ot.vPromocionCliImp
            ElseIf ot.PromocionLineaCliente.Promocion.tipo = "NORMAL" Then
                row.Cells(colTrabPromoCli.Index).Value = My.Resources.Resources.descuento_cli
                row.Cells(colTrabPromoCli.Index).ToolTipText = ot.vPromocionCliImp
            Else
                row.Cells(colTrabPromoCli.Index).Value = My.Resources.Resources.vacio
                row.Cells(colTrabPromoCli.Index).ToolTipText = ""
            End If

        Next
    End Sub

    ''' <summary>
    ''' Escape asks for confirmation with No as the default button and closes without setting
    ''' DialogResult. The form only receives keys typed in child controls when KeyPreview is on.
    ''' </summary>
    Private Sub FrmOrden_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            If MessageBox.Show("¿Está seguro de que desea salir sin guardar los cambios?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Close()
            End If
        End If
    End Sub

    Private Sub txtNroOrden_Leave(sender As Object, e As EventArgs) Handles txtNroOrden.Leave
        ' Runs the typed number through CerosAIzq with width 8 and "0", the same call applied to
        ' regenerated numbers in btnGuardar_Click, so both end up in one format.
        txtNroOrden.Text = modFunciones.FuncUtiles.CerosAIzq(txtNroOrden.Text, 8, "0", True)
    End Sub

    Private Sub txtNroOrden_Validating(sender As Object, e As CancelEventArgs) Handles txtNroOrden.Validating
    End Sub

    Private Sub cbxDepositoOrden_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxDepositoOrden.SelectedIndexChanged
        ' Keeps Cls.Deposito in step with the combo box so the selected deposit is available when
        ' the order is persisted.
        Cls.Deposito = cbxDepositoOrden.SelectedItem
    End Sub

    Private Sub dtpCliente_ValueChanged(sender As Object, e As EventArgs) Handles dtpCliente.ValueChanged
        Try
            ' The work date is the client date minus diferenciaClienteTaller days; for example,
            ' day 20 with a difference of 3 gives day 17. If the result falls below MinDate, the
            ' setter throws and the date is clamped to MinDate instead.
            dtpTrabajo.Value = dtpCliente.Value.AddDays(-diferenciaClienteTaller)
        Catch ex As Exception
            dtpTrabajo.Value = dtpTrabajo.MinDate
        End Try
    End Sub

    Private Sub chkPresupuesto_CheckedChanged(sender As Object, e As EventArgs) Handles chkPresupuesto.CheckedChanged
        ' Writes the budget flag straight onto the order, so it is saved along with the other
        ' fields in btnGuardar_Click.
        Cls.Orden.presupuesto = chkPresupuesto.Checked
    End Sub


End Class
