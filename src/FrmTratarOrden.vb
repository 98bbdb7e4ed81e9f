' Lets the user pick which work orders move to a new state (logistics, sent, received, ready for
' delivery, delivered, re-entered) by moving them from a candidate grid to a grid of orders to
' process. The constructor fixes the mode from the target state and the optional workshop. Load
' fills the candidate list, and Shown assigns default deposits. Each order is validated on the way
' into the right-hand grid, and totals are refreshed whenever that grid rebinds. On Aceptar the
' chosen list is returned in Tag with DialogResult OK, and FormClosing can still veto the close.
' Every step shares the cls service object for provider, branch, entity, current order and
' candidate list.
Imports Telerik.WinControls.UI
Imports Telerik.WinControls

Imports modEntities
Imports modFunciones
Imports modEstilos
Imports modPermisos

Public Class FrmTratarOrden
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared state for every step: Proveedor, Sucursal, Entidad, the current Orden and the
    ''' candidate list lst_Orden all live here and are read back by later handlers.
    ''' </summary>
    Dim cls As New ClsServicios
    ''' <summary>
    ''' Target state. It is compared as exact uppercase text in every branch of the form.
    ''' </summary>
    Private nuevoEst As String

    ''' <summary>
    ''' Left grid source. It wraps cls.lst_Orden directly, so adding or removing here changes that
    ''' list too.
    ''' </summary>
    Private bgsOrdenes As New BindingSource
    ''' <summary>
    ''' Right grid source holding the orders to process. Its list is what BtnAceptarClick returns in
    ''' Tag.
    ''' </summary>
    Private bgsOrdenesAtratar As New BindingSource

    ''' <summary>
    ''' The taller argument decides between workshop mode (Proveedor.id &gt; 0) and other-branch
    ''' mode for ENVIADA and RECIBIDA. It also decides whether totals show materials.
    ''' </summary>
    Public Sub New(ByVal nuevoEstado As String, Optional ByVal taller As modEntities.proveedor = Nothing)
        InitializeComponent()

        nuevoEst = nuevoEstado
        cls.Proveedor = taller
        cbxSucursal.Visible = False
        DepositoAtratar.Visible = False
        ' Defaults for the cost and material columns. The ENVIADA and RECIBIDA workshop branches
        ' below rebind them to per-workshop fields.
        colOrdCostoTrab.DataPropertyName = "v_costoTrabajosJC"
        colAtratCostoTrab.DataPropertyName = "v_costoTrabajosJC"
        colOrdCostoMat.DataPropertyName = "vCantMateriales"
        colAtratCostoMat.DataPropertyName = "vCantMateriales"

        Select Case nuevoEstado
            Case "EN LOGISTICA"
                Me.Text = "Enviar órdenes a logística"
                lblMensaje.Text = "Indique las órdenes que desea enviar a Logística."
            Case "ENVIADA"
                If cls.Proveedor.id > 0 Then
                    Me.Text = "Enviar órdenes a taller: " & cls.Proveedor.razon_social
                    lblMensaje.Text = "Indique las órdenes que desea enviar al taller " & cls.Proveedor.razon_social & "."
                    gbxOrdenAtratar.Text = "Órdenes a Enviar"
                    ' When sending to a workshop, the left grid shows what is still unassigned and
                    ' the right grid shows the last amounts assigned to this workshop.
                    colOrdCostoTrab.DataPropertyName = "vCostoTrabSinAsignarJC"
                    colAtratCostoTrab.DataPropertyName = "vUltimoCostoTrabTallerJC"
                    colOrdCostoMat.DataPropertyName = "vCantMaterialesSinAsignar"
                    colAtratCostoMat.DataPropertyName = "vUltCantMaterialesTaller"
                    colPrecioOrden.Visible = False
                    colPrecioAtratar.Visible = False
                    colFechaOrden.DataPropertyName = "fecha_trabajo"
                    colFechaOrden.HeaderText = "Compromiso"
                    colFechaAtratar.DataPropertyName = "fecha_trabajo"
                    colFechaAtratar.HeaderText = "Compromiso"
                Else 'enviar a otra sucursal
                    Me.Text = "Enviar órdenes a otra sucursal "
                    lblMensaje.Text = "Indique las órdenes que desea enviar a otra sucursal "
                    gbxOrdenAtratar.Text = "Órdenes a Enviar"
                    cbxSucursal.Visible = True
                End If
            Case "RECIBIDA"
                If cls.Proveedor.id > 0 Then
                    Me.Text = "Recibir órdenes de taller: " & cls.Proveedor.razon_social
                    lblMensaje.Text = "Indique las órdenes que recibe del taller " & cls.Proveedor.razon_social & "."
                    ' When receiving from a workshop, the left grid shows what was last sent and
                    ' the right grid shows what is being received back.
                    colOrdCostoTrab.DataPropertyName = "vUltimoCostoTrabTallerJC"
                    colAtratCostoTrab.DataPropertyName = "vUltimoCostoTrabTallerRecepcionJC"
                    colOrdCostoMat.DataPropertyName = "vUltCantMaterialesTaller"
                    colAtratCostoMat.DataPropertyName = "vUltCantMaterialesTallerRecepcion"
                    colPrecioOrden.Visible = False
                    colPrecioAtratar.Visible = False
                    colFechaOrden.DataPropertyName = "fecha_trabajo"
                    colFechaOrden.HeaderText = "Compromiso"
                    colFechaAtratar.DataPropertyName = "fecha_trabajo"
                    colFechaAtratar.HeaderText = "Compromiso"
                Else
                    Me.Text = "Recibir órdenes de otra sucursal"
                    lblMensaje.Text = "Indique las órdenes que recibe de otra sucursal "
                    gbxOrdenAtratar.Text = "Órdenes a Recibir"
                    cbxSucursal.Visible = True
                End If
                ' Applies to both workshop and branch receipt, overriding any group box text set
                ' above.
                gbxOrdenAtratar.Text = "Órdenes a Recibir"

            Case "LISTA PARA ENTREGA"
                Me.Text = "Indicar órdenes como listas para entrega"
                gbxOrdenAtratar.Text = "Órdenes Listas para Entrega"
                lblMensaje.Text = "Indique las órdenes que están listas para entregarse al cliente."

            Case "ENTREGADA"
                Me.Text = "Entregar órdenes"
                gbxOrdenAtratar.Text = "Órdenes a Entregar"
                lblMensaje.Text = "Indique las órdenes que va a entregar al cliente."
            Case "REINGRESADA"
                Me.Text = "Reingresar órdenes"
                gbxOrdenAtratar.Text = "Órdenes a Reingresar"
                lblMensaje.Text = "Indique las órdenes que vuelven a ingresar."
        End Select

        ' Only the designer columns are shown, so the DataPropertyName values set above decide
        ' what each column displays.
        dgvOrdenes.AutoGenerateColumns = False
        dgvOrdenesATratar.AutoGenerateColumns = False

    End Sub

    ''' <summary>
    ''' Stays False during Load, so the CargarDepositoOrdenes call there, and any event raised while
    ''' binding, does nothing. Deposit loading is deferred to Shown.
    ''' </summary>
    Private refrescar As Boolean = False
    Private Sub FrmTratarOrden_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        lblMensaje.ForeColor = Color.LightSteelBlue
        lblTitCosto.ForeColor = ColorTranslator.FromOle(RGB(240, 204, 0))
        lblCostoTotal.ForeColor = ColorTranslator.FromOle(RGB(240, 204, 0))

        dgvMateriales.BackgroundColor = Me.BackColor

        ' Set to Nothing just before the branch list is read from the same property.
        ClsVariablesSesion.Instancia.Empresa.lstSucursalActivas = Nothing
        With cbxSucursal
            .ValueMember = "id"
            .DisplayMember = "descripcion"
            ' The session's own branch is excluded, so orders can only be sent to or received from
            ' a different branch.
            .DataSource = ClsVariablesSesion.Instancia.Empresa.lstSucursalActivas.Where(Function(s) s.id <> ClsVariablesSesion.Instancia.Sucursal.id).ToList
        End With

        ' In branch mode the left grid stays empty until cbxSucursal_SelectedIndexChanged loads it
        ' for the chosen branch.
        If Not cbxSucursal.Visible Then
            With cls
                .CargarOrdenesSegunEstado(Me.nuevoEst, .Proveedor, .Sucursal)
                If .Proveedor.id > 0 Then
                    ' Entidad becomes the workshop's entity in workshop mode, or Nothing
                    ' otherwise. DepositosSegunEstado later receives it.
                    .Entidad = .Proveedor.Entidad
                Else
                    .Entidad = Nothing
                End If
                bgsOrdenes.DataSource = .lst_Orden
            End With
        End If

        ' The right grid always starts empty.
        bgsOrdenesAtratar.DataSource = New List(Of orden)
        dgvOrdenes.DataSource = bgsOrdenes
        dgvOrdenesATratar.DataSource = bgsOrdenesAtratar

        ' Initial button states follow the counts. DgvOrdenesSelectionChanged keeps them current
        ' afterwards.
        btnAgregar.Enabled = bgsOrdenes.Count > 0
        btnAgregarOrden.Enabled = bgsOrdenes.Count > 0
        btnQuitar.Enabled = bgsOrdenesAtratar.Count > 0
        btnQuitarOrden.Enabled = bgsOrdenesAtratar.Count > 0
        btnAceptar.Enabled = bgsOrdenesAtratar.Count > 0

        pnlNroOrden.Visible = False

        CargarDepositoOrdenes()
        dgvMateriales.Visible = False

        CalcularTotales()

        SetearEstiloGrilla()

        dgvOrdenes.[Select]()
        refrescar = True
    End Sub

    ''' <summary>
    ''' Runs after Load has finished, so turning refrescar on here is what makes the first deposit
    ''' assignment actually happen.
    ''' </summary>
    Private Sub FrmTratarOrden_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        refrescar = True
        CargarDepositoOrdenes()
    End Sub

    ''' <summary>
    ''' Gets the deposits valid for the target state and gives every candidate order its default
    ''' deposit, or deposit id 0 when none applies. If no deposits exist, the user is told and
    ''' Aceptar is hidden so nothing can be confirmed.
    ''' </summary>
    Private Sub CargarDepositoOrdenes()
        ' Runs only after Load. In branch mode it runs only for RECIBIDA once a branch with id > 0
        ' is chosen; a hidden combo means workshop or plain mode, where it always runs.
        If refrescar AndAlso (Not cbxSucursal.Visible Or (nuevoEst = "RECIBIDA" And cls.Sucursal.id > 0)) Then
            Dim lst_deposito As New List(Of deposito)
            lst_deposito = cls.DepositosSegunEstado(nuevoEst, cls.Entidad, 0)
            depositos = lst_deposito
            If lst_deposito IsNot Nothing AndAlso lst_deposito.Count > 0 Then
                For Each orden In cls.lst_Orden
                    ' cls.Orden is pointed at each order before the default deposit is asked for.
                    cls.Orden = orden
                    orden.v_Deposito = cls.DepositoPorDefecto(nuevoEst, lst_deposito)
                    If orden.v_Deposito IsNot Nothing Then
                        orden.v_DepositoId = orden.v_Deposito.id
                    Else
                        orden.v_DepositoId = 0
                    End If
                Next
                ' Only the ready-for-delivery mode shows the deposit picker next to the orders to
                ' process.
                If nuevoEst = "LISTA PARA ENTREGA" Then
                    With DepositoAtratar
                        .DataSource = lst_deposito
                        .DisplayMember = "v_NroNombre"
                        .ValueMember = "id"
                        .Visible = True
                    End With
                End If
                btnAceptar.Visible = True
            Else
                Dim strSucursal As String = " en esta sucursal."
                ' Branch receipt names the chosen branch in the message; every other mode says
                ' "this branch".
                If cbxSucursal.Visible AndAlso nuevoEst = "RECIBIDA" Then
                    strSucursal = " en la sucursal " & cbxSucursal.Text & "."
                End If
                MessageBox.Show("No se encontraron depósitos para: ORDEN " & nuevoEst & strSucursal, "Atención")
                btnAceptar.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both grids share a single cell style instance: dark background, white text and yellow
    ''' selection text.
    ''' </summary>
    Private Sub SetearEstiloGrilla()
        Dim cellStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
        With cellStyle
            .Alignment = DataGridViewContentAlignment.MiddleLeft
            .BackColor = Color.FromArgb(64, 64, 64)
            .Font = New Font("Verdana", 8, FontStyle.Regular, GraphicsUnit.Point, 0)
            .ForeColor = Color.White
            .SelectionBackColor = Color.FromArgb(84, 84, 84)
            .SelectionForeColor = Color.FromArgb(240, 204, 0)
            .WrapMode = DataGridViewTriState.[False]
        End With
        dgvOrdenes.DefaultCellStyle = cellStyle
        dgvOrdenesATratar.DefaultCellStyle = cellStyle

    End Sub

    ''' <summary>
    ''' Lets the caller read the branch chosen in branch mode after the dialog closes.
    ''' </summary>
    Public ReadOnly Property Sucursal As sucursal
        Get
            Return cls.Sucursal
        End Get
    End Property

    ''' <summary>
    ''' Button and context menu states are re-evaluated on every selection change, which is how they
    ''' follow adds and removals.
    ''' </summary>
    Private Sub DgvOrdenesSelectionChanged(sender As Object, e As EventArgs) Handles dgvOrdenes.SelectionChanged
        btnAgregarOrden.Enabled = bgsOrdenes.Count > 0
        btnAgregar.Enabled = bgsOrdenes.Count > 0
        btnQuitarOrden.Enabled = bgsOrdenesAtratar.Count > 0
        btnQuitar.Enabled = bgsOrdenesAtratar.Count > 0
        csmOrdenAtratar.Enabled = bgsOrdenesAtratar.Count > 0
        btnAceptar.Enabled = bgsOrdenesAtratar.Count > 0
    End Sub

    ''' <summary>
    ''' Moves the current candidate into the orders to process. A failing check for the target
    ''' state, or a cancelled deposit choice, returns early and leaves both grids unchanged.
    ''' </summary>
    Private Sub AgregarOrden(sender As Object, e As EventArgs) Handles btnAgregarOrden.Click

        If bgsOrdenes.Count > 0 Then
            ' cls.Orden must be set before the checks because they are called on cls without the
            ' order as an argument.
            cls.Orden = bgsOrdenes(bgsOrdenes.Position)
            With cls.Orden
                If nuevoEst = "LISTA PARA ENTREGA" Then
                    If Not cls.OrdenListaParaEntrega(False, False) Then
                        Return
                    End If
                ElseIf nuevoEst = "ENVIADA" And cls.Proveedor.id > 0 Then
                    If Not cls.AdecuarEnvio Then
                        Return
                    End If
                ElseIf nuevoEst = "RECIBIDA" And cls.Proveedor.id > 0 Then
                    If Not cls.OrdenTrabajosMaterialesCorrectos(False) Then Return
                    If Not cls.AdecuarRecepcion Then
                        Return
                    End If

                End If
                If Not ElegirDeposito() Then Return

            End With

            With cls
                txtNroOrden.Text = ""
                bgsOrdenesAtratar.Add(.Orden)
                ' Removing the candidate also removes it from cls.lst_Orden, so later searches and
                ' deposit loads no longer see it.
                bgsOrdenes.RemoveAt(bgsOrdenes.Position)
                bgsOrdenes.ResetBindings(False)
                ' Rebinding the right grid fires its DataBindingComplete, which recomputes the
                ' totals.
                bgsOrdenesAtratar.ResetBindings(False)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the selected order to the candidates unchanged. Changes made by the checks in
    ''' AgregarOrden stay on the order.
    ''' </summary>
    Private Sub QuitarOrden(sender As Object, e As EventArgs) Handles btnQuitarOrden.Click
        If bgsOrdenesAtratar.Count > 0 Then
            txtNroOrden.Text = ""
            bgsOrdenes.Add(bgsOrdenesAtratar(bgsOrdenesAtratar.Position))
            bgsOrdenesAtratar.RemoveAt(bgsOrdenesAtratar.Position)
            bgsOrdenesAtratar.ResetBindings(False)
            bgsOrdenes.ResetBindings(False)
        End If
    End Sub

    ''' <summary>
    ''' ESC closes, Enter adds the current row, and any other key opens the quick search panel
    ''' seeded with that character, with the caret placed after it.
    ''' </summary>
    Private Sub dgvOrdenes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dgvOrdenes.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then 'Cierra con ESC
            Me.Close()
        ElseIf e.KeyChar = ChrW(Keys.Enter) Then 'Selecciona la orden
            AgregarOrden(Nothing, Nothing)
        Else
            If Not pnlNroOrden.Visible Then
                pnlNroOrden.Visible = True
                txtNroOrden.Text = e.KeyChar
                txtNroOrden.[Select](txtNroOrden.Text.Length, 0)
                txtNroOrden.Focus()
            End If

        End If

    End Sub

    Private Sub DgvOrdenesCellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOrdenes.CellDoubleClick
        AgregarOrden(Nothing, Nothing)
    End Sub

    Private Sub DgvOrdenesATratarCellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOrdenesATratar.CellDoubleClick
        QuitarOrden(Nothing, Nothing)
    End Sub

    Private Sub btnAgregar_Click(sender As Object, e As EventArgs) Handles btnAgregar.Click
        AgregarOrden(Nothing, Nothing)
    End Sub

    Private Sub BtnQuitarClick(sender As Object, e As EventArgs) Handles btnQuitar.Click
        QuitarOrden(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Each keystroke restarts the idle timer, so the panel hides only after a pause in typing.
    ''' </summary>
    Private Sub TxtNroOrdenKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNroOrden.KeyPress
        tmrBuscar.[Stop]()
        tmrBuscar.Start()
        If e.KeyChar = ChrW(Keys.Enter) Then
            If txtNroOrden.Text.Trim() <> "" Then
                ' An apostrophe is matched as a hyphen. For example, typing 12'5 looks for orders
                ' whose nro_orden contains 12-5, and only the first match is added.
                txtNroOrden.Text = txtNroOrden.Text.Replace("'", "-")
                If bgsOrdenes.Count > 0 Then
                    ' cls.lst_Orden is searched, which only holds orders still in the left grid.
                    Dim ordenes = cls.lst_Orden.Where(Function(o) o.nro_orden.Contains(txtNroOrden.Text))
                    If ordenes.Count > 0 Then
                        Dim orden As orden = ordenes.First
                        If orden IsNot Nothing Then
                            ' Positioning the source on the match lets AgregarOrden pick it up
                            ' like a normal selection.
                            bgsOrdenes.Position = bgsOrdenes.IndexOf(orden)
                            AgregarOrden(Nothing, Nothing)
                        End If
                    Else
                        MessageBox.Show("No se encontro la orden numero: " & txtNroOrden.Text, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.[Exclamation])
                    End If
                End If
            End If
            txtNroOrden.Text = ""
            txtNroOrden.[Select]()
        End If
    End Sub

    ''' <summary>
    ''' Fires after typing stops. It hides the search panel, clears it and returns focus to the
    ''' candidate grid.
    ''' </summary>
    Private Sub TmrBuscarTick(sender As Object, e As EventArgs) Handles tmrBuscar.Tick
        If pnlNroOrden.Visible Then
            pnlNroOrden.Visible = False
            tmrBuscar.[Stop]()
            txtNroOrden.Text = ""
            dgvOrdenes.[Select]()
        End If
    End Sub

    Private Sub BtnModificarCostoAtratarClick(sender As Object, e As EventArgs) Handles btnModificarCostoAtratar.Click

    End Sub

    ''' <summary>
    ''' Points cls.Orden at the selected order to process. With no orders the menu is not shown.
    ''' </summary>
    Private Sub csmOrdenAtratar_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles csmOrdenAtratar.Opening
        If bgsOrdenesAtratar.Count > 0 Then
            cls.Orden = bgsOrdenesAtratar(bgsOrdenesAtratar.Position)
        Else
            e.Cancel = True
        End If
    End Sub


    ''' <summary>
    ''' Opens the order editor on cls.Orden.CloneAll. On OK the order returned in frm.Tag replaces
    ''' the list entry, gets the workshop attached, and goes straight on to the shipment editor.
    ''' </summary>
    Private Sub btnModificarOrden_Click(sender As Object, e As EventArgs) Handles btnModificarOrden.Click

        cls.Orden = bgsOrdenesAtratar(bgsOrdenesAtratar.Position)
        Dim frm As Form = ClsPermisos.loadForm(New FrmOrden(cls.Orden.CloneAll, False), True)
        If frm.ShowDialog = DialogResult.OK Then
            frm.Tag.v_Taller = cls.Proveedor
            bgsOrdenesAtratar(bgsOrdenesAtratar.Position) = frm.Tag
            btnModificarEnvios_Click(Nothing, Nothing)
        End If
        frm.Dispose()
        bgsOrdenesAtratar.ResetBindings(False)
    End Sub

    ''' <summary>
    ''' Same replace-on-OK pattern for shipment details, passing the workshop and the target state
    ''' to FrmEnvioOrden.
    ''' </summary>
    Private Sub btnModificarEnvios_Click(sender As Object, e As EventArgs) Handles btnModificarEnvios.Click
        cls.Orden = bgsOrdenesAtratar(bgsOrdenesAtratar.Position)
        Dim frm As Form = ClsPermisos.loadForm(New FrmEnvioOrden(cls.Orden.CloneAll, cls.Proveedor, nuevoEst), True)
        If frm.ShowDialog = DialogResult.OK Then
            frm.Tag.v_Taller = cls.Proveedor
            bgsOrdenesAtratar(bgsOrdenesAtratar.Position) = frm.Tag
            bgsOrdenesAtratar.ResetBindings(False)
        End If
        frm.Dispose()
    End Sub


    ''' <summary>
    ''' Loads the candidates for the chosen branch. It acts only in branch mode, since the combo is
    ''' hidden otherwise.
    ''' </summary>
    Private Sub cbxSucursal_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxSucursal.SelectedIndexChanged
        If cbxSucursal.Visible Then
            cls.Sucursal = CType(cbxSucursal.SelectedItem, sucursal)
            ' Entidad holds the branch's entity while orders are loaded. It is then replaced by
            ' the workshop's entity when one is set, or by Nothing.
            cls.Entidad = cls.Sucursal.Entidad
            With cls
                .CargarOrdenesSegunEstado(nuevoEst, .Proveedor, .Sucursal)
                If .Proveedor.id > 0 Then
                    .Entidad = .Proveedor.Entidad
                Else
                    .Entidad = Nothing
                End If
                bgsOrdenes.DataSource = .lst_Orden
            End With
            ' Only branch receipt assigns default deposits. Sending to a branch clears the deposit
            ' id on every candidate.
            If nuevoEst = "RECIBIDA" Then
                CargarDepositoOrdenes()
            Else
                For Each o In cls.lst_Orden
                    o.v_DepositoId = 0
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets each candidate row's material tooltip from vMaterialesSinAsignar.
    ''' </summary>
    Private Sub dgvOrdenes_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvOrdenes.DataBindingComplete
        For Each row As DataGridViewRow In dgvOrdenes.Rows
            row.Cells(colOrdCostoMat.Index).ToolTipText = DirectCast(row.DataBoundItem, orden).vMaterialesSinAsignar
        Next
        ' Once an order is chosen, the branch is locked, so the right grid never mixes orders from
        ' two branches.
        cbxSucursal.Enabled = dgvOrdenesATratar.Rows.Count = 0 'No cambiar la sucursal al cargar items
    End Sub

    ''' <summary>
    ''' Sets each chosen row's material tooltip from vUltMaterialesTaller and recomputes totals, so
    ''' the totals follow every change to the right grid.
    ''' </summary>
    Private Sub dgvOrdenesATratar_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvOrdenesATratar.DataBindingComplete
        For Each row As DataGridViewRow In dgvOrdenesATratar.Rows
            row.Cells(colAtratCostoMat.Index).ToolTipText = DirectCast(row.DataBoundItem, orden).vUltMaterialesTaller
        Next
        CalcularTotales()
    End Sub

    ''' <summary>
    ''' Counts both grids and totals the work cost of the chosen orders. In workshop mode it also
    ''' fills the materials grid from their materials.
    ''' </summary>
    Private Sub CalcularTotales()
        Dim lstOrdenes As List(Of orden) = bgsOrdenes.List
        lblCantOrd.Text = "Cantidad: " & lstOrdenes.Count

        lstOrdenes = bgsOrdenesAtratar.List
        lblCantAtratar.Text = "Cantidad: " & lstOrdenes.Count

        ' Receipts sum the received cost and every other state sums the last workshop cost,
        ' rounded to 2 places. For example, 12.341 + 7.5 gives 19.84.
        Dim costo As Decimal = Math.Round(lstOrdenes.Sum(Function(x) If(nuevoEst = "RECIBIDA", x.vUltimoCostoTrabTallerRecepcion, x.vUltimoCostoTrabTaller)), 2)
        lblCostoTotal.Text = FuncUtiles.codJulioCesar(costo)

        ' Materials are summarised only in workshop mode. Otherwise the grid stays hidden as set
        ' in Load.
        If cls.Proveedor.id > 0 Then
            Dim lst_OrdenMaterial = New List(Of orden_material)()
            If nuevoEst = "RECIBIDA" Then
                For Each orden As orden In lstOrdenes
                    lst_OrdenMaterial.AddRange(orden.vUltLstMaterialesTallerRecepcion)
                Next
            Else
                For Each orden As orden In lstOrdenes
                    lst_OrdenMaterial.AddRange(orden.vUltLstMaterialesTaller)
                Next
            End If

            If lst_OrdenMaterial.Count > 0 Then
                dgvMateriales.Visible = True

                ' Keeps only materials whose pertenece is TALLER and merges lines per material_id.
                ' For example, two lines of material 7 with cantidad 2 and v_costo 10.004, and
                ' cantidad 3 and v_costo 5.5, give one row with cantidad 5 and importe 15.50
                ' before it is formatted with codJulioCesar.
                dgvMateriales.DataSource = lst_OrdenMaterial _
                    .Where(Function(om) om.pertenece = "TALLER") _
                    .GroupBy(Function(om) om.material_id, Function(material_id, a) New With {
                        .material_id = material_id,
                        .Group = a
                    }) _
                    .Select(Function(a) New With {
                        .material = a.Group.First.v_material,
                        .cantidad = a.Group.Sum(Function(x) x.cantidad),
                        .importe = Math.Round(a.Group.Sum(Function(x) x.v_costo), 2)
                    }) _
                    .Select(Function(a) New With {
                        .material = a.material,
                        .cantidad = a.cantidad,
                        .importeJC = FuncUtiles.codJulioCesar(a.importe)
                    }).ToList
            Else
                dgvMateriales.Visible = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' For workshop sends and receipts, each chosen order's latest unsaved line (id = 0) for this
    ''' workshop and target state must carry extraordinary items. If none do, every offending order
    ''' number is listed and False is returned.
    ''' </summary>
    Private Function OrdenesValidas() As Boolean
        If New String() {"ENVIADA", "RECIBIDA"}.Contains(Me.nuevoEst.ToUpper) And cls.Proveedor.id > 0 Then
            Dim lstOrdenes As New List(Of String)
            For Each o As orden In bgsOrdenesAtratar.List
                ' Lines are ordered by fechahora so FindLast returns the newest matching one. No
                ' match counts as empty.
                Dim ol As orden_linea = o.lst_OrdenLinea.OrderBy(Function(x) x.fechahora).ToList.FindLast(Function(x) x.proveedor_id = cls.Proveedor.id AndAlso x.estado = Me.nuevoEst AndAlso x.id = 0)

                If ol Is Nothing OrElse ol.lst_orden_extraordinaria.Count = 0 Then
                    lstOrdenes.Add(o.nro_orden)
                End If
            Next

            If lstOrdenes.Count > 0 Then
                MessageBox.Show("No se pueden hacer " & IIf(Me.nuevoEst.ToUpper = "ENVIADA", "envíos vacíos", "recepciones vacías") &
                                ". Órdenes Nro: " & String.Join(", ", lstOrdenes) & ".", "Atención")
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Setting DialogResult starts the close, so FormClosing still validates and may keep the form
    ''' open.
    ''' </summary>
    Private Sub BtnAceptarClick(sender As Object, e As EventArgs) Handles btnAceptar.Click
        If bgsOrdenesAtratar.Count > 0 Then
            Me.Tag = bgsOrdenesAtratar.List
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub BtnCancelarClick(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close path, including Aceptar, Cancelar and ESC. Invalid workshop orders keep
    ''' the form open.
    ''' </summary>
    Private Sub FrmTratarOrden_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not OrdenesValidas() Then
            e.Cancel = True
        End If

    End Sub
End Class
