' Runs the order form's actions on service orders and their lines: finishing, supervising and the
' quick-service path, printing and mailing, stock fixes, removing a responsible, warnings and
' quotes. Most write actions follow one pattern: Cls.IniciarTrn opens a transaction, a Cls
' operation runs, and gettrn is committed, or rolled back if an exception occurs. Only after a
' commit does the form rerun btnBuscar_Click and raise RefreshNeeded. The current order is kept in
' Cls.Orden, and the current line's work and product are kept in Orden_trabajo and
' Orden_producto_stk; the selection handler sets them and the menu and button handlers read them.
' The quick-service button checks the order, then calls the supervise handler with itself as
' sender, which changes both the checks and the operation applied.
Imports modEntidad
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modPermisos
Imports modVentas

Partial Public Class FrmAdmOrdenesProducto
    Inherits Form


    ''' <summary>
    ''' sePuedenFinalizar decides whether finishing may go ahead and supplies the orders through
    ''' lstOrden; if it returns True with an empty list, nothing happens.
    ''' </summary>
    Private Sub btnFinalizarServicio_Click(sender As Object, e As EventArgs) Handles btnFinalizarServicio.Click
        Dim lstOrden As New List(Of orden)
        If sePuedenFinalizar(lstOrden, False) Then
            If lstOrden.Any Then
                Dim msg As String = "Nros: " & String.Join(",", lstOrden.Select(Function(x) x.nro_orden))
                Dim msg_titulo As String
                If lstOrden.Count > 1 Then
                    msg_titulo = "¿Está seguro de que desea colocar las órdenes en estado FINALIZADA?"
                Else
                    msg_titulo = "¿Está seguro de que desea colocar la orden en estado FINALIZADA?"
                    ' With a single order, the vehicle text comes from Cls.Orden rather than from
                    ' lstOrden, so this relies on Cls.Orden being that order.
                    msg &= vbCrLf & Cls.Orden.Vehiculo.vChapaMarcaModelo
                End If
                Dim frmC As Form = New FrmConfirmar(msg_titulo, msg, MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button1, False, False)
                ClsEstilo.AplicarEstilo(frmC, ClsVariablesSesion.Instancia)
                If frmC.ShowDialog = DialogResult.Yes Then
                    Dim ok As Boolean = False
                    ' The transaction is opened before FinalizarOrden so the whole change commits
                    ' or rolls back together; on failure ok stays False and no refresh happens.
                    Cls.IniciarTrn()
                    Try
                        Cls.FinalizarOrden(lstOrden)
                        Cls.gettrn.Commit()
                        ok = True
                    Catch ex As Exception
                        Cls.gettrn.Rollback()
                        MessageBox.Show(My.Resources.ERROR_GUARDAR & vbNewLine & ex.Message, My.Resources.ATENCION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                    If ok Then
                        MessageBox.Show(My.Resources.EXITO_GUARDAR, "Éxito")
                        ' Passing Nothing reruns the search so the grid reloads; RefreshNeeded
                        ' lets other listeners reload as well.
                        btnBuscar_Click(Nothing, Nothing)
                        RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ordenes)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Supervises every selected order; when sender is btnOrdServicioAgil, the authorization prompt
    ''' and the FINALIZADA check are skipped and ServicioAgil is applied instead of SupervisarOrden.
    ''' </summary>
    Private Sub btnSupervisarServicio_Click(sender As Object, e As EventArgs) Handles btnSupervisarServicio.Click
        If dgvOTrabajo.SelectedRows.Count > 0 Then
            Dim frmA As New FrmAutorizar(ClsVariablesSesion.Instancia, "SUPERVISAR ORDEN", "")
            Dim supervisa_orden As Boolean = usuario_autorizado.EstaAutorizado("SUPERVISAR ORDEN", 0)
            ' OrElse short-circuits, so the authorization dialog is shown only when the session
            ' user lacks the permission and the call is not a quick service.
            If supervisa_orden OrElse (sender Is btnOrdServicioAgil) OrElse frmA.ShowDialog = DialogResult.OK Then
                Dim lstOrden As New List(Of orden)
                ' Validation is all-or-nothing: the first row from another branch, in a wrong
                ' state, or voided exits before anything is saved. Cls.Orden is overwritten per
                ' row and ends as the last selected order.
                For Each dr As DataGridViewRow In dgvOTrabajo.SelectedRows
                    Cls.Orden = dr.DataBoundItem
                    If Cls.Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
                        MessageBox.Show("No se puede supervisar una orden de otra sucursal.")
                        Exit Sub
                    End If
                    If Cls.Orden.v_Estado <> "FINALIZADA" And sender IsNot btnOrdServicioAgil Then
                        MessageBox.Show("No se puede supervisar una orden en estado " & Cls.Orden.v_Estado & ".")
                        Exit Sub
                    End If
                    If Cls.Orden.anulado Then
                        MessageBox.Show("No se puede modificar una orden anulada.")
                        Exit Sub
                    End If
                    lstOrden.Add(Cls.Orden)
                Next

                ' The supervisor defaults to the session user; when someone else authorized
                ' through FrmAutorizar, that user is read from the log left in frmA.Tag.
                Dim usuarioSupervisiosn As usuario = ClsVariablesSesion.Instancia.Usuario
                If Not supervisa_orden And sender IsNot btnOrdServicioAgil Then
                    usuarioSupervisiosn = CType(frmA.Tag, log).Usuario
                End If

                Dim msg As String = "Nro: " & String.Join(",", lstOrden.Select(Function(x) x.nro_orden))
                Dim msg_titulo As String
                If lstOrden.Count > 1 Then
                    msg_titulo = "¿Está seguro de que desea colocar las órdenes en estado SUPERVISADA?"
                Else
                    msg_titulo = "¿Está seguro de que desea colocar la orden en estado SUPERVISADA?"
                    msg &= vbCrLf & Cls.Orden.Vehiculo.vChapaMarcaModelo
                End If
                Dim frmC As Form = New FrmConfirmar(msg_titulo, msg, MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button1, False, False)
                ClsEstilo.AplicarEstilo(frmC, ClsVariablesSesion.Instancia)
                If frmC.ShowDialog = DialogResult.Yes Then
                    Dim ok As Boolean = False
                    Dim msgCorreoCliente As String = ""
                    Cls.IniciarTrn()
                    Try
                        ' Quick service calls ServicioAgil once per order with the same user, all
                        ' inside one transaction, so one failure rolls back every order.
                        If (sender Is btnOrdServicioAgil) Then
                            For Each ordenAgil As orden In lstOrden
                                Cls.ServicioAgil(ordenAgil, usuarioSupervisiosn)
                            Next
                        Else
                            Cls.SupervisarOrden(lstOrden, usuarioSupervisiosn, False)
                        End If
                        Cls.gettrn.Commit()
                        ok = True
                    Catch ex As Exception
                        Cls.gettrn.Rollback()
                        MessageBox.Show(My.Resources.ERROR_GUARDAR & vbNewLine & ex.Message, My.Resources.ATENCION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                    If ok Then
                        ' SMS and mail are sent only after the commit, so they never run for a
                        ' rolled-back supervision.
                        ClsOT.EnviarSMSOTSupervisada()

                        ' With msgCorreoCliente empty, IIf yields an empty string and nothing is
                        ' added to the success message.
                        Dim title As Object = IIf(msgCorreoCliente.Length <> 0, vbNewLine & msgCorreoCliente, "")
                        Dim enviocorreo As Boolean = False
                        ' Mail is attempted only when an active salutation template has category
                        ' type "ORDEN DE TRABAJO SUPERVISADA".
                        Dim plantillaActiva As Boolean = ClsEnumerados.Instancia.lstSalutacionPlantillaActiva.Exists(Function(x) x.Salutacion_categoria.vTipoAdic = "ORDEN DE TRABAJO SUPERVISADA")
                        If plantillaActiva Then
                            enviocorreo = ClsOT.EnviarMailOTSupervisada()
                        End If
                        ' With a template active and a failed send, the failure sentence is
                        ' appended; with no template, an empty string is appended.
                        Dim msgCorreoSupervisor = IIf(plantillaActiva, IIf(enviocorreo, "Se envió el comprobante por mail.", "No se pudo enviar por mail el comprobante."), "")
                        MessageBox.Show(My.Resources.EXITO_GUARDAR & title & msgCorreoSupervisor, "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        btnBuscar_Click(Nothing, Nothing)
                        RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ordenes)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the product property panel for Cls.Orden each time it is opened; the close button
    ''' is kept, so it can be added back after the new table.
    ''' </summary>
    Private Sub btnVerPropiedades_Click(sender As Object, e As EventArgs) Handles btnVerPropiedades.Click

        ' ToList copies the children first, because disposing a control removes it from the
        ' collection being enumerated.
        For Each ctl As Control In pnlDatosProducto.Controls.Cast(Of Control)().ToList()
            If ctl IsNot btnCerrarPropiedadesProducto Then ctl.Dispose()
        Next
        pnlDatosProducto.Controls.Clear()

        Dim ancho As Integer = pnlDatosProducto.Width - 25
        Dim tlp As TableLayoutPanel = ClsOrdenProducto.getTableDatosProductoCliente(Cls.Orden, ancho, 3, True)

        pnlDatosProducto.Controls.Add(tlp)

        AddHandler tlp.MouseEnter, AddressOf tlp_MouseEnter
        ' A table taller than the panel turns on vertical scrolling only; the horizontal bar is
        ' hidden because the table is built narrower than the panel.
        If tlp.Bottom > pnlDatosProducto.Height Then
            pnlDatosProducto.VerticalScroll.Visible = True
            pnlDatosProducto.HorizontalScroll.Visible = False
        End If

        ' Clear removed the close button, so it is re-added after the table.
        pnlDatosProducto.Controls.Add(btnCerrarPropiedadesProducto)

        pnlDatosProducto.Visible = True

    End Sub

    ''' <summary>
    ''' Gives focus to the panel while the pointer is over the table, so the panel rather than the
    ''' table holds focus.
    ''' </summary>
    Private Sub tlp_MouseEnter(sender As Object, e As EventArgs)
        pnlDatosProducto.Focus()
    End Sub

    Private Sub btnCerrarPropiedadesProducto_Click(sender As Object, e As EventArgs) Handles btnCerrarPropiedadesProducto.Click
        pnlDatosProducto.Visible = False

    End Sub

    ''' <summary>
    ''' One handler serves three buttons, and the flags come from the sender. Print gives imprimir
    ''' and viewer True. Mail gives imprimir True, viewer False and mail True. Regenerate gives
    ''' imprimir False and viewer True.
    ''' </summary>
    Private Sub btnImprimirOrden_Click(sender As Object, e As EventArgs) Handles btnImprimirOrden.Click,
        btnRegenerarArchivo.Click, btnEnviarMailOT.Click

        Dim regenerar_archivo As Boolean = (sender Is btnRegenerarArchivo)
        Dim enviar_por_mail As Boolean = (sender Is btnEnviarMailOT)
        ' The parentheses make And Not regenerar_archivo apply to the combined print-or-mail test.
        Dim imprimir As Boolean = (sender Is btnImprimirOrden Or enviar_por_mail) And Not regenerar_archivo
        Dim mostrarviewer As Boolean = Not enviar_por_mail

        ClsOT.ImprimirOrdenProducto(imprimir, mostrarviewer, enviar_por_mail, True)
        ' Only mailing reloads the grid, since it is the only path of the three that is followed
        ' by a refresh here.
        If enviar_por_mail Then
            btnBuscar_Click(Nothing, Nothing)
            RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ordenes)
        End If
    End Sub

    Private Sub btnImprimeEtiqueta_Click(sender As Object, e As EventArgs) Handles btnImprimeEtiqueta.Click
        ClsOT.ImprimirEtiqueta()
    End Sub


    Private Sub btnLiberarStockBloqueado_Click(sender As Object, e As EventArgs) Handles btnLiberarStockBloqueado.Click
        ' The confirmation defaults to No (Button2), so pressing Enter does not release stock.
        If MessageBox.Show($"¿Está seguro de que desea liberar el stock bloqueado de la Orden de Trabajo Nro {Cls.Orden.nro_orden}?",
                           "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ClsServicios.ArreglarProductosBloqueadosOT(Cls.Orden)
        End If
    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only if attached with AddHandler.
    ''' </summary>
    Private Sub btnCorregirStockAsignado_Click(sender As Object, e As EventArgs)
        Dim frmA As New FrmAutorizar(ClsVariablesSesion.Instancia, ClsServicios.AUTORIZACION_CORREGIR_STOCK, "")
        If usuario_autorizado.EstaAutorizado(ClsServicios.AUTORIZACION_CORREGIR_STOCK, ClsServicios.AUTORIZACION_CORREGIR_STOCK_DESC, 0) OrElse frmA.ShowDialog() = DialogResult.OK Then
            Try
                ' Diagnosis runs first; nothing is changed when the list is empty or the user
                ' declines. No transaction is opened here; any exception from diagnosis or
                ' correction is only shown.
                Dim lst As List(Of ClsServicios.CorreccionStockOT) = Cls.DiagnosticarStockAsignado()
                If lst.Count = 0 Then
                    MessageBox.Show("El stock asignado de la orden no requiere correcciones.", "Corregir Stock Asignado")
                ElseIf MessageBox.Show(String.Join(vbCrLf, lst.Select(Function(x) x.Descripcion)) & vbCrLf & vbCrLf & "¿Desea aplicar las correcciones?", "Corregir Stock Asignado",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Cls.CorregirStockAsignado(lst)
                    MessageBox.Show(My.Resources.EXITO_GUARDAR, "Éxito")
                    RefrescarOrdenes()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.ATENCION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Keeps Cls.Orden_trabajo and Cls.Orden_producto_stk in step with the current line, clearing
    ''' both when no row is current, and then updates the line options.
    ''' </summary>
    Private Sub dgvOTrabLinea_SelectionChanged(sender As Object, e As EventArgs) Handles dgvOTrabLinea.SelectionChanged
        If dgvOTrabLinea.CurrentRow IsNot Nothing Then
            Cls.Orden_trabajo = dgvOTrabLinea.CurrentRow.Cells(colOrdenTrabajo.Index).Value
            Cls.Orden_producto_stk = dgvOTrabLinea.CurrentRow.Cells(colOrdenProducto.Index).Value
        Else
            Cls.Orden_trabajo = Nothing
            Cls.Orden_producto_stk = Nothing
        End If

        HabilitarOpcionesLinea()
    End Sub

    Private Sub btnQuitarMecanico_Click(sender As Object, e As EventArgs) Handles btnQuitarMecanico.Click
        ' AndAlso guards the read of Orden_trabajo.id; removal is allowed only in EN CURSO or
        ' SUPERVISADA and only when a responsible is set.
        If dgvOTrabLinea.CurrentRow IsNot Nothing AndAlso Cls.Orden_trabajo.id > 0 Then
            If Not {"EN CURSO", "SUPERVISADA"}.Contains(Cls.Orden.v_Estado) Then
                MessageBox.Show("No se puede quitar el responsable para una orden en estado " & Cls.Orden.v_Estado & ".")
                Exit Sub
            ElseIf Cls.Orden_trabajo.usuario_id = 0 Then
                MessageBox.Show("La línea no tiene un responsable informado.")
                Exit Sub
            Else
                Dim frmA As New FrmAutorizar(ClsVariablesSesion.Instancia, "QUITAR RESPONSABLE TRABAJO", "")
                If usuario_autorizado.EstaAutorizado("QUITAR RESPONSABLE TRABAJO", "Permite quitar el responsable de un trabajo.", 0) OrElse frmA.ShowDialog() = DialogResult.OK Then
                    If MessageBox.Show("¿Está seguro de que desea quitar el responsable?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        Dim bGuardado As Boolean = False
                        Cls.IniciarTrn()
                        Try
                            ' Every work of the order with the same trabajo_precio_id loses its
                            ' responsible, not just the selected line. For example, three lines
                            ' sharing that price id are all cleared and saved in one transaction.
                            Dim lstOT As List(Of orden_trabajo) = Cls.Orden.lst_OrdenTrabajo.FindAll(Function(x) x.trabajo_precio_id = Cls.Orden_trabajo.trabajo_precio_id)
                            For Each ot In lstOT
                                ot.usuario_id = 0
                                ot.Usuario = Nothing
                            Next
                            Cls.PersistirTrabajosOrden(lstOT)

                            Cls.gettrn.Commit()
                            bGuardado = True
                        Catch ex As Exception
                            Cls.gettrn.Rollback()
                            MessageBox.Show(My.Resources.ERROR_GUARDAR & vbNewLine & ex.Message, My.Resources.ATENCION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End Try
                        If bGuardado Then
                            MessageBox.Show(My.Resources.EXITO_GUARDAR, "Éxito")
                            btnBuscar_Click(Nothing, Nothing)
                            RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ordenes)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub cmsOrdenLinea_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsOrdenLinea.Opening
        ' Or evaluates both sides, so Cls.Orden must be set even when no row is current; the menu
        ' is cancelled for orders of another branch.
        If dgvOTrabLinea.CurrentRow Is Nothing Or Cls.Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
            e.Cancel = True
        Else
            btnQuitarMecanico.Enabled = Not Cls.Orden.anulado And Cls.Orden_trabajo.usuario_id > 0 And {"EN CURSO", "SUPERVISADA"}.Contains(Cls.Orden.v_Estado)

            Dim ordenProductoStk As orden_producto_stk = Cls.Orden_producto_stk
            ' AndAlso binds tighter than Or, so the middle test reads (not voided and has
            ' producto_id) or has producto_stk_id. For example, a voided line with producto_stk_id
            ' 5 still enables the button.
            btnAsignarStock.Enabled = Not Cls.Orden.anulado AndAlso {"EN CURSO", "INGRESADA"}.Contains(Cls.Orden.v_Estado) AndAlso
                (Not ordenProductoStk.vAnulado AndAlso ordenProductoStk.producto_id > 0 Or ordenProductoStk.producto_stk_id > 0) AndAlso
                ClsVariablesSesion.Instancia.Usuario.vTienePermiso(btnAsignarStock.Tag)
            ' If neither branch matches, for example producto_id 0 with no stock product or
            ' deposit, the caption keeps its previous text.
            If ordenProductoStk.producto_id > 0 AndAlso ordenProductoStk.producto_stk_id = 0 AndAlso ordenProductoStk.deposito_id = 0 Then
                btnAsignarStock.Text = "Asignar Producto de Stock"
            ElseIf ordenProductoStk.producto_stk_id > 0 Or ordenProductoStk.deposito_id > 0 Then
                btnAsignarStock.Text = "Quitar Producto de Stock"
            End If


        End If
    End Sub

    ''' <summary>
    ''' Builds each row's icon strip and tooltips from its bound item. Tooltips are reset first
    ''' because binding can complete more than once. The icons are joined by UnirImagenes, or the
    ''' empty image is shown when there are none.
    ''' </summary>
    Private Sub dgvOTrabLinea_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvOTrabLinea.DataBindingComplete
        For Each dgvr As DataGridViewRow In dgvOTrabLinea.Rows
            Dim imgList As New List(Of Image)
            dgvr.Cells(colLinImagenes.Index).ToolTipText = ""
            dgvr.Cells(colLinDescuento.Index).ToolTipText = ""
            ' DataBoundItem is used late-bound; its OrdenProducto and ordenTrabajo members are
            ' cast to read their fields.
            With CType(dgvr.DataBoundItem.OrdenProducto, orden_producto_stk)
                If .id > 0 AndAlso .producto_stk_id = 0 AndAlso .deposito_id = 0 AndAlso Not .vAnulado Then
                    imgList.Add(My.Resources.orden_falta_asignar_prod_stock)
                    dgvr.Cells(colLinImagenes.Index).ToolTipText &= "Falta indicar el producto del stock" & vbNewLine
                End If
            End With

            With CType(dgvr.DataBoundItem.ordenTrabajo, orden_trabajo)
                If .id > 0 Then
                    ' The characteristic image is added only when it exists, but its description
                    ' is always appended to the tooltip.
                    If .Trabajo_precio.vCaracteristica.id > 0 AndAlso .Trabajo_precio.vCaracteristica.vImagen(True, False) IsNot Nothing Then
                        imgList.Add(.Trabajo_precio.vCaracteristica.vImagen(True, False))
                    End If
                    dgvr.Cells(colLinImagenes.Index).ToolTipText &= .Trabajo_precio.vCaracteristica.descripcion & vbNewLine
                    If .usuario_id = 0 And .trabajo_precio_id > 0 Then
                        imgList.Add(My.Resources.orden_falta_asignar_mecanico)
                        dgvr.Cells(colLinImagenes.Index).ToolTipText &= "Falta asignar responsable" & vbNewLine
                    End If
                    ' logica para descuento manual. Esto siempre debe estar debajo de los anteriores
                    If .promocion_linea_cliente_id > 0 Then
                        ' The discount is rounded to a whole number, and "%" is added only for
                        ' type PORCENTAJE; 12.6 with PORCENTAJE shows as "13%".
                        dgvr.Cells(colLinDescuento.Index).ToolTipText &= .PromocionLineaCliente.descripcion & " " &
                                                              Math.Round(.PromocionLineaCliente.descuento, 0) & (IIf(.PromocionLineaCliente.tipo = "PORCENTAJE", "%", ""))
                    End If
                End If
            End With

            ' "1900-01-01 00:00:00" marks a line that is not voided; any other date adds the cross
            ' icon plus the date and the reason.
            If dgvr.DataBoundItem.anulado <> "1900-01-01 00:00:00" Then
                imgList.Add(My.Resources.cross)
                dgvr.Cells(colLinImagenes.Index).ToolTipText &= dgvr.DataBoundItem.anulado.ToShortDateString & " Anulado: " &
                                                                     dgvr.DataBoundItem.vMotivoAnulacion & vbNewLine
            End If

            If imgList.Count > 0 Then
                dgvr.Cells(colLinImagenes.Index).Value = FuncUtiles.UnirImagenes(imgList, 1)
            Else
                dgvr.Cells(colLinImagenes.Index).Value = My.Resources.vacio
            End If
        Next
    End Sub

    ''' <summary>
    ''' The first characteristic chosen in the dialog becomes the order warning; the refresh happens
    ''' only if SetearCaracteristicaOrden returns True.
    ''' </summary>
    Private Sub btnOrdNuevaAdvertencia_Click(sender As Object, e As EventArgs) Handles btnOrdNuevaAdvertencia.Click
        Dim frm As Form = New FrmCaracteristica(ClsVariablesSesion.Instancia, True, "ADVERTENCIA ORDEN", True)
        ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)
        If frm.ShowDialog = DialogResult.OK AndAlso Cls.SetearCaracteristicaOrden(CType(frm.Tag, List(Of caracteristica)).First, "Advertencia de Orden", True) Then
            RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ordenes)
            RefrescarOrdenes()
        End If
    End Sub

    Private Sub btnOrdAdvertencia_DropDownOpening(sender As Object, e As EventArgs) Handles btnOrdAdvertencia.DropDownOpening
        ' Keeps item 0 and removes the rest by repeatedly removing index 1; cnt is taken before
        ' the loop. With 4 items there are 3 removals, leaving only item 0.
        Dim cnt As Integer = btnOrdAdvertencia.DropDownItems.Count - 1
        For i As Integer = 1 To cnt
            btnOrdAdvertencia.DropDownItems.RemoveAt(1)
        Next

        ' Only open warnings are listed, meaning fin still holds the 1900 date; each item carries
        ' its orden_caracteristica in Tag for the finish handler.
        For Each orden_caracteristica In Cls.Orden.lst_OrdenCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "ADVERTENCIA ORDEN" And x.fin = "1900-01-01 00:00:00")
            Dim nuevaAdv As New ToolStripMenuItem
            With nuevaAdv
                .Name = "btnOrdAdvFinalizar" & orden_caracteristica.Caracteristica.descripcion.Replace(" ", "_")
                .Tag = orden_caracteristica
                .Text = "Finalizar: " & orden_caracteristica.Caracteristica.descripcion
                .ToolTipText = orden_caracteristica.inicio & ": " & orden_caracteristica.observacion_inicio.Trim
            End With
            AddHandler nuevaAdv.Click, AddressOf btnOrdAdvFinalizar_Click
            btnOrdAdvertencia.DropDownItems.Add(nuevaAdv)
        Next

    End Sub

    Private Sub btnOrdAdvFinalizar_Click(sender As Object, e As EventArgs)
        ' The Tag type is checked before it is passed to FinalizarCaracteristicaOrden; the refresh
        ' follows only when that call returns True.
        If sender.tag IsNot Nothing AndAlso TypeOf sender.tag Is orden_caracteristica AndAlso Cls.FinalizarCaracteristicaOrden(sender.tag, "Indique el motivo de la finalización", True) Then
            RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.ordenes)
            RefrescarOrdenes()
        End If
    End Sub

    Private Sub btnOrdServicioAgil_Click(sender As Object, e As EventArgs) Handles btnOrdServicioAgil.Click
        ' Quick service is allowed only from INGRESADA or EN CURSO, which is why the supervise
        ' handler skips its FINALIZADA check for this sender.
        If Not {"INGRESADA", "EN CURSO"}.Contains(Cls.Orden.v_Estado) Then
            MessageBox.Show("No se puede hacer el servicio ágil de una orden en estado " & Cls.Orden.v_Estado & ".")
            Exit Sub

        End If
        Dim frmA As New FrmAutorizar(ClsVariablesSesion.Instancia, "SERVICIO AGIL", "")
        If usuario_autorizado.EstaAutorizado("SERVICIO AGIL", 0) OrElse frmA.ShowDialog() = DialogResult.OK Then
            Dim lstOrden As List(Of orden) = Nothing
            ' Unlike the finish handler, lstOrden starts as Nothing here. Passing the same sender
            ' on makes the supervise handler take the quick-service path.
            If sePuedenFinalizar(lstOrden, True) Then
                btnSupervisarServicio_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub btnGenerarPresupuesto_Click(sender As Object, e As EventArgs) Handles btnGenerarPresupuesto.Click
        ' MdiParent is cleared because a form cannot be shown modally while it is an MDI child;
        ' the form's Tag becomes the order's quote when the dialog returns OK.
        Dim frmPres As Form = ClsPermisos.loadMForm(New FrmFacturaExistencia(Cls.ArmarPresupuestoDeOrden(), True, True, False))
        frmPres.MdiParent = Nothing
        If frmPres.ShowDialog = DialogResult.OK Then
            Cls.Presupuesto = frmPres.Tag
            ' The "generated" characteristic is recorded only if the catalog has that type;
            ' otherwise the quote is kept without it.
            Dim caracteristica As caracteristica = ClsEnumerados.Instancia.lstCaracteristica.Find(Function(x) x.tipo = "PRESUPUESTO.GENERADO MECANICO")
            If caracteristica IsNot Nothing Then
                Cls.SetearCaracteristicaPresupuesto(caracteristica, "Presupuesto Generado desde OT", True)
            End If
        End If
    End Sub
End Class
