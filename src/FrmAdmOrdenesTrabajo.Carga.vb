' Loads, filters and colours the work-order list of this form. Load styles the form hosting
' tbpOrdenes. It adapts buttons, filter panels and context menus to whether Cls has a client, a
' provider or neither, fills the filter controls and applies a permission check. BuscarOrdenes
' loads orders for the date range and the current estadoOrden, shows a progress form sized to the
' result count, then fills combos and refreshes the grid, where PintarOrdenes colours each row.
' UbicarOrden jumps straight to one order. Dates passed to setFechas before Load survive, because
' CargarControlesFiltros only defaults values still at Date.MinValue.
Imports Telerik.WinControls.UI
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports modEntities
Imports modEstilos
Imports modPermisos
Imports modFunciones

Partial Public Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form

#Region "Propiedades"
#End Region

    ''' <summary>
    ''' INGRESADA and REINGRESADA both select the same link. A state not listed selects no link and
    ''' leaves the previous state filter in place. The order number is written into txtNroOrden
    ''' before the simulated Enter key press, so that handler sees this order's number.
    ''' </summary>
    Public Sub UbicarOrden()
        txtNroOrden.Text = Cls.Orden.nro_orden
        Dim attr As String = Cls.Orden.v_Estado
        Select Case attr
            Case "INGRESADA" 'Ingresada
                lklEstadoOrden_LinkClicked(lklIngresada, Nothing)
            Case "REINGRESADA" 'Reingresada
                lklEstadoOrden_LinkClicked(lklIngresada, Nothing)
            Case "EN LOGISTICA" 'EN LOGISTICA
                lklEstadoOrden_LinkClicked(lklLogistica, Nothing)
            Case "ENVIADA" 'Enviada
                lklEstadoOrden_LinkClicked(lklEnviada, Nothing)
            Case "RECIBIDA" 'Recibida
                lklEstadoOrden_LinkClicked(lklRecibida, Nothing)
            Case "LISTA PARA ENTREGA" 'Lista
                lklEstadoOrden_LinkClicked(lklLista, Nothing)
            Case "ENTREGADA" 'Entregadas
                lklEstadoOrden_LinkClicked(lklEntregada, Nothing)
        End Select
        ' Assumes tbpOrdenes sits directly inside a TabControl; the cast fails otherwise.
        CType(tbpOrdenes.Parent, TabControl).SelectTab(tbpOrdenes)
        txtNroOrden_KeyPress(Nothing, New KeyPressEventArgs(Chr(Keys.Enter)))
    End Sub

    ''' <summary>
    ''' CargarControlesFiltros keeps any value set here and only defaults a field left at
    ''' Date.MinValue.
    ''' </summary>
    Public Sub setFechas(ByVal desde As Date, ByVal hasta As Date)
        Me.desde = desde
        Me.hasta = hasta
    End Sub

    Public Sub FrmAdmOrdenesTrabajo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The style is applied to whatever form currently contains the tab page, which FindForm
        ' returns, and not necessarily to Me.
        Dim FrmPadre As Form = tbpOrdenes.FindForm()
        ClsEstilo.AplicarEstilo(FrmPadre, ClsVariablesSesion.Instancia)
        Estilos()

        ' Controls are adapted and filters filled before btnVerOrden_Click is invoked with Nothing
        ' arguments.
        AdecuarGestion()
        CargarControlesFiltros()
        ControlarAutorizaciones()

        btnImagenes.Image = My.Resources.Resources.eye
        btnVerOrden.Image = My.Resources.Resources.right
        btnVerOrden_Click(Nothing, Nothing)
    End Sub

    Private Sub Estilos()
        btnOrdBuscar.Image = My.Resources.Resources.buscar
        btnOrdDialogos.Image = My.Resources.Resources.dialog
        btnExcelOrden.Image = My.Resources.Resources.excel

        btnNuevaOrden.Image = My.Resources.Resources.add
        btnEnviarTaller.Image = My.Resources.Resources.carta
        btnRecibirTaller.Image = My.Resources.Resources.carta
        btnParaEntrega_Taller.Image = My.Resources.Resources.salutacion

        btnDeshacerEstado.Image = My.Resources.Resources.deshacer_negro
        btnDeshacerLista.Image = My.Resources.Resources.deshacer_negro
        btnDeshacerLista_Cli.Image = My.Resources.Resources.deshacer_negro
        btnDeshacerLista_Prov.Image = My.Resources.Resources.deshacer_negro

        btnEnviarMailOrdenLista.Image = My.Resources.Resources.lock
        btnOperacionManual.Image = My.Resources.Resources.lock


        ' These default grid colours are kept so PintarOrdenes can reset each row before
        ' highlighting it, so that a repainted row does not keep a stale highlight.
        colBack = dgvOrdenes.DefaultCellStyle.BackColor
        colSelBack = dgvOrdenes.DefaultCellStyle.SelectionBackColor
    End Sub

    ''' <summary>
    ''' Everything is hidden first, then one mode reveals its subset. A client id above zero wins
    ''' over a provider id, so client 5 with provider 3 gives client mode. A ToolStripItem belongs
    ''' to one strip at a time, so Remove then Add moves it from cmsOrdenes to the mode's strip.
    ''' </summary>
    Private Sub AdecuarGestion()
        btnNuevaOrden.Visible = False
        btnOrdAcciones.Visible = False
        btnEnviarTaller.Visible = False
        btnRecibirTaller.Visible = False
        btnParaEntrega_Taller.Visible = False
        lklNoEntregadas.Visible = False
        lklTransito.Visible = False
        tsOrdAcciones.Visible = False
        spcOrdFiltros.Visible = False
        spcOrdFiltrosDcha.Visible = False
        If CType(Cls.Cliente, entidad).id > 0 Then
            btnNuevaOrden.Top = btnExcelOrden.Top
            btnNuevaOrden.Visible = True
            dgvOrdenes.ContextMenuStrip = cmsOrdenes_Cli
            cmsOrdenes.Items.Remove(btnOrdSugerencia)
            cmsOrdenes_Cli.Items.Add(btnOrdSugerencia)
            cmsOrdenes.Items.Remove(btnEnviarMailOrdenLista)
            cmsOrdenes_Cli.Items.Add(btnEnviarMailOrdenLista)
            cmsOrdenes.Items.Remove(btnOperacionManual)
            cmsOrdenes_Cli.Items.Add(btnOperacionManual)
        ElseIf Cls.Proveedor.id > 0 Then
            btnEnviarTaller.Visible = True
            btnRecibirTaller.Visible = True
            btnParaEntrega_Taller.Visible = True
            btnEnviarTaller.Top = btnExcelOrden.Top
            btnRecibirTaller.Top = btnExcelOrden.Top
            btnParaEntrega_Taller.Top = btnExcelOrden.Top
            dgvOrdenes.ContextMenuStrip = cmsOrdenes_Prov
            ' With these links disabled, tbcOrdenes_SelectedIndexChanged falls back to the ENVIADA
            ' link as the default state.
            lklIngresada.Enabled = False
            lklLogistica.Enabled = False
            cmsOrdenes.Items.Remove(btnOrdSugerencia)
            cmsOrdenes_Prov.Items.Add(btnOrdSugerencia)
            cmsOrdenes.Items.Remove(btnOperacionManual)
            cmsOrdenes_Prov.Items.Add(btnOperacionManual)
        Else
            btnOrdAcciones.Visible = True
            dgvOrdenes.ContextMenuStrip = cmsOrdenes
            lklNoEntregadas.Visible = True
            lklTransito.Visible = True
            tsOrdAcciones.Visible = True
            spcOrdFiltros.Visible = True
            spcOrdFiltrosDcha.Visible = True
        End If

        ' Only the client and provider strips get these shared items appended, after their
        ' mode-specific ones.
        If dgvOrdenes.ContextMenuStrip IsNot cmsOrdenes Then
            dgvOrdenes.ContextMenuStrip.Items.Add(btnDeshacerEstado)
            dgvOrdenes.ContextMenuStrip.Items.Add(btnOrdVencimiento)
            dgvOrdenes.ContextMenuStrip.Items.Add(btnCambiarCliente)
            dgvOrdenes.ContextMenuStrip.Items.Add(ToolStripSeparator1)
            dgvOrdenes.ContextMenuStrip.Items.Add(btnCopiarDNI)
            dgvOrdenes.ContextMenuStrip.Items.Add(btnCopiarNroOrden)
        End If
    End Sub

    Private Sub CargarControlesFiltros()
        ' With FechaHoy on day 20 and no dates set, the range becomes day 5 to day 20.
        If desde = Date.MinValue Then desde = ClsMain.FechaHoy.AddDays(-15)
        If hasta = Date.MinValue Then hasta = ClsMain.FechaHoy
        dtpDesdeOrd.Value = desde
        dtpHastaOrd.Value = hasta

        ' Offers only characteristic types whose upper-cased name contains "ORDEN".
        cbxOrdTipoCaracteristica.DataSource = ClsEnumerados.Instancia.lstTiposCaracteristicas.FindAll(Function(x) x.ToUpper.Contains("ORDEN"))

        With cbxOrdenSuc
            .ValueMember = "id"
            .DisplayMember = "nombre"
            ' The session's own branch is excluded, and an unsaved "Todas" entry with no id set is
            ' placed first.
            Dim listaSucursales As List(Of sucursal) = ClsVariablesSesion.Instancia.Empresa.Sucursales.FindAll(Function(x) x.id <> ClsVariablesSesion.Instancia.Sucursal.id)
            Dim todas As New sucursal With {.nombre = "Todas"}
            listaSucursales.Insert(0, todas)

            .DataSource = listaSucursales
        End With

    End Sub

    Private Sub ControlarAutorizaciones()
        ' Without the permission, the undo item is removed only from the general menu cmsOrdenes.
        If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "DESHACER_COMPOSTURA_LISTA", False, "", "Creado dinamicamente, agregar descripcion") Then
            cmsOrdenes.Items.Remove(btnDeshacerLista)
        End If
    End Sub

    ''' <summary>
    ''' Resets the row to the default colours, then highlights up to four cells. The branch cell
    ''' gets the EnSuc colour when the last line is in another branch, which takes precedence.
    ''' Otherwise it gets the DeSuc colour when the order itself belongs to another branch. For
    ''' example, an order created here whose last line is elsewhere shows EnSuc.
    ''' </summary>
    Private Sub PintarOrdenes(ByRef Fila As DataGridViewRow)
        Fila.DefaultCellStyle.BackColor = colBack
        Fila.DefaultCellStyle.SelectionBackColor = colSelBack

        If CBool(Fila.Cells(AnuladaOrden.Name).Value) Then
            Fila.Cells(colOrdAnulada.Index).Style.BackColor = lblSuspendida.BackColor
            Fila.Cells(colOrdAnulada.Index).Style.SelectionBackColor = lblSuspendida.BackColor
        End If

        If CType(Fila.DataBoundItem, orden).vUltimaLinea.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
            Fila.Cells(colOrdSucursales.Index).Style.BackColor = lblEnSuc.BackColor
            Fila.Cells(colOrdSucursales.Index).Style.SelectionBackColor = lblEnSuc.BackColor
        ElseIf CType(Fila.DataBoundItem, orden).sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
            Fila.Cells(colOrdSucursales.Index).Style.BackColor = lblDeSuc.BackColor
            Fila.Cells(colOrdSucursales.Index).Style.SelectionBackColor = lblDeSuc.BackColor
        End If

        Dim lista As List(Of orden_linea) = CType(Fila.DataBoundItem, orden).lst_OrdenLinea
        ' One REINGRESADA line anywhere in the order marks the cell.
        If lista.Find(Function(x) x.estado = "REINGRESADA") IsNot Nothing Then
            Fila.Cells(colOrdReingresada.Index).Style.BackColor = lblReingresada.BackColor
            Fila.Cells(colOrdReingresada.Index).Style.SelectionBackColor = lblReingresada.BackColor
        End If

        If CType(Fila.DataBoundItem, orden).vAnticipo > 0 Then
            Fila.Cells(colOrdSeniada.Index).Style.BackColor = lblSeñada.BackColor
            Fila.Cells(colOrdSeniada.Index).Style.SelectionBackColor = lblSeñada.BackColor
        End If
    End Sub

    Public Sub BuscarOrdenes(sender As Object, e As EventArgs)
        ' IIf evaluates both branches. When a picker is hidden, CDate(Nothing) yields
        ' Date.MinValue, which is the value passed for that bound.
        Cls.CargarOrdenes(CDate(IIf(dtpDesdeOrd.Visible, dtpDesdeOrd.Value, Nothing)), CDate(IIf(dtpHastaOrd.Visible, dtpHastaOrd.Value, Nothing)), estadoOrden)
        ' FrmPB is replaced by the form returned from FormularioProgreso, built around the new Pro
        ' and lbl. Its bar maximum equals the number of loaded orders and it is shown before the
        ' combos and grid are filled.
        FrmPB = New Form
        Pro = New ProgressBar
        lbl = New Label
        FrmPB = FuncUtiles.FormularioProgreso(Pro, lbl)
        Pro.Value = 0
        Pro.Maximum = Cls.lstOrden.Count
        FrmPB.Show()

        CargarCombosOrdenes()
        RefrescarOrdenes()

    End Sub

    ''' <summary>
    ''' Acts only when the orders tab is the selected page. An empty state filter selects a default
    ''' state link. Otherwise the search is rerun with the existing filter and chkST is cleared.
    ''' </summary>
    Public Sub tbcOrdenes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcOrdenes.SelectedIndexChanged
        If CType(tbpOrdenes.Parent, TabControl).SelectedTab Is tbpOrdenes Then
            If estadoOrden Is Nothing OrElse estadoOrden.Length = 0 Then
                If lklIngresada.Enabled Then
                    lklEstadoOrden_LinkClicked(lklIngresada, Nothing)
                Else
                    lklEstadoOrden_LinkClicked(lklEnviada, Nothing)
                End If
            Else
                BuscarOrdenes(Nothing, Nothing)
                chkST.Checked = False
            End If

            ' On every entry the order number panel is hidden and focus moves to the grid.
            pnlNroOrden.Visible = False
            dgvOrdenes.Select()
        End If
    End Sub

    ''' <summary>
    ''' Returns the orders tab page; UbicarOrden and the tab handler both reach its TabControl
    ''' through the page's parent.
    ''' </summary>
    Public ReadOnly Property PestaniaOrdenes() As TabPage
        Get
            Return tbpOrdenes
        End Get
    End Property

End Class
