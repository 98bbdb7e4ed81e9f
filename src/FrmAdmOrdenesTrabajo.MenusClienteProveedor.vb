' Handles the client and supplier context menus of the work-order grid, plus a few related
' buttons. Each menu's Opening handler copies the current grid row into the shared Cls.Orden and
' refreshes it. It then enables, shows or relabels items from the order's state, its invoicing and
' prefacturing flags, its annulment and the branch of its last line. The click handlers act on
' that same Cls.Orden. Saving handlers open a transaction with Cls.IniciarTrn, commit or roll
' back, show a message and call BuscarOrdenes on success to reload the grid.
Imports System.ComponentModel
Imports modFunciones
Imports modComunicacion
Imports modEstilos
Imports modEntidad
Imports modEntities
Imports modImagenes
Imports modReportes
Imports System.Drawing
Imports modPermisos

Partial Public Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form

#Region " Funciones Auxiliares "

#Region " Solo Ordenes Pasadas "

#Region " Cliente "

    ''' <summary>
    ''' Acts only when the sender's Tag holds an orden_caracteristica; that characteristic is
    ''' finalized with its own observacion_inicio as the observation. The grid reloads only when
    ''' FinalizarCaracteristicaOrden returns True, and a Tag of any other type does nothing.
    ''' </summary>
    Private Sub btnOrdCCFinalizar_Click(sender As Object, e As EventArgs)
        If sender.tag IsNot Nothing AndAlso TypeOf (sender.tag) Is orden_caracteristica Then
            If Cls.FinalizarCaracteristicaOrden(DirectCast(sender.tag, orden_caracteristica), DirectCast(sender.tag, orden_caracteristica).observacion_inicio, True) Then
                BuscarOrdenes(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both due-date warning buttons, and the sender decides the prompt ending,
    ''' the default days and the additional field written. For example, clicking btnOrdVenceTaller
    ''' with vAdicDiasVenceTaller = 3 opens the dialog prefilled with 3 and stores the answer under
    ''' vNombreAdicVenceTaller.
    ''' </summary>
    Private Sub btnOrdVenceCliente_Click(sender As Object, e As EventArgs) Handles btnOrdVenceCliente.Click, btnOrdVenceTaller.Click
        Dim l As String = "Indique cuántos días antes desea que el sistema le avise que se aproxima la fecha del compromiso con el "
        Dim vDias As Integer = 0
        Dim vCampo As String = ""

        If sender Is btnOrdVenceCliente Then
            l &= "cliente."
            vDias = Cls.Orden.vAdicDiasVenceCli
            vCampo = orden.vNombreAdicVenceCli
        Else
            l &= "taller."
            vDias = Cls.Orden.vAdicDiasVenceTaller
            vCampo = orden.vNombreAdicVenceTaller
        End If

        ' The entered number comes back through dlg.Tag, not through a return value, and is read
        ' only when the dialog closes with OK.
        Dim dlg As New FrmIngresar(l, "Días", vDias, "I"c, Nothing, False, True)
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The field is set on Cls.Orden before IniciarTrn, and Update then writes the order on
            ' the session connection and transaction.
            Cls.Orden.setAdicional(vCampo, dlg.Tag)
            ' The success message and the reload sit outside the Try. An exception raised by
            ' BuscarOrdenes therefore never reaches the Catch and never triggers a rollback after
            ' the commit.
            Dim exito As Boolean = False
            Cls.IniciarTrn()
            Try
                Cls.Orden.Update(ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.getTrn)
                Cls.gettrn.Commit()
                exito = True
            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show(My.Resources.ERROR_GUARDAR & vbNewLine & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            If exito Then
                MessageBox.Show(My.Resources.EXITO_GUARDAR, "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)
                BuscarOrdenes(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnImagenes.Click
        ' The image window is opened non-modally with the current order's photo list, and the
        ' order-specific button hiding runs only after Show.
        Dim v As New FrmImagenes(True, False, "IMAGEN.", True, True, True, False, False, True)
        v.CargarImagenes(Cls.Orden.lst_Foto)
        v.Show()
        v.ocultarBotonesParaOrdenTrabajo()
    End Sub

#End Region

#End Region

#Region " Ordenes Activas Vista "

#Region " Pruebas "

    Private Sub btnCopiarDNI_Click(sender As Object, e As EventArgs) Handles btnCopiarDNI.Click
        ' Copies the DNI cell of the selected row to the clipboard; this requires dgvOrdenes to
        ' have a current row.
        Clipboard.SetDataObject(dgvOrdenes.CurrentRow.Cells(colDni.Index).Value)
    End Sub

    Private Sub btnCopiarNroOrden_Click(sender As Object, e As EventArgs) Handles btnCopiarNroOrden.Click
        Clipboard.SetDataObject(dgvOrdenes.CurrentRow.Cells(colOrdNro.Index).Value)
    End Sub

    Private Sub btnVerOrden_Click(sender As Object, e As EventArgs) Handles btnVerOrden.Click
        ' Toggles the preview panel; the arrow image and the tooltip always describe what the next
        ' click will do.
        If spcOrdenes.Panel2Collapsed Then
            btnVerOrden.Image = My.Resources.right
            ToolTip1.SetToolTip(btnVerOrden, "Ocultar Vista Previa Ordenes")
            spcOrdenes.Panel2Collapsed = False
        Else
            btnVerOrden.Image = My.Resources.left
            ToolTip1.SetToolTip(btnVerOrden, "Mostrar Vista Previa Ordenes")
            spcOrdenes.Panel2Collapsed = True
        End If
    End Sub

#End Region

#Region " Ordenes Activas "

#Region " ST "

    ''' <summary>
    ''' The list is refreshed on every check change, and the ST combo stays usable only while the
    ''' checkbox is checked.
    ''' </summary>
    Private Sub chkST_CheckedChanged(sender As Object, e As EventArgs) Handles chkST.CheckedChanged
        RefrescarOrdenes()
        If chkST.Checked Then cbxST.Enabled = True Else cbxST.Enabled = False
    End Sub

    Private Sub cbxST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxST.SelectedIndexChanged
        RefrescarOrdenes()
    End Sub

#End Region

#Region " Cliente "

    Private Sub btnCambiarCliente_Click(sender As Object, e As EventArgs) Handles btnCambiarCliente.Click
        'Solo si se encuentra dcuenta de Admin, o tiene el permiso otorgado mediante la autorizacion expresa de cambio de cliente.
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "CAMBIAR CLIENTE ORDEN", True, "", "Creado dinamicamente, agregar descripcion") Then
            ' The chosen client comes back in the dialog's Tag, and the confirmation defaults to
            ' No. When CaracteristicaCambioCliente returns Nothing, nothing is saved and no
            ' message is shown.
            Dim v As New DlgCliente
            If v.ShowDialog = DialogResult.OK Then
                Dim vCliente As cliente = v.Tag
                If MessageBox.Show("¿Confirma que desa cambiar la orden Nro " & Cls.Orden.nro_orden & " al cliente " & vCliente.ApeyNom & "?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Dim caract As orden_caracteristica = Cls.CaracteristicaCambioCliente(Cls.Orden)
                    If caract IsNot Nothing Then
                        Dim exito As Boolean = False
                        Cls.IniciarTrn()
                        Try
                            Cls.CambiarClienteOrden(Cls.Orden, vCliente, caract, Nothing)
                            Cls.gettrn.Commit()
                            exito = True
                        Catch excp As Exception
                            Cls.gettrn.Rollback()
                            MessageBox.Show(My.Resources.ERROR_GUARDAR & vbNewLine & excp.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End Try
                        If exito Then
                            MessageBox.Show(My.Resources.EXITO_GUARDAR, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            BuscarOrdenes(Nothing, Nothing)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Permite prefacturar solo si la orden se encuentra lista para entrega, no facturada y no prefacturada, actualizar aquí debido a que en caso de actualizarse de otro usuario,
    ''' se actualizará el submenu de prefactura.
    ''' </summary>
    Private Sub cmsOrdenes_Cli_Opening(sender As Object, e As CancelEventArgs) Handles cmsOrdenes_Cli.Opening
        ' With an empty grid, Cls.Orden is cleared and the opening is cancelled, so the menu never
        ' shows without an order. Refresh reloads the row so that changes by other users are
        ' reflected.
        If dgvOrdenes.RowCount > 0 Then
            Cls.Orden = dgvOrdenes.CurrentRow.DataBoundItem
            Cls.Orden.Refresh()

            ' Prefactura starts disabled on every opening and is enabled again only by the LISTA
            ' PARA ENTREGA check further down.
            btnPreFacturaOrden_Cli.Enabled = False
            btnCambiarCliente.Visible = ClsVariablesSesion.Instancia.Usuario.superusuario
            With Cls.Orden
                btnCambiarCliente.Enabled = .v_Estado <> "ENTREGADA"

                ' Reingresar, undo and ready-for-delivery actions are offered only when the
                ' order's last line belongs to the session's branch; otherwise they are disabled
                ' or hidden.
                If .vUltimaLinea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id Then
                    btnReingresarOrden_Cli.Enabled = (.TransicionPermitida("REINGRESADA", 0, 0)) And Not .vPrefacturada
                    If .vUltimaLinea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id Then
                        btnDeshacerLista_Cli.Visible = (.v_Estado = "LISTA PARA ENTREGA") And Not .vPrefacturada
                        ' Undo is offered only for intermediate states and only when the user
                        ' holds the permission built from the state name. For example, state EN
                        ' LOGISTICA requires "DESHACER ORDEN EN LOGISTICA".
                        btnDeshacerEstado.Visible = (Not {"INGRESADA", "LISTA PARA ENTREGA", "ENTREGADA"}.Contains(Cls.Orden.v_Estado.ToUpper) AndAlso ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "DESHACER ORDEN " & .v_Estado.ToUpper.Trim, False, "", "Creado dinamicamente, agregar descripcion"))
                    Else
                        btnDeshacerLista_Cli.Visible = False
                        btnDeshacerEstado.Visible = False
                    End If
                    ' The caption is updated even when the item is hidden, so it always names the
                    ' current state.
                    btnDeshacerEstado.Text = "Deshacer " & .v_Estado
                    btnOrdListaParaEntrega_Cli.Enabled = True
                    btnOrdListaParaEntrega_Cli.Visible = (.anulado And .v_Estado <> "ENVIADA") And (.v_Estado <> "LISTA PARA ENTREGA") And (.v_Estado <> "ENTREGADA")
                Else
                    btnReingresarOrden_Cli.Enabled = False
                    btnDeshacerLista_Cli.Visible = False
                    btnOrdListaParaEntrega_Cli.Visible = False
                    btnOrdListaParaEntrega_Cli.Enabled = False
                End If
                If .v_Estado = "LISTA PARA ENTREGA" Then
                    ' Besides the state, prefactura also requires the order's last line to be at
                    ' the session's branch.
                    btnPreFacturaOrden_Cli.Enabled = (.vUltimaLinea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id) AndAlso Not .facturada _
                                                 AndAlso Not .vPrefacturada
                End If

                btnImprimirOrden_Cli.Enabled = True
                btnNuevaTarea_Cli.Enabled = True

                btnNuevaTarea_Cli.Enabled = True
                ' A workshop task needs at least one order line with proveedor_id greater than
                ' zero.
                btnNuevaTareaTaller_Cli.Enabled = Not (.lst_OrdenLinea.Find(Function(x) x.proveedor_id > 0) Is Nothing)

                btnComunicacionOrden.Enabled = True
                btnOrdSuspension.Enabled = (.v_Estado <> "LISTA PARA ENTREGA") And (.v_Estado <> "ENTREGADA")

                btnSeniarOrden_Cli.Enabled = Not .facturada And Not .vPrefacturada And Not .anulado And .v_Estado <> "ENTREGADA"
                btnSeniarOrden_Cli_PruebaV.Enabled = Not .facturada And Not .vPrefacturada And Not .anulado And .v_Estado <> "ENTREGADA"
                btnModificarOrden_Cli.Enabled = (.v_Estado <> "LISTA PARA ENTREGA") And (.v_Estado <> "ENTREGADA") And Not .anulado And Not .vPrefacturada
                btnSuspender_Cli.Enabled = (.v_Estado <> "ENTREGADA") And Not .vPrefacturada
                ' The same item either suspends the order or undoes its suspension, depending on
                ' anulado.
                If .anulado Then
                    btnSuspender_Cli.Text = "Deshacer Suspensión de Servicio"
                    btnSuspender_Cli.Image = My.Resources.deshacer_negro
                Else
                    btnSuspender_Cli.Text = "Suspender Servicio"
                    btnSuspender_Cli.Image = My.Resources.cross
                End If
                ' Agile service is allowed only in INGRESADA, EN LOGISTICA or REINGRESADA and only
                ' on orders that are not annulled.
                btnServicioAgilOrden_Cli.Enabled = (.v_Estado = "INGRESADA" Or .v_Estado = "EN LOGISTICA" Or .v_Estado = "REINGRESADA") And Not .anulado
                ' The withdrawal certificate appears only for delivered orders whose total price
                ' is zero.
                btnOrdConstanciaRetiro_Cli.Visible = (.v_Estado = "ENTREGADA" AndAlso .v_precioTotal = 0)
            End With
        Else
            Cls.Orden = Nothing
            e.Cancel = True
        End If
    End Sub

    Private Sub btnReingresarOrden_Cli_Click(sender As Object, e As EventArgs) Handles btnReingresarOrden_Cli.Click
        ' OrElse short-circuits, so the FrmAutorizar dialog is shown only when the user lacks the
        ' REINGRESAR ORDEN permission.
        Dim v As New FrmAutorizar(ClsVariablesSesion.Instancia, "REINGRESAR ORDEN", "")
        If usuario_autorizado.EstaAutorizado("REINGRESAR ORDEN", "Permite el retorno de una Orden de Trabajo que se encontraba en la ubicación LISTA PARA ENTREGA.", 0) OrElse v.ShowDialog = DialogResult.OK Then
            ' Cls.Orden is re-read from the current row right before reingresar, and the grid
            ' reloads only when ReingresarOrden reports success.
            Cls.Orden = dgvOrdenes.CurrentRow.DataBoundItem
            If Cls.ReingresarOrden() Then BuscarOrdenes(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnPreFacturaOrden_Cli_DropDownOpening(sender As Object, e As EventArgs) Handles btnPreFacturaOrden_Cli.DropDownOpening
        ' The caption relies on Cls.Orden having been set by the menu's Opening handler and picks
        ' up the client name each time the submenu opens.
        btnPrefactura_Cli.Text = "Para " & Cls.Orden.v_ClienteAyN
    End Sub

    Private Sub btnOrdConstanciaRetiro_Cli_Click(sender As Object, e As EventArgs) Handles btnOrdConstanciaRetiro_Cli.Click
        ' Builds the withdrawal report from Cls.Orden and shows it in a non-modal viewer.
        Dim frmV As New FrmConsultaReports
        Dim rptR As New rptRetiraCompostura(ClsVariablesSesion.Instancia)
        rptR.CargarDatos(Cls.Orden)
        frmV.ReportViewer1.Report = rptR
        frmV.ReportViewer1.RefreshReport()
        frmV.Show()
    End Sub

#End Region

#Region " Proveedor "

    Private Sub cmsOrdenes_Prov_Opening(sender As Object, e As CancelEventArgs) Handles cmsOrdenes_Prov.Opening
        ' Unlike the client menu, this one checks CurrentRow rather than RowCount. It has no
        ' branch-dependent reingresar or ready items, and prefacturing does not block modification
        ' here.
        If dgvOrdenes.CurrentRow IsNot Nothing Then
            Cls.Orden = dgvOrdenes.CurrentRow.DataBoundItem
            Cls.Orden.Refresh()

            btnCambiarCliente.Visible = ClsVariablesSesion.Instancia.Usuario.superusuario
            With Cls.Orden
                btnCambiarCliente.Enabled = .v_Estado <> "ENTREGADA"

                ' Only the undo items depend on the order's last line being at the session's
                ' branch.
                If .vUltimaLinea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id Then
                    btnDeshacerLista_Prov.Visible = (.v_Estado = "LISTA PARA ENTREGA") And Not .vPrefacturada
                    btnDeshacerEstado.Visible = (Not {"INGRESADA", "LISTA PARA ENTREGA", "ENTREGADA"}.Contains(Cls.Orden.v_Estado.ToUpper) AndAlso ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "DESHACER ORDEN " & .v_Estado.ToUpper.Trim, False, "", "Creado dinamicamente, agregar descripcion"))
                Else
                    btnDeshacerLista_Prov.Visible = False
                    btnDeshacerEstado.Visible = False
                End If
                btnDeshacerEstado.Text = "Deshacer " & .v_Estado

                btnModificarOrden_Prov.Enabled = (.v_Estado <> "LISTA PARA ENTREGA") And (.v_Estado <> "ENTREGADA") And Not .anulado
                btnAnular_Prov.Enabled = (.v_Estado <> "ENTREGADA")
                If .anulado Then
                    btnAnular_Prov.Text = "Deshacer Suspensión de Servicio"
                    btnAnular_Prov.Image = My.Resources.deshacer_negro
                Else
                    btnAnular_Prov.Text = "Suspender Servicio"
                    btnAnular_Prov.Image = My.Resources.cross
                End If

                ' Shown only while some CONTROL DE CALIDAD ORDEN characteristic has usuario_fin_id
                ' = 0, meaning it is still unfinished.
                btnControlCalidad_Prov.Visible = .lst_OrdenCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "CONTROL DE CALIDAD ORDEN" And x.usuario_fin_id = 0)
                btnNuevaTarea_Prov.Enabled = True
                btnNuevaTareaCliente_Prov.Enabled = True
                ' As in the client menu, a workshop task needs at least one line with a supplier.
                btnNuevaTareaTaller_Prov.Enabled = Not (.lst_OrdenLinea.Find(Function(x) x.proveedor_id > 0) Is Nothing)

                btnOrdSuspension.Enabled = (.v_Estado <> "LISTA PARA ENTREGA") And (.v_Estado <> "ENTREGADA")

                btnImprimirOrden_Prov.Enabled = True
                btnImprimirTaller_Prov.Enabled = True
                'imprimir Envio al Proveedor
                btnImprimirEnvio_Prov.Enabled = Not (.lst_OrdenLinea.Find(Function(x) x.estado = "ENVIADA") Is Nothing)

                btnAgregarDialogo_Prov.Enabled = True
                ' The shipping and receiving submenus are built last, so they see the refreshed
                ' Cls.Orden.
                CrearSubmenuesEnvioRecep(sender, e)
            End With
        Else
            Cls.Orden = Nothing
            e.Cancel = True
        End If
    End Sub

#End Region

#End Region

#End Region

#End Region

End Class
