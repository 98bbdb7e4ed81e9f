' Menu handlers for the work-order administration form: they print order, shipment and reception
' reports, open task and dialogue windows with the client, the workshop or internal staff, and
' manage the order's characteristics (pending states, situations, suggestions, quality control).
' Most handlers act on the order held in Cls.Orden; the task-with-client handler reads the grid's
' current row instead. Values are handed between handlers through the clicked item's Tag: a
' shipment, reception, supplier or orden_caracteristica is stored there and the helper reads it
' back. Dropdowns are rebuilt each time they open from the order's open characteristics. After a
' change succeeds, BuscarOrdenes(Nothing, Nothing) reloads the orders.
Imports modComunicacion.ClsComunicacion
Imports modEntidad.EntidadesDeNegocio
Imports modEntities
Imports modEntities.ClsPermisos
Imports modEntities.ClsVariablesSesion
Imports modPermisos.ClsPermisos
Imports modPermisos.EntidadesDeNegocio
Imports modReportes
Imports modServicios.ClsOrdenesTrabajo
Imports Telerik.WinControls
Imports System.Math
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.Primitives
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Localization
Imports Telerik.WinControls.UI.Export

Partial Public Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form

#Region "Eventos Memu Ordenes"

    Private Sub btnImprOrden_Click(sender As Object, e As EventArgs) Handles btnImprOrden.Click, btnImprimirOrdenCliente_Cli.Click
        ' The permission check runs before any report object is built, so a refused user gets no
        ' viewer at all.
        If Not EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "RE IMPRIMIR ORDEN TRABAJO CLIENTE", True, "", "Creado dinamicamente, agregar descripcion") Then Exit Sub
        Dim frm As New FrmConsultaReports
        Dim Rpt As New rptComprobCompostura((ClsVariablesSesion.Instancia))
        ' The three reprint handlers differ only in the two Boolean arguments: True/False here,
        ' False/True for the workshop copy and True/True for both copies, matching their
        ' permission names.
        Rpt.CargarDatos(Cls.Orden, True, False, Nothing)
        ' Giving the viewer this form's MDI parent opens it as a sibling child window; Show keeps
        ' it non-modal, so several reports can stay open at once.
        frm.MdiParent = Me.MdiParent
        frm.ReportViewer1.Report = Rpt
        frm.ReportViewer1.RefreshReport()
        frm.Show()
    End Sub

    Private Sub btnImprComprobanteOrd_Click(sender As Object, e As EventArgs) Handles btnImprComprobanteOrd.Click, btnImprimirOrdenTaller_Cli.Click, btnImprimirTaller_Prov.Click
        If Not EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "RE IMPRIMIR ORDEN TRABAJO TALLER", True, "", "Creado dinamicamente, agregar descripcion") Then Exit Sub
        Dim frm As New FrmConsultaReports
        Dim Rpt As New rptComprobCompostura((ClsVariablesSesion.Instancia))
        Rpt.CargarDatos(Cls.Orden, False, True, Nothing)
        frm.MdiParent = Me.MdiParent
        frm.ReportViewer1.Report = Rpt
        frm.ReportViewer1.RefreshReport()
        frm.Show()
    End Sub

    Private Sub btnImprOrdCliTaller_Click(sender As Object, e As EventArgs) Handles btnImprOrdCliTaller.Click, btnImprimirAmbos_Cli.Click
        If Not EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "RE IMPRIMIR ORDEN TRABAJO CLIENTE/TALLER", True, "", "Creado dinamicamente, agregar descripcion") Then Exit Sub
        Dim frm As New FrmConsultaReports
        Dim Rpt As New rptComprobCompostura((ClsVariablesSesion.Instancia))
        Rpt.CargarDatos(Cls.Orden, True, True, Nothing)
        frm.MdiParent = Me.MdiParent
        frm.ReportViewer1.Report = Rpt
        frm.ReportViewer1.RefreshReport()
        frm.Show()
    End Sub

    Private Sub btnImprimirEnvio_Click(sender As Object, e As EventArgs) Handles btnImprimirEnvio.Click, btnImprimirEnvio_Prov.Click
        ' Printing happens only when the order has exactly one shipment; with none or several, the
        ' click does nothing.
        If Cls.Orden.v_lstOrdenLineaEnvios.Count = 1 Then
            ' The shipment travels in the clicked control's Tag, which ImprimirEnvioRecep reads
            ' back; Tag is overwritten on every click.
            sender.tag = Cls.Orden.v_lstOrdenLineaEnvios.First
            ImprimirEnvioRecep(sender, e)
        End If
    End Sub

    Private Sub btnImprimirRecepcion_Click(sender As Object, e As EventArgs) Handles btnImprimirRecepcion.Click, btnImprimirRecepcion_Prov.Click
        ' Same rule as for shipments: exactly one reception, otherwise no report.
        If Cls.Orden.v_lstRecepciones.Count = 1 Then
            sender.tag = Cls.Orden.v_lstRecepciones.First
            ImprimirEnvioRecep(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Shared by the shipment and reception buttons; it expects the caller to have placed the
    ''' record in sender.Tag and passes it untyped to the report's CargarDatos through late binding.
    ''' </summary>
    Private Sub ImprimirEnvioRecep(sender As Object, e As EventArgs)
        Dim frm As New FrmConsultaReports
        Dim Rpt As New rptEnvRecepCompostura((ClsVariablesSesion.Instancia))
        Rpt.CargarDatos(sender.tag)
        frm.MdiParent = Me.MdiParent
        frm.ReportViewer1.Report = Rpt
        frm.ReportViewer1.RefreshReport()
        frm.Show()
    End Sub

    Private Sub btnTareaCliente_Click(sender As Object, e As EventArgs) Handles btnTareaCliente.Click, btnNuevaTareaCliente_Cli.Click, btnNuevaTareaCliente_Prov.Click
        ' This handler takes the order from the grid's selected row rather than Cls.Orden, so it
        ' needs a current row and at least one order line.
        Dim Ord As orden = dgvOrdenes.CurrentRow.DataBoundItem
        ' The user on the first order line's communication becomes the task's reference user,
        ' while the task itself is attached to the last line's communication below.
        Dim userRef As usuario = Ord.lst_OrdenLinea.First.Comunicacion_Linea.Usuario
        Dim tareaCategoriaId As Integer = tarea_categoria.getTareaCategoriaId("COMPROMISO CON CLIENTE", "ORDEN DE TRABAJO")
        ' The category id comes from a lookup by name and group ("COMPROMISO CON CLIENTE" under
        ' "ORDEN DE TRABAJO"); the client's entity is the task's counterpart.
        Dim frm As Form = loadForm(New modComunicacion.FrmTarea(Ord.lst_OrdenLinea.Last.Comunicacion_Linea, True, userRef, Ord.Cliente.Entidad, tareaCategoriaId), True)
        ' Clearing MdiParent is needed because WinForms refuses to show an MDI child modally with
        ' ShowDialog.
        frm.MdiParent = Nothing
        ' The list is reloaded only when the task window returns OK.
        If frm.ShowDialog() = DialogResult.OK Then BuscarOrdenes(Nothing, Nothing)
    End Sub

    Private Sub btnTareaTaller_Click(sender As Object, e As EventArgs) Handles btnTareaTaller.Click, btnNuevaTareaTaller_Cli.Click, btnNuevaTareaTaller_Prov.Click
        ' Like the print buttons, this acts only when there is exactly one shipment; its supplier
        ' is the workshop placed in Tag.
        If Cls.Orden.v_lstOrdenLineaEnvios.Count = 1 Then
            sender.tag = Cls.Orden.v_lstOrdenLineaEnvios.First.Proveedor
            TareaConTaller(sender, e)
        End If
    End Sub

    Private Sub TareaConTaller(sender As Object, e As EventArgs)
        Dim Ord As orden = Cls.Orden
        ' The workshop of the task is sender.Tag; Cls.Proveedor (the workshop view's own) is left as it is.
        Dim tareaCategoriaId As Integer = tarea_categoria.getTareaCategoriaId("COMPROMISO CON TALLER", "ORDEN DE TRABAJO")
        ' Unlike the client task, no reference user is passed; the counterpart is the entity of
        ' the workshop read from sender.Tag.
        Dim frm As Form = loadForm(New modComunicacion.FrmTarea(Ord.lst_OrdenLinea.Last.Comunicacion_Linea, True, Nothing, sender.tag.Entidad, tareaCategoriaId), True)
        frm.MdiParent = Nothing
        ' Only an OK result triggers the reload.
        If frm.ShowDialog() = DialogResult.OK Then
            BuscarOrdenes(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnComClienteOrden_Click(sender As Object, e As EventArgs) Handles btnComClienteOrden.Click, btnAgregarDialogo_Cli.Click
        ' The shared dialogue line on ClsCom is reset before the With block fills in the one for
        ' this order.
        ClsCom.Comunicacion_linea = Nothing
        With ClsCom.Comunicacion_linea
            .Comunicacion = Cls.Orden.v_Comunicacion
            .comunicacion_id = .Comunicacion.id
            ' The client's entity is the other party of this dialogue; the internal variant below
            ' uses the branch's entity instead.
            .Entidad = Cls.Orden.Cliente.Entidad
            .entidad_id = .Entidad.id
            .Usuario = ClsVariablesSesion.Instancia.Usuario
            ' The user's id is read through its entidad view.
            .usuario_id = CType(.Usuario, modEntities.entidad).id
            .Comunicacion.Comunicacion_cat = Cls.Orden.v_Comunicacion.Comunicacion_cat
            ' The motive id is looked up by the name "ORDEN DE TRABAJO" with 0 as second argument.
            .motivo_id = ClsCom.getMotivoId("ORDEN DE TRABAJO", 0)
        End With
        ' The "CLIENTE" string tells FrmComunicacion which kind of dialogue it shows; the result
        ' of ShowDialog is not used and no reload follows.
        loadForm(New modComunicacion.FrmComunicacion(ClsCom.Comunicacion_linea, "CLIENTE"), True).ShowDialog()
    End Sub

    Private Sub btnComTallerOrden_Click(sender As Object, e As EventArgs) Handles btnComTallerOrden.Click, btnAgregarDialogo_Prov.Click
        ' Only for an order with exactly one shipment; the workshop is its supplier, handed over
        ' through Tag.
        If Cls.Orden.v_lstOrdenLineaEnvios.Count = 1 Then
            sender.tag = Cls.Orden.v_lstOrdenLineaEnvios.First.Proveedor
            ComunicacionConTaller(sender, e)
        End If
    End Sub

    Private Sub btnComInternaOrden_Click(sender As Object, e As EventArgs) Handles btnComInternaOrden.Click
        ClsCom.Comunicacion_linea = Nothing
        With ClsCom.Comunicacion_linea
            .Comunicacion = Cls.Orden.v_Comunicacion
            .comunicacion_id = .Comunicacion.id
            ' Internal dialogues use the current branch's entity as the other party instead of a
            ' client or workshop.
            .Entidad = ClsVariablesSesion.Instancia.Sucursal.Entidad
            .entidad_id = .Entidad.id
            .Usuario = ClsVariablesSesion.Instancia.Usuario
            .usuario_id = CType(.Usuario, modEntities.entidad).id
            .Comunicacion.Comunicacion_cat = Cls.Orden.v_Comunicacion.Comunicacion_cat
            .motivo_id = ClsCom.getMotivoId("ORDEN DE TRABAJO", 0)
        End With
        loadForm(New modComunicacion.FrmComunicacion(ClsCom.Comunicacion_linea, "INTERNA"), True).ShowDialog()
    End Sub

#End Region

#Region "Eventos Memu OrdenesSituacion"

    ''' <summary>
    ''' One handler serves the three "pending" menus; it keeps the first fixed item and rebuilds the
    ''' rest from the order's open pending states.
    ''' </summary>
    Private Sub btnOrdSuspension_DropDownOpening(sender As Object, e As EventArgs) Handles btnOrdSuspension.DropDownOpening, btnEstadoPendiente_Cli.DropDownOpening, btnEstadoPendiente_Prov.DropDownOpening
        Dim mnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' The upper bound is evaluated once, so with 4 items the loop runs 3 times, each time
        ' removing index 1, and only index 0 is left.
        For i As Integer = 1 To mnu.DropDownItems.Count - 1
            mnu.DropDownItems.RemoveAt(1)
        Next
        ' A characteristic counts as still open while its fin equals the sentinel date in this
        ' filter; And evaluates both conditions.
        Dim lstOrdPend As List(Of orden_caracteristica) = Cls.Orden.lst_OrdenCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "ESTADO ORDEN PENDIENTE" And x.fin = #1900-01-01#)
        For Each ordCarac In lstOrdPend
            Dim item As New ToolStripMenuItem
            ' The item name is built from the description with spaces turned into underscores, for
            ' example "FALTA REPUESTO" gives btnOrdPendFinalizarFALTA_REPUESTO.
            item.Name = "btnOrdPendFinalizar" & ordCarac.Caracteristica.descripcion.Replace(" ", "_")
            ' The characteristic rides in Tag so the shared click handler knows which one to
            ' finish.
            item.Tag = ordCarac
            item.Text = "Finalizar: " & ordCarac.Caracteristica.descripcion
            ' The tooltip shows the start value and the trimmed start note, joined by ": ".
            item.ToolTipText = ordCarac.inicio & ": " & ordCarac.observacion_inicio.Trim
            AddHandler item.Click, AddressOf btnOrdPendFinalizar_Click
            mnu.DropDownItems.Add(item)
        Next
    End Sub

    Private Sub btnOrdNuevoPendiente_Click(sender As Object, e As EventArgs) Handles btnOrdNuevoPendiente.Click, btnNuevoMotivoPendiente_Cli.Click, btnNuevoMotivoPendiente_Prov.Click
        Dim formAuth As modPermisos.FrmAutorizar = New modPermisos.FrmAutorizar(ClsVariablesSesion.Instancia, "COLOCAR ORDEN EN ESTADO PENDIENTE", "")
        ' OrElse skips the authorization dialog when the user already holds the permission;
        ' otherwise the dialog must return OK. The dialog object is created either way.
        If usuario_autorizado.EstaAutorizado("COLOCAR ORDEN EN ESTADO PENDIENTE", "Permite colocar una Orden de Trabajo en estado pendiente, indicando el motivo.", 0) OrElse formAuth.ShowDialog() = DialogResult.OK Then
            Dim frmCarac As Form = loadForm(New modEntidad.FrmCaracteristica(ClsVariablesSesion.Instancia, True, "ESTADO ORDEN PENDIENTE", True), True)
            ' FrmCaracteristica returns its selection as a List(Of caracteristica) in Tag and only
            ' the first is used; the reload happens only if both the dialog and
            ' SetearCaracteristicaOrden succeed.
            If frmCarac.ShowDialog() = DialogResult.OK AndAlso Cls.SetearCaracteristicaOrden(CType(frmCarac.Tag, List(Of caracteristica)).First, "Estado Pendiente", True, False, Nothing) Then BuscarOrdenes(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnOrdPendFinalizar_Click(sender As Object, e As EventArgs)
        ' The Tag check guards against controls that reach this handler without a characteristic
        ' attached.
        If (Not sender.tag Is Nothing) AndAlso (TypeOf (sender.tag) Is orden_caracteristica) Then
            Dim formAuth As modPermisos.FrmAutorizar = New modPermisos.FrmAutorizar(ClsVariablesSesion.Instancia, "QUITAR ORDEN DE ESTADO PENDIENTE", "")
            If usuario_autorizado.EstaAutorizado("QUITAR ORDEN DE ESTADO PENDIENTE", "Permite quitar una Orden de Trabajo del estado pendiente que se le había indicado.", 0) OrElse formAuth.ShowDialog() = DialogResult.OK Then
                ' FinalizarCaracteristicaOrden receives the prompt text for the closing note; a
                ' False result leaves the list as it is.
                If Cls.FinalizarCaracteristicaOrden(sender.tag, "Indique el motivo de la suspensión", True) Then BuscarOrdenes(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub btnOrdNuevaSituacion_Click(sender As Object, e As EventArgs) Handles btnOrdNuevaSituacion.Click, btnNuevaSituacion_Cli.Click, btnNuevaSituacion_Prov.Click
        ' Situations are chosen with the last constructor flag False, whereas pending states and
        ' suggestions pass True.
        Dim frmCarac As Form = loadForm(New modEntidad.FrmCaracteristica(ClsVariablesSesion.Instancia, True, "SITUACION ORDEN", False), True)
        If frmCarac.ShowDialog() = DialogResult.OK AndAlso Cls.SetearCaracteristicaOrden(CType(frmCarac.Tag, List(Of caracteristica)).First, "Situación de Orden", True, False, Nothing) Then BuscarOrdenes(Nothing, Nothing)
    End Sub

    Private Sub btnOrdSugerencia_DropDownOpening(sender As Object, e As EventArgs) Handles btnSituacion_Cli.DropDownOpening, btnSituacion_Prov.DropDownOpening, btnOrdSugerencia.DropDownOpening
        Dim mnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' Keeps the first item and removes every one after it, as in the pending menu.
        For i As Integer = 1 To mnu.DropDownItems.Count - 1
            mnu.DropDownItems.RemoveAt(1)
        Next
        ' Each active suggestion adds three entries: a separator, a "Modificar" item and a
        ' "Quitar" item, both carrying the same characteristic in Tag.
        For Each ordCarac In Cls.Orden.vLstSugerenciasActivas
            mnu.DropDownItems.Add(New ToolStripSeparator)
            Dim item As New ToolStripMenuItem
            item.Name = "btnOrdSugModificar" & ordCarac.Caracteristica.descripcion.Replace(" ", "_")
            item.Tag = ordCarac
            item.Text = "Modificar: " & ordCarac.Caracteristica.descripcion
            item.ToolTipText = ordCarac.inicio & ": " & ordCarac.observacion_inicio.Trim
            AddHandler item.Click, AddressOf btnOrdSugModificar_Click
            mnu.DropDownItems.Add(item)

            item = New ToolStripMenuItem
            item.Name = "btnOrdSugQuitar" & ordCarac.Caracteristica.descripcion.Replace(" ", "_")
            item.Tag = ordCarac
            item.Text = "Quitar: " & ordCarac.Caracteristica.descripcion
            item.ToolTipText = ordCarac.inicio & ": " & ordCarac.observacion_inicio.Trim
            AddHandler item.Click, AddressOf btnOrdSugQuitar_Click
            mnu.DropDownItems.Add(item)
        Next
    End Sub

    Private Sub btnOrdSugModificar_Click(sender As Object, e As EventArgs)
        ' Passing the existing orden_caracteristica as the last argument, instead of Nothing as
        ' for new suggestions, lets SetearCaracteristicaOrden work on that record.
        If (Not sender.tag Is Nothing) AndAlso (TypeOf (sender.tag) Is orden_caracteristica) AndAlso Cls.SetearCaracteristicaOrden(CType(sender.tag, orden_caracteristica).Caracteristica, "Sugerencia de Orden", True, True, CType(sender.tag, orden_caracteristica)) Then BuscarOrdenes(Nothing, Nothing)
    End Sub

    Private Sub btnOrdSugQuitar_Click(sender As Object, e As EventArgs)
        ' Removal finishes the suggestion just like pending states are finished, asking for a
        ' reason first.
        If (Not sender.tag Is Nothing) AndAlso (TypeOf (sender.tag) Is orden_caracteristica) AndAlso Cls.FinalizarCaracteristicaOrden(sender.tag, "Indique el motivo de la finalización", True) Then BuscarOrdenes(Nothing, Nothing)
    End Sub

    Private Sub btnOrdNuevaSugerencia_Click(sender As Object, e As EventArgs) Handles btnOrdNuevaSugerencia.Click
        Dim frmCarac As Form = loadForm(New modEntidad.FrmCaracteristica(ClsVariablesSesion.Instancia, True, "SUGERENCIA ORDEN", True), True)
        ' The fourth argument is True for suggestions and False for pending states and situations.
        If frmCarac.ShowDialog() = DialogResult.OK AndAlso Cls.SetearCaracteristicaOrden(CType(frmCarac.Tag, List(Of caracteristica)).First, "Sugerencia de Orden", True, True, Nothing) Then BuscarOrdenes(Nothing, Nothing)
    End Sub

    Private Sub btnOrdListaParaEntrega_Cli_Click(sender As Object, e As EventArgs) Handles btnOrdListaParaEntrega_Cli.Click
        Dim formAuth As modPermisos.FrmAutorizar = New modPermisos.FrmAutorizar(ClsVariablesSesion.Instancia, "ORDEN LISTA PARA ENTREGA", "")
        If usuario_autorizado.EstaAutorizado("ORDEN LISTA PARA ENTREGA", "Permite colocar una Orden de Trabajo en la ubicacion LISTA PARA ENTREGA.", 0) OrElse formAuth.ShowDialog() = DialogResult.OK Then
            ' The default button is No, so pressing Enter does not confirm the change.
            If MessageBox.Show("¿Desea colocar esta orden como ""Lista para Entrega""?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' The result of CambiarEstadoOrden is not checked; the list is reloaded as soon as
                ' the user confirms.
                Cls.CambiarEstadoOrden("LISTA PARA ENTREGA", True, Nothing, Nothing, True)
                BuscarOrdenes(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub btnOrdSituacion_DropDownOpening(sender As Object, e As EventArgs) Handles btnOrdSituacion.DropDownOpening, btnSituacion_Cli.DropDownOpening, btnSituacion_Prov.DropDownOpening
        Dim mnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        For i As Integer = 1 To mnu.DropDownItems.Count - 1
            mnu.DropDownItems.RemoveAt(1)
        Next
        ' Same filter as the pending menu but for "SITUACION ORDEN": only situations whose fin
        ' still equals the sentinel date.
        Dim lstOrdPend As List(Of orden_caracteristica) = Cls.Orden.lst_OrdenCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "SITUACION ORDEN" And x.fin = #1900-01-01#)
        For Each ordCarac In lstOrdPend
            Dim item As New ToolStripMenuItem
            item.Name = "btnOrdSitFinalizar" & ordCarac.Caracteristica.descripcion.Replace(" ", "_")
            item.Tag = ordCarac
            item.Text = "Finalizar: " & ordCarac.Caracteristica.descripcion
            item.ToolTipText = ordCarac.inicio & ": " & ordCarac.observacion_inicio.Trim
            AddHandler item.Click, AddressOf btnOrdSitFinalizar_Click
            mnu.DropDownItems.Add(item)
        Next
    End Sub

    Private Sub btnOrdSitFinalizar_Click(sender As Object, e As EventArgs)
        If (Not sender.tag Is Nothing) AndAlso (TypeOf (sender.tag) Is orden_caracteristica) Then
            ' Situations flagged with autorizacion need the "FINALIZAR SITUACION ORDEN AUDITADA"
            ' permission before they can be finished; the rest skip that check.
            If CType(sender.tag, orden_caracteristica).Caracteristica.autorizacion Then
                If EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "FINALIZAR SITUACION ORDEN AUDITADA", True, "", "Creado dinamicamente, agregar descripcion") AndAlso Cls.FinalizarCaracteristicaOrden(sender.tag, "Indique el motivo de la finalización", True) Then
                    ' When the situation has a related characteristic (id above 0), the order edit
                    ' runs; if that edit is cancelled, the related characteristic is recorded on
                    ' the order instead.
                    If CType(sender.tag, orden_caracteristica).Caracteristica.caracteristica_relacionada_id > 0 Then
                        btnModificarOrd_Click(Nothing, Nothing)
                        If seCanceloModificacionOrden Then cargarSituacionesRealcionadas(sender.tag)
                    End If
                    BuscarOrdenes(Nothing, Nothing)
                End If
            Else
                ' Same flow as the audited branch, without the permission check.
                If Cls.FinalizarCaracteristicaOrden(sender.tag, "Indique el motivo de la finalización", True) Then
                    If CType(sender.tag, orden_caracteristica).Caracteristica.caracteristica_relacionada_id > 0 Then
                        btnModificarOrd_Click(Nothing, Nothing)
                        If seCanceloModificacionOrden Then cargarSituacionesRealcionadas(sender.tag)
                    End If
                    BuscarOrdenes(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    Private Sub cargarSituacionesRealcionadas(oc As orden_caracteristica)
        Dim carac As New caracteristica
        ' The related characteristic is taken from the finished situation's Caracteristica.
        carac = oc.Caracteristica.CaracteristicaRelacionada
        ' The related characteristic is persisted with the note "ORDEN DE TRABAJO SIN MODIFICAR",
        ' marking that the order edit was cancelled.
        Cls.PersistirCaracteristicaOrden(carac, "ORDEN DE TRABAJO SIN MODIFICAR", Nothing)
    End Sub

    Private Sub btnOrdControlCalidad_DropDownOpening(sender As Object, e As EventArgs) Handles btnOrdControlCalidad.DropDownOpening, btnControlCalidad_Prov.DropDownOpening
        Dim mnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' Unlike the other menus, this loop starts at 0 and removes index 0 each pass, so every
        ' item is cleared: with 3 items it runs 3 times and leaves none.
        For i As Integer = 0 To mnu.DropDownItems.Count - 1
            mnu.DropDownItems.RemoveAt(0)
        Next

        ' Only open quality-control characteristics, by the same sentinel fin test, become
        ' "Finalizar" items.
        Dim lstOrdCC As List(Of orden_caracteristica) = Cls.Orden.lst_OrdenCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "CONTROL DE CALIDAD ORDEN" And x.fin = #1900-01-01#)
        For Each ordCarac In lstOrdCC
            Dim item As New ToolStripMenuItem
            item.Name = "btnOrdCCFinalizar" & ordCarac.Caracteristica.descripcion.Replace(" ", "_")
            item.Tag = ordCarac
            item.Text = "Finalizar: " & ordCarac.Caracteristica.descripcion
            item.ToolTipText = ordCarac.inicio & ": " & ordCarac.observacion_inicio.Trim
            ' The click handler btnOrdCCFinalizar_Click receives the characteristic through the
            ' item's Tag.
            AddHandler item.Click, AddressOf btnOrdCCFinalizar_Click
            mnu.DropDownItems.Add(item)
        Next
    End Sub

#End Region

End Class
