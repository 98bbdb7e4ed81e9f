' Handles the work-orders tab. It builds the warranty dropdown from active warranty promotions and
' applies the chosen one to the current order. It also sends supervised-order SMS or mail notices,
' opens the order photo viewer, manages the tab's hotkeys and drives the characteristic filter
' combos. Handlers that change data refresh the order list and raise RefreshNeeded so other
' listeners can reload. In the filter chain, the checkbox enables the combos, the type combo
' repopulates the characteristic combo, and its selection refreshes the orders unless FrmPB is
' visible.
Imports System.Drawing.Imaging
Imports modEntidad
Imports modComunicacion
Imports modEntities
Imports modFunciones
Imports modImagenes
Imports modEstilos
Imports modPermisos
Imports modRecursos
Imports modTesoreria
Imports modWebServices

Partial Public Class FrmAdmOrdenesProducto
    Inherits System.Windows.Forms.Form

    Public WithEvents tbpOTrabajos As System.Windows.Forms.TabPage

    Public Delegate Sub RefreshNeededEventHandler(motivo As modEntities.ClsEnumerados.MotivoRefresh)

    ''' <summary>
    ''' The menu is rebuilt on every opening so it matches the current promotions; with no
    ''' promotions the button is disabled instead.
    ''' </summary>
    Private Sub btnGarantias_DropDownOpening(sender As Object, e As EventArgs) Handles btnGarantias.DropDownOpening
        Dim Promociones As New List(Of promocion_linea)
        Promociones = promocion_linea.FillListByTipo("GARANTIA", "", True, "ORDEN CLIENTE")
        If Promociones.Count > 0 Then
            btnGarantias.Enabled = True
            Dim SubBtnGarantia As ToolStripMenuItem
            ' Clearing first keeps repeated openings from stacking duplicate items.
            btnGarantias.DropDownItems.Clear()
            For Each pro As promocion_linea In Promociones
                SubBtnGarantia = New ToolStripMenuItem
                SubBtnGarantia.Name = "btnGarantias" & pro.descripcion
                ' The promotion object rides in Tag so the click handler can read it back.
                SubBtnGarantia.Tag = pro
                ' Math.Round uses banker's rounding, so descuento 12.5 with tipo PORCENTAJE shows
                ' "name 12%"; other tipos get no suffix.
                SubBtnGarantia.Text = pro.descripcion & " " & Math.Round(pro.descuento, 0) & IIf(pro.tipo = "PORCENTAJE", "%", "")
                SubBtnGarantia.ToolTipText = "Descuento del " & pro.descuento & " %"
                AddHandler SubBtnGarantia.Click, AddressOf btnGarantiaTrabajo_Click
                btnGarantias.DropDownItems.Add(SubBtnGarantia)
            Next
        Else
            btnGarantias.Enabled = False
        End If
    End Sub

    Private Sub btnGarantiaTrabajo_Click(sender As Object, e As EventArgs)

        ' Nothing happens unless Tag holds a promocion_linea and the user passes the
        ' INDICAR_GARANTIA_TRABAJO permission check.
        If sender.tag IsNot Nothing AndAlso TypeOf (sender.tag) Is promocion_linea AndAlso ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "INDICAR_GARANTIA_TRABAJO", True, "", "Creado dinamicamente, agregar descripcion") Then

            Try
                Cls.AplicaPromocionTrabajo(sender.tag)
                MessageBox.Show(My.Resources.Resources.EXITO_GUARDAR, "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The RefreshNeeded event and the order refresh run only after
                ' AplicaPromocionTrabajo returns without throwing.
                RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.EnvioMensajeSuperv)
                RefrescarOrdenes()

            Catch ex As Exception
                ' On failure the exception text is appended to the error message, and no refresh
                ' happens.
                MessageBox.Show(My.Resources.Resources.ERROR_GUARDAR & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End If
    End Sub

    Private Sub btnEnviarMensaje_Click(sender As Object, e As EventArgs) Handles btnEnviarMensajeSupervisado.Click
        Dim LstOts As New List(Of orden)
        Dim RtaSMS As String = ""
        ' Only the grid's current row is sent, as a one-item list.
        LstOts.Add(dgvOTrabajo.CurrentRow.DataBoundItem)

        ' SMS is offered only when the parameter value equals "SI".
        If parametro.GetValor("USA_SMS_ORDEN_SUPERVISADA", "NO", "Indica si utiliza el servicio de envios de sms. (Valors SI/NO") = "SI" Then
            If MessageBox.Show("Desea enviar SMS de aviso de Orden Supervisada a el/los Cliente/s?", "Mensaje OT Supervisada", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                RtaSMS = Cls.EnviarSMSOrdenSupervisada(LstOts)
            End If
        End If

        ' An empty reply, whether SMS is off, the user declined or nothing came back, shows no
        ' message.
        If Not RtaSMS.Length = 0 Then
            MessageBox.Show(RtaSMS, "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' The search and the refresh event run whether or not an SMS was sent.
        btnBuscar_Click(Nothing, Nothing)
        RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.EnvioMensajeSuperv)

    End Sub

    Private Sub btnEnviarMailOTSup_Click(sender As Object, e As EventArgs) Handles btnEnviarMailOTSup.Click
        ' The list is reloaded and listeners notified only when the mail call returns True.
        If ClsOT.EnviarMailOTSupervisada() Then
            btnBuscar_Click(Nothing, Nothing)
            RaiseEvent RefreshNeeded(ClsEnumerados.MotivoRefresh.EnvioMensajeSuperv)
        End If
    End Sub

    Private Sub btnVerFotos_Click(sender As Object, e As EventArgs) Handles btnVerFotos.Click
        Dim ImgTomada = New ClsImagenFoto
        ImgTomada.PermiteImagen = True
        Dim FrmImg As New FrmImagenesOrden(Cls.Orden, True, True, "ORDEN.CARACTERISTICA", True, True)
        ' The dialog is modal, so Dispose runs only after the user closes it.
        FrmImg.ShowDialog()
        FrmImg.Dispose()
    End Sub

    Private Sub HabilitarOpcionesLinea()
        For Each item As ToolStripItem In cmsOrdenLinea.Items
            item.Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' With agregarTodo the form-level key-down handling and basic hotkeys are installed too; the
    ''' four action hotkeys are registered either way.
    ''' </summary>
    Private Sub ColocarHotKeys(ByVal agregarTodo As Boolean)

        If agregarTodo Then
            ClsEst.ManejarKeyDown(tbpOTrabajos.FindForm, True)
            Call ClsEst.HotKeysBasicas(tbpOTrabajos, tbpOTrabajos.FindForm)
        End If

        ClsEst.AddHotKey(tbpOTrabajos.FindForm, btnOTNueva, "NUEVO", "Nueva Orden de Trabajo")
        ClsEst.AddHotKey(tbpOTrabajos.FindForm, btnIniciarServicio, "ACCION 1", btnIniciarServicio.Text)
        ClsEst.AddHotKey(tbpOTrabajos.FindForm, btnIndicarMecanico, "ACCION 2", btnIndicarMecanico.Text)
        ClsEst.AddHotKey(tbpOTrabajos.FindForm, btnFinalizarServicio, "ACCION 3", btnFinalizarServicio.Text)
    End Sub

    Public Sub tbcPestanias_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbcPestanias.KeyDown
        If e.KeyCode = Keys.F4 Then
            GridFinder1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Turns off the key-down handling that ColocarHotKeys(True) enabled.
    ''' </summary>
    Private Sub QuitarHotKeys()
        ClsEst.ManejarKeyDown(tbpOTrabajos.FindForm, False)
    End Sub

    Public Sub tbcPestanias_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbcPestanias.SelectedIndexChanged
        ' DirectCast requires the tab's parent to be a TabControl. Entering this tab installs
        ' hotkeys, logs the access and refreshes; leaving it removes the key handling.
        If DirectCast(tbpOTrabajos.Parent, TabControl).SelectedTab Is tbpOTrabajos Then
            ColocarHotKeys(True)
            Call New log_acceso().LoguearFormularioAutorizacionParametro("FORMULARIO", Me, "")
            RefrescarOrdenes()
        Else
            QuitarHotKeys()
        End If
    End Sub

    Private Sub chkOrdenCaract_CheckedChanged(sender As Object, e As EventArgs) Handles chkOrdenCaract.CheckedChanged
        cbxOrdTipoCaracteristica.Enabled = chkOrdenCaract.Checked
        cbxOrdCaracteristica.Enabled = chkOrdenCaract.Checked
        ' Checking reloads the characteristic list, whose selection change may refresh. Unchecking
        ' refreshes directly unless FrmPB is showing.
        If chkOrdenCaract.Checked Then
            cbxOrdTipoCaracteristica_SelectedIndexChanged(Nothing, Nothing)
        Else
            If Not FrmPB.Visible Then RefrescarOrdenes()
        End If
    End Sub

    Private Sub cbxOrdTipoCaracteristica_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxOrdTipoCaracteristica.SelectedIndexChanged
        With cbxOrdCaracteristica
            .ValueMember = "id"
            .DisplayMember = "descripcion"
            Dim List = ClsEnumerados.Instancia.lstCaracteristicaActivas.FindAll(Function(x) x.tipo = cbxOrdTipoCaracteristica.Text)
            List.Insert(0, New caracteristica With {.descripcion = "(Todos)"})
            ' Assigning DataSource can fire cbxOrdCaracteristica's SelectedIndexChanged and
            ' thereby refresh the orders.
            .DataSource = List
            ' First cannot fail because the placeholder guarantees at least one entry.
            Dim Largest As String = List.Select(Function(car) car.descripcion).OrderByDescending(Function(descripcion) descripcion.Length).First
            Dim size As SizeF
            ' A 1x1 bitmap gives a Graphics object for measuring text without drawing on screen.
            Using BmpMedida As New Bitmap(1, 1), GrMedida As Graphics = Graphics.FromImage(BmpMedida)
                size = GrMedida.MeasureString(Largest, .Font)
            End Using
            ' Adds 20 pixels of padding; a measured width of 143.4 becomes 163 after the implicit
            ' Integer conversion.
            .DropDownWidth = size.Width + 20
        End With
    End Sub

    Private Sub cbxOrdCaracteristica_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxOrdCaracteristica.SelectedIndexChanged
        ' Skips refreshing while the combo is hidden or FrmPB is visible.
        If cbxOrdCaracteristica.Visible And Not FrmPB.Visible Then RefrescarOrdenes()
    End Sub

    Private Sub CargarControlesFiltros()
        ' ToUpper makes the "ORDEN" match case-insensitive.
        cbxOrdTipoCaracteristica.DataSource = ClsEnumerados.Instancia.lstTiposCaracteristicas.FindAll(Function(x) x.ToUpper.Contains("ORDEN"))
    End Sub

End Class
