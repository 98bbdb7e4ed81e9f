' Handles the work-order screen's workshop side: sending orders to a supplier workshop and
' receiving them back, reviewing loaned products and fornituras, and the order context menu.
' cmsOrdenes_Opening loads the right-clicked row into Cls.Orden, refreshes it and sets which menu
' items are visible or enabled. Most menu handlers then act on Cls.Orden and call BuscarOrdenes to
' reload the grid when the action reports success. The grid selection handlers keep
' Cls.OrdenFornitura and Cls.OrdenFornituraStk matching the selected row. Send and receive actions
' need authorization first, and afterwards open a printable receipt as an MDI child.
Imports Telerik.WinControls.UI
Imports modComunicacion
Imports modEntities
Imports modPermisos
Imports modReportes
Imports modServicios.ClsOrdenesTrabajo
Imports Telerik.WinControls
Imports Telerik.Reporting
Imports Telerik.Reporting.Drawing
Imports System.Drawing
Imports modFunciones

Partial Public Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Click handler for the per-provider items built in CrearSubmenuesTaller; sender.Tag is the
    ''' proveedor, and its entidad becomes the communication's entity. The shared
    ''' ClsCom.Comunicacion_linea is set to Nothing before it is filled and again after the modal
    ''' FrmComunicacion closes.
    ''' </summary>
    Private Sub ComunicacionConTaller(sender As Object, e As EventArgs)
        ClsCom.Comunicacion_linea = Nothing
        With ClsCom.Comunicacion_linea
            .Comunicacion = Cls.Orden.v_Comunicacion
            .comunicacion_id = .Comunicacion.id
            .Entidad = sender.tag.entidad
            .entidad_id = .Entidad.id
            .Usuario = ClsVariablesSesion.Instancia.Usuario
            .usuario_id = .Usuario.id
            .Comunicacion.Comunicacion_cat = Cls.Orden.v_Comunicacion.Comunicacion_cat

            ' Every communication opened from here gets the motivo "ORDEN DE TRABAJO".
            .motivo_id = ClsCom.getMotivoId("ORDEN DE TRABAJO", 0)
            ClsPermisos.loadForm(New FrmComunicacion(ClsCom.Comunicacion_linea, "PROVEEDOR"), True).ShowDialog()
            ClsCom.Comunicacion_linea = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Edits the shipments of the selected order through ClsServicios; the grid is reloaded only
    ''' when ModificarEnvios returns True.
    ''' </summary>
    Private Sub lklEnvios_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklEnvios.LinkClicked
        If dgvOrdenes.CurrentRow Is Nothing Then Exit Sub
        Dim orden As orden = dgvOrdenes.CurrentRow.DataBoundItem
        Dim clsServ As New modServicios.ClsServicios
        clsServ.Orden = orden

        If clsServ.ModificarEnvios(True) Then
            BuscarOrdenes(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Colours each product row after binding. PRODUCTO_PRESTAMO rows take the legend label
    ''' colours: lblPrestamo while the loan is still unreturned, lblDevuelto once returned. All
    ''' other rows get a dark grey background (RGB 64,64,64, and 84,84,84 when selected).
    ''' </summary>
    Private Sub dgvProdOrden_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvProdOrden.DataBindingComplete
        ' Both legends are hidden first and shown again only if at least one loan row is found, so
        ' a list with no loans shows no legend.
        lblPrestamo.Visible = False
        lblDevuelto.Visible = False
        For Each row As DataGridViewRow In dgvProdOrden.Rows
            Dim style = row.DefaultCellStyle
            If DirectCast(row.DataBoundItem, modEntities.orden_producto_stk).tipo = "PRODUCTO_PRESTAMO" Then
                If DirectCast(row.DataBoundItem, modEntities.orden_producto_stk).PrestadoFaltaDevolver() Then
                    style.BackColor = lblPrestamo.BackColor
                    style.SelectionBackColor = lblPrestamo.BackColor
                    For Each c As DataGridViewCell In row.Cells
                        c.ToolTipText = "PRÉSTAMO"
                    Next
                Else
                    style.BackColor = lblDevuelto.BackColor
                    style.SelectionBackColor = lblDevuelto.BackColor
                    For Each c As DataGridViewCell In row.Cells
                        c.ToolTipText = "PRODUCTO DEVUELTO"
                    Next
                End If
                lblPrestamo.Visible = True
                lblDevuelto.Visible = True
            Else
                ' RGB builds an OLE colour value, so ColorTranslator.FromOle converts it to a
                ' Color.
                style.BackColor = ColorTranslator.FromOle(RGB(64, 64, 64))
                style.SelectionBackColor = ColorTranslator.FromOle(RGB(84, 84, 84))
                For Each c As DataGridViewCell In row.Cells
                    ' Tooltips on non-loan rows are set to empty so that no loan tooltip stays on
                    ' them.
                    c.ToolTipText = ""
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Keeps exactly one of Cls.OrdenFornituraStk and Cls.OrdenFornitura in step with the selected
    ''' row, and clears both when no row is selected. The bound item is used late-bound through
    ''' Object, since its tipo decides which list holds it.
    ''' </summary>
    Private Sub dgvFornituras_SelectionChanged(sender As Object, e As EventArgs) Handles dgvFornituras.SelectionChanged
        If dgvFornituras.CurrentRow IsNot Nothing Then
            Dim item As Object = dgvFornituras.CurrentRow.DataBoundItem
            ' tipo "P" marks a stock product, looked up by id in lst_OrdenProducto_stk. Any other
            ' tipo is looked up in lst_OrdenFornitura. Find gives Nothing when the id is not
            ' found.
            If item.tipo = "P" Then
                Cls.OrdenFornituraStk = Cls.Orden.lst_OrdenProducto_stk.Find(Function(x) x.id = item.id)
                Cls.OrdenFornitura = Nothing
            Else
                Cls.OrdenFornituraStk = Nothing
                Cls.OrdenFornitura = Cls.Orden.lst_OrdenFornitura.Find(Function(x) x.id = item.id)
            End If
        Else
            Cls.OrdenFornituraStk = Nothing
            Cls.OrdenFornitura = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The fornitura menu is cancelled when no row is selected or when the non-stock fornitura set
    ''' by dgvFornituras_SelectionChanged has an empty id.
    ''' </summary>
    Private Sub cmsFornituras_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles cmsFornituras.Opening
        If (dgvFornituras.CurrentRow Is Nothing OrElse Cls.OrdenFornitura.id = Nothing) Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' The grid is reloaded after AsignarFornituraReal no matter what that call returns.
    ''' </summary>
    Private Sub btnFornituraReal_Click(sender As Object, e As EventArgs) Handles btnFornituraReal.Click
        Cls.AsignarFornituraReal(True)
        BuscarOrdenes(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The product menu opens only for a loaned product that has not been returned yet. The check
    ''' uses Cls.OrdenProductoStk, not the item bound to the current row.
    ''' </summary>
    Private Sub cmsOrdenProducto_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles cmsOrdenProducto.Opening
        If dgvProdOrden.CurrentRow Is Nothing Then
            e.Cancel = True
        Else
            If Not (Cls.OrdenProductoStk.tipo = "PRODUCTO_PRESTAMO" AndAlso Cls.OrdenProductoStk.PrestadoFaltaDevolver()) Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the loan re-entry in a transaction that the form opens and then commits or rolls back.
    ''' tranOk lets the success message and the grid reload run only after a commit, outside the
    ''' Try. On an exception the transaction is rolled back and only the error text is shown.
    ''' </summary>
    Private Sub btnOrdProdReingresar_Click(sender As Object, e As EventArgs) Handles btnOrdProdReingresar.Click
        If MessageBox.Show("¿Confirma que desea reingresar el producto?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            With Cls
                Dim tranOk As Boolean = False
                .IniciarTrn()
                Try
                    .ReingresarProductoPrestamo()
                    .gettrn().Commit()
                    tranOk = True
                Catch ex As Exception
                    .gettrn.Rollback()
                    MessageBox.Show("Ha ocurrido un error." & vbNewLine & ex.Message, "Error")
                End Try

                If tranOk Then
                    ' Cls.Deposito is read after the re-entry, and the message calls it the
                    ' product's last deposit.
                    MessageBox.Show("El producto se ha reingresado exitosamente a su último depósito: " & .Deposito.nombre & " (Sector: " & .Deposito.v_SectorNombre & ")", "Éxito")
                    BuscarOrdenes(Nothing, Nothing)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' OrElse short-circuits, so the FrmAutorizar dialog is shown only when the user lacks the
    ''' "ENVIAR ORDEN A TALLER" permission. FrmTratarOrden in "ENVIADA" mode returns the chosen
    ''' orders in its Tag as a List(Of orden), and they are passed to OrdenesAProveedor.
    ''' </summary>
    Private Sub EnviarOrdenesTrabajo(sender As Object, e As EventArgs) Handles btnEnviarTaller.Click
        Dim autor As New FrmAutorizar(ClsVariablesSesion.Instancia, "ENVIAR ORDEN A TALLER", "")
        If usuario_autorizado.EstaAutorizado("ENVIAR ORDEN A TALLER", "Autoriza a realizar el envío de una orden a un taller.", 0) OrElse autor.ShowDialog() = DialogResult.OK Then
            Dim frm As Form = ClsPermisos.loadForm(New modServicios.FrmTratarOrden("ENVIADA", Cls.Proveedor), True)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If Cls.OrdenesAProveedor(frm.Tag) Then
                    BuscarOrdenes(Nothing, Nothing)

                    ' The receipt covers only the first order in the list and its last envío line,
                    ' even when several orders were sent together. It opens without blocking, as a
                    ' child of this form's MDI parent.
                    Dim frmReportes As New modReportes.FrmConsultaReports
                    Dim rep As New modReportes.rptEnvRecepCompostura(ClsVariablesSesion.Instancia)
                    CType(frm.Tag, List(Of orden)).First.lst_OrdenLinea = Nothing
                    Dim ol As orden_linea = CType(frm.Tag, List(Of orden)).First.v_lstOrdenLineaEnvios.Last
                    rep.CargarDatos(ol)
                    frmReportes.MdiParent = Me.MdiParent
                    frmReportes.ReportViewer1.Report = rep
                    frmReportes.ReportViewer1.RefreshReport()
                    frmReportes.Show()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as EnviarOrdenesTrabajo, but uses the "RECIBIR ORDEN DE TALLER" permission,
    ''' "RECIBIDA" mode and OrdenesDeProveedor, and prints from the first order's last reception
    ''' line.
    ''' </summary>
    Private Sub RecibirOrdenes(sender As Object, e As EventArgs) Handles btnRecibirTaller.Click
        Dim autor As New FrmAutorizar(ClsVariablesSesion.Instancia, "RECIBIR ORDEN DE TALLER", "")
        If usuario_autorizado.EstaAutorizado("RECIBIR ORDEN DE TALLER", "Autoriza a realizar la recepción de una orden que fue enviada a un taller.", 0) OrElse autor.ShowDialog() = DialogResult.OK Then
            Dim frm As Form = ClsPermisos.loadForm(New modServicios.FrmTratarOrden("RECIBIDA", Cls.Proveedor), True)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' As with sending, the receipt is printed only when the dialog returns a selection
                ' and OrdenesDeProveedor reports success.
                If frm.Tag IsNot Nothing AndAlso Cls.OrdenesDeProveedor(frm.Tag) Then
                    BuscarOrdenes(Nothing, Nothing)

                    Dim frmReportes As New modReportes.FrmConsultaReports
                    Dim rep As New modReportes.rptEnvRecepCompostura(ClsVariablesSesion.Instancia)
                    CType(frm.Tag, List(Of orden)).First.lst_OrdenLinea = Nothing
                    Dim ol As orden_linea = CType(frm.Tag, List(Of orden)).First.v_lstRecepciones.Last
                    rep.CargarDatos(ol)
                    frmReportes.MdiParent = Me.MdiParent
                    frmReportes.ReportViewer1.Report = rep
                    frmReportes.ReportViewer1.RefreshReport()
                    frmReportes.Show()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs before the order menu appears and sets Cls.Orden from the current row, which the other
    ''' menu handlers here then use. The menu is cancelled when the grid is empty. Cls.Orden.Refresh
    ''' runs before any state checks so that they see current data.
    ''' </summary>
    Private Sub cmsOrdenes_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles cmsOrdenes.Opening
        If dgvOrdenes.RowCount > 0 Then
            Cls.Orden = dgvOrdenes.CurrentRow.DataBoundItem
            Cls.Orden.Refresh()

            btnCambiarCliente.Visible = ClsVariablesSesion.Instancia.Usuario.superusuario
            With Cls.Orden
                btnCambiarCliente.Enabled = (.v_Estado <> "ENTREGADA")

                ' Undo options are offered only when the order's last line belongs to the
                ' session's branch.
                If .vUltimaLinea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id Then
                    Dim flag As Boolean = ((.v_Estado = "LISTA PARA ENTREGA") And Not (.vPrefacturada()))
                    btnDeshacerLista.Visible = flag
                    ' The permission name is built from the state. For example, state "En
                    ' Logistica" needs "DESHACER ORDEN EN LOGISTICA". INGRESADA, LISTA PARA
                    ' ENTREGA and ENTREGADA never show this item.
                    btnDeshacerEstado.Visible = (Not {"INGRESADA", "LISTA PARA ENTREGA", "ENTREGADA"}.Contains(Cls.Orden.v_Estado.ToUpper)) AndAlso ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "DESHACER ORDEN " & .v_Estado.ToUpper.Trim, False, "", "Creado dinamicamente, agregar descripcion")
                Else
                    btnDeshacerLista.Visible = False
                    btnDeshacerEstado.Visible = False
                End If
                btnDeshacerEstado.Text = "Deshacer " & .v_Estado

                btnImprimirOrd.Enabled = True
                ' The remito item appears only if some line belongs to a different branch than the
                ' order itself.
                btnOrdImprimirRemito.Visible = .lst_OrdenLinea.Exists(Function(x) x.sucursal_id <> Cls.Orden.sucursal_id)

                btnNuevaTareaOrden.Enabled = True
                btnTareaCliente.Enabled = True
                ' Workshop tasks and workshop communication need at least one line with a
                ' proveedor_id above zero.
                btnTareaTaller.Enabled = .lst_OrdenLinea.Find(Function(x) x.proveedor_id > 0) IsNot Nothing
                btnComunicacionOrden.Enabled = True
                btnComClienteOrden.Enabled = True
                btnComTallerOrden.Enabled = .lst_OrdenLinea.Find(Function(x) x.proveedor_id > 0) IsNot Nothing
                btnComInternaOrden.Enabled = True

                CrearSubmenuesTaller(sender, e)
                CrearSubmenuesEnvioRecep(sender, e)

                btnOrdSuspension.Enabled = (.v_Estado <> "LISTA PARA ENTREGA") And (.v_Estado <> "ENTREGADA")
                btnModificarOrd.Enabled = (.v_Estado <> "LISTA PARA ENTREGA") And (.v_Estado <> "ENTREGADA") And Not (.anulado)
                btnAnularOrden.Enabled = (.v_Estado <> "ENTREGADA")

                ' The item text works as a toggle: btnAnularOrden_Click picks suspend or undo by
                ' checking whether the text contains "deshacer".
                If .anulado Then
                    btnAnularOrden.Text = "Deshacer Suspensión de Servicio"
                    btnAnularOrden.Image = My.Resources.deshacer_negro
                Else
                    btnAnularOrden.Text = "Suspender Servicio"
                    btnAnularOrden.Image = My.Resources.cross
                End If

                btnOrdSituacion.Enabled = True
                btnOrdServicioAgil.Enabled = (.v_Estado = "INGRESADA" Or .v_Estado = "EN LOGISTICA" Or .v_Estado = "REINGRESADA") And Not (.anulado)
                ' Shown only while a "CONTROL DE CALIDAD ORDEN" characteristic has usuario_fin_id
                ' 0, that is, no finishing user yet.
                btnOrdControlCalidad.Visible = .lst_OrdenCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "CONTROL DE CALIDAD ORDEN" And x.usuario_fin_id = 0)
                btnOrdVencimiento.Enabled = (.v_Estado <> "ENTREGADA")
            End With
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the provider submenus from scratch each time the menu opens. They are filled only
    ''' when the order has more than one envío line, with one item per distinct provider, and each
    ''' item's Tag is the proveedor for ComunicacionConTaller and TareaConTaller. The fields
    ''' btnComunicTaller and btnTarTaller are reused for each new item.
    ''' </summary>
    Private Sub CrearSubmenuesTaller(sender As Object, e As System.ComponentModel.CancelEventArgs)
        btnComTallerOrden.DropDownItems.Clear()
        btnTareaTaller.DropDownItems.Clear()

        If Cls.Orden.v_lstOrdenLineaEnvios.Count > 1 Then
            For Each prov As proveedor In Cls.Orden.v_lstOrdenLineaEnvios.Select(Function(ol) ol.Proveedor).Distinct.ToList
                btnComunicTaller = New ToolStripMenuItem
                btnComunicTaller.Text = prov.razon_social
                btnComunicTaller.Name = "btnComunicTaller" & prov.id.ToString
                btnComunicTaller.Tag = prov
                AddHandler btnComunicTaller.Click, AddressOf ComunicacionConTaller
                btnComTallerOrden.DropDownItems.Add(btnComunicTaller)

                btnTarTaller = New ToolStripMenuItem
                btnTarTaller.Text = prov.razon_social
                btnTarTaller.Name = "btnTarTaller" & prov.id.ToString
                btnTarTaller.Tag = prov
                AddHandler btnTarTaller.Click, AddressOf TareaConTaller
                btnTareaTaller.DropDownItems.Add(btnTarTaller)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Shared by three menu items. FrmOrden is opened as a modal dialog, and MdiParent is set to
    ''' Nothing first because a form with an MDI parent cannot be shown with ShowDialog.
    ''' </summary>
    Private Sub btnModificarOrd_Click(sender As Object, e As EventArgs) Handles btnModificarOrd.Click, btnModificarOrden_Cli.Click, btnModificarOrden_Prov.Click
        Dim frm As Form = ClsPermisos.loadForm(New FrmOrden(dgvOrdenes.CurrentRow.DataBoundItem, False), True)
        frm.MdiParent = Nothing
        frm.ShowDialog()

        ' Tag carries the edited order. For each modified group name, every catalog characteristic
        ' whose tipo equals that name is collected, and the whole list is persisted in one call.
        If frm.Tag IsNot Nothing Then
            Dim ord As orden = frm.Tag
            If ord.vLstGruposModificados.Count > 0 Then
                Dim lstCar As New List(Of caracteristica)
                For Each x As String In ord.vLstGruposModificados
                    lstCar.AddRange(ClsEnumerados.Instancia.lstCaracteristica.FindAll(Function(c) c.tipo = x))
                Next
                Cls.PersistirCaracteristicaOrden(Nothing, "", lstCar)
            End If
        End If

        ' seCanceloModificacionOrden is True on Cancel and on OK with no modified groups.
        ' Otherwise it is False and the grid reloads. For example, OK with Tag Nothing falls to
        ' the last branch. The form is disposed explicitly because a form shown with ShowDialog is
        ' not disposed when it closes.
        If frm.DialogResult = Windows.Forms.DialogResult.Cancel Then
            seCanceloModificacionOrden = True
        ElseIf frm.DialogResult = Windows.Forms.DialogResult.OK AndAlso frm.Tag IsNot Nothing AndAlso DirectCast(frm.Tag, orden).vLstGruposModificados.Count = 0 Then
            seCanceloModificacionOrden = True
        Else
            seCanceloModificacionOrden = False
            BuscarOrdenes(Nothing, Nothing)
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the mode from the clicked item's text, set by cmsOrdenes_Opening: "deshacer" calls
    ''' AnularOrden(False) to lift the suspension, and any other text calls AnularOrden(True) to
    ''' suspend. Both branches reload Cls.Orden from the current row after confirmation.
    ''' </summary>
    Private Sub btnAnularOrden_Click(sender As Object, e As EventArgs) Handles btnAnularOrden.Click, btnSuspender_Cli.Click, btnAnular_Prov.Click
        If CType(sender, ToolStripMenuItem).Text.ToLower.Contains("deshacer") Then
            If MessageBox.Show("¿Está seguro de que desea deshacer la suspensión del servicio?", "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Cls.Orden = dgvOrdenes.CurrentRow.DataBoundItem
                If Cls.AnularOrden(False, "") Then
                    BuscarOrdenes(Nothing, Nothing)
                End If
            End If
        Else
            If MessageBox.Show("¿Está seguro de que desea suspender el servicio?", "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Cls.Orden = dgvOrdenes.CurrentRow.DataBoundItem
                If Cls.AnularOrden(True, "") Then
                    BuscarOrdenes(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Four menu items share this handler, and only btnDeshacerEstado passes True to allow envío
    ''' lines to be deleted. When EliminarUltimoEstado fails, Cls.Orden is refreshed instead of
    ''' reloading the grid.
    ''' </summary>
    Private Sub btnDeshacerLista_Click(sender As Object, e As EventArgs) Handles btnDeshacerLista.Click, btnDeshacerLista_Cli.Click, btnDeshacerLista_Prov.Click, btnDeshacerEstado.Click
        If MessageBox.Show("¿Está seguro de que desea quitar la Orden Nro " & Cls.Orden.nro_orden & " de la ubicación " & Cls.Orden.v_Estado & "? Se eliminarán todos los movimientos generados en esta ubicación.", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Dim permitirEliminarEnvios As Boolean = (sender Is btnDeshacerEstado)
            If Cls.EliminarUltimoEstado(permitirEliminarEnvios) Then
                BuscarOrdenes(Nothing, Nothing)
            Else
                Cls.Orden.Refresh()
            End If
        End If
    End Sub

    Private Sub btnEnviarMailOrdenLista_Click(sender As Object, e As EventArgs) Handles btnEnviarMailOrdenLista.Click
        ' Needs the "ENVIAR MAIL DIRECTO ORDEN TRABAJO" permission, and sends the mail for the
        ' current order only, wrapped in a one-item list.
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "ENVIAR MAIL DIRECTO ORDEN TRABAJO", True, "", "Creado dinamicamente, agregar descripcion") Then
            modServicios.ClsServicios.EnviarMailsOrdenLista(New List(Of orden) From {Cls.Orden})
        End If
    End Sub

    ''' <summary>
    ''' Needs the "ALTA OPERACION MANUAL" permission, then opens FrmLog modally for the current
    ''' order.
    ''' </summary>
    Private Sub btnOperacionManual_Click(sender As Object, e As EventArgs) Handles btnOperacionManual.Click
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "ALTA OPERACION MANUAL", True, "", "Creado dinamicamente, agregar descripcion") Then
            Dim frmBajaOperM As New FrmLog(Cls.Orden)
            frmBajaOperM.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Writes to the provider-menu items when the sender is cmsOrdenes_Prov, and to the main menu
    ''' items otherwise. Each item's text, submenu and Enabled state are reset on every call because
    ''' the items persist between openings.
    ''' </summary>
    Private Sub CrearSubmenuesEnvioRecep(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim btnImpEnv As ToolStripMenuItem = btnImprimirEnvio
        Dim btnImpRec As ToolStripMenuItem = btnImprimirRecepcion
        If sender Is cmsOrdenes_Prov Then
            btnImpEnv = btnImprimirEnvio_Prov
            btnImpRec = btnImprimirRecepcion_Prov
        End If

        btnImpEnv.Text = "Comprobante de Envío"
        btnImpEnv.DropDownItems.Clear()
        btnImpEnv.Enabled = True

        Dim lstLineas As List(Of orden_linea) = Cls.Orden.v_lstOrdenLineaEnvios
        ' With several envío lines, each line gets a submenu item tagged with it and handled by
        ' ImprimirEnvioRecep. With one line, the item's own text names the provider, date and
        ' number, for example "Comprobante de Envío a <razón social> <fecha> Nro: <n>". With none,
        ' the item is disabled.
        If lstLineas.Count > 1 Then
            For Each ol As orden_linea In lstLineas
                menuItem = New ToolStripMenuItem
                With menuItem
                    .Name = "btnOrdenLinea" & ol.id
                    .Text = ol.Proveedor.razon_social & " " & ol.fechahora.Date & " Nro: " & ol.nro_comprobante
                    .Tag = ol
                End With
                AddHandler menuItem.Click, AddressOf ImprimirEnvioRecep
                btnImpEnv.DropDownItems.Add(menuItem)
            Next
        ElseIf lstLineas.Count = 1 Then
            btnImpEnv.Text = "Comprobante de Envío a " & lstLineas.First.Proveedor.razon_social & " " & lstLineas.First.fechahora.Date & " Nro: " & lstLineas.First.nro_comprobante
        ElseIf lstLineas.Count = 0 Then
            btnImpEnv.Enabled = False
        End If


        btnImpRec.Text = "Comprobante de Recepción"
        btnImpRec.DropDownItems.Clear()
        btnImpRec.Enabled = True
        ' Receptions follow the same three cases as envíos, using v_lstRecepciones.
        lstLineas = Cls.Orden.v_lstRecepciones
        If lstLineas.Count > 1 Then
            For Each ol As orden_linea In lstLineas
                menuItem = New ToolStripMenuItem
                With menuItem
                    .Name = "btnOrdenLinea" & ol.id
                    .Text = ol.Proveedor.razon_social & " " & ol.fechahora.Date & " Nro: " & ol.nro_comprobante
                    .Tag = ol
                End With
                AddHandler menuItem.Click, AddressOf ImprimirEnvioRecep
                btnImpRec.DropDownItems.Add(menuItem)
            Next
        ElseIf lstLineas.Count = 1 Then
            btnImpRec.Text = "Comprobante de Recepción de " & lstLineas.First.Proveedor.razon_social & " " & lstLineas.First.fechahora.Date & " Nro: " & lstLineas.First.nro_comprobante
        ElseIf lstLineas.Count = 0 Then
            btnImpRec.Enabled = False
        End If
    End Sub

End Class
