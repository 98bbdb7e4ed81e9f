' Searches equipment work orders in a date range and shows them in a grid, one row per distinct
' work description. The constructor that takes a client turns on branch mode, and Load then builds
' the Telerik checked dropdowns in place of the designer placeholders. A search validates the
' inputs and calls Cls.CargarTrabajosCliente, which fills Cls.lst_OrdenTrabajo and Cls.lst_Orden.
' The orders are then grouped on a background task while the UI keeps pumping messages. The
' results refill the state dropdown and enable the secondary filter panel, which regroups the
' cached orders without querying again.
Imports modEntities
Imports modFunciones
Imports modWebServices
Imports Telerik.WinControls.UI
Imports modEstilos
Imports modEntities.ClsVariablesSesion

Public Class FrmGestionEquipoCliente
    ''' <summary>
    ''' Shared state for every step: Cliente is set in the constructor, and the order lists filled
    ''' by CargarTrabajosCliente are read by grouping, filtering and the result check.
    ''' </summary>
    Protected Cls As New ClsServicios
    Public ReadOnly Property Pestaña As TabPage
        Get
            Return Me.tbpGestionEquipoCliente
        End Get
    End Property
    Private lstCliente_Sucursal As List(Of cliente_sucursal)
    Private lstEquipos As List(Of equipo)
    ''' <summary>
    ''' True only when the form is built through the constructor that takes a client; it selects
    ''' branch mode in Load, Validaciones and the search.
    ''' </summary>
    Dim filtrarPorClienteSucursal As Boolean = False
    ''' <summary>
    ''' Both dropdowns are created in code and laid over the designer combos cbxSucursalea and
    ''' cbxEstadoOT, copying their position and size.
    ''' </summary>
    Dim cbxRadSucursales As New RadCheckedDropDownList
    Dim cbxRadEstadoOT As New RadCheckedDropDownList

    ''' <summary>
    ''' Branch mode for one client. The branch column is shown only when the "USA CLIENTE SUCURSAL"
    ''' parameter (default "0") reads 1.
    ''' </summary>
    Sub New(Cliente As cliente)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Cliente = Cliente
        filtrarPorClienteSucursal = True
        If parametro.GetValor("USA CLIENTE SUCURSAL", "0", "Si el sistema maneja sucursales para clientes") = 1 Then
            colClienteSucursal.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Without a client the form searches across all clients, passing client id 0 to the service.
    ''' </summary>
    Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The equipment filter panel stays disabled until a search returns orders. In all-client mode
    ''' the branch controls are hidden, the client column is shown, and btnFitroFecha, which shares
    ''' btnBuscar's handler, becomes the search button.
    ''' </summary>
    Private Sub FrmGestionEquipoCliente_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Aplica estilo a formularios
        AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        btnBuscar.Image = My.Resources.buscar
        btnFiltroEquipo.Image = My.Resources.actualizar
        pnlFiltroEquipo.Enabled = False
        btnExportar.Image = My.Resources.excel
        Dim pColor = gbxOTrabajo.BackColor
        pnlFiltroEquipo.BackColor = pColor
        If filtrarPorClienteSucursal = True Then
            cbxRadSucursales.Visible = True
            InicializarComboboxSucursal()
            InicializarComboboxEstadoOT()
        Else
            dgvOTrabajo.Columns(clmCliente.Index).Visible = True
            cbxRadSucursales.Visible = False
            btnBuscar.Visible = False
            lblSucursal.Visible = False
            btnFitroFecha.Visible = True
            btnFitroFecha.Image = My.Resources.buscar
            InicializarComboboxEstadoOT()
        End If

    End Sub
    ''' <summary>
    ''' Each check runs even after an earlier one fails, so both errors can show at once. When
    ''' validarSucursales is False the branch check is skipped. A failed branch check also disables
    ''' the equipment filter panel.
    ''' </summary>
    Private Function Validaciones(Optional validarSucursales As Object = True) As Boolean
        Me.ErrorProvider1.Clear()
        Dim val As Boolean = True
        If dtpDesde.Value > dtpHasta.Value Then
            ErrorProvider1.SetError(dtpHasta, "La fecha Desde debe ser menor a la fecha Hasta.")
            val = False
        End If

        If validarSucursales AndAlso cbxRadSucursales.CheckedItems.Count = 0 Then
            ErrorProvider1.SetError(Me.cbxRadSucursales, "Debe seleccionar al menos una sucursal.")
            Me.pnlFiltroEquipo.Enabled = False
            val = False
        End If

        Return val
    End Function
    Private Function ValidacionesEquipoEstado() As Boolean
        Me.ErrorProvider1.Clear()
        Dim val As Boolean = True

        If cbxRadEstadoOT.CheckedItems.Count = 0 Then
            ErrorProvider1.SetError(Me.cbxRadEstadoOT, "Debe seleccionar al menos un estado de la Orden de Trabajo")
            val = False
        End If

        Return val
    End Function
    ''' <summary>
    ''' The branch list comes from Cls.Cliente.lst_Cliente_sucursal, with id as value. The dropdown
    ''' height grows by 2 px per branch, e.g. 10 branches give 100 + 20 = 120. Every branch starts
    ''' checked, so the first search covers them all.
    ''' </summary>
    Private Sub InicializarComboboxSucursal()
        With cbxRadSucursales
            .FormattingEnabled = True
            .Location = cbxSucursalea.Location
            .Name = "cbxRadSucursales"
            .Height = cbxSucursalea.Height
            .Width = cbxSucursalea.Width
            .Anchor = cbxSucursalea.Anchor
            .ValueMember = "id"
            .DisplayMember = "v_NombreDireccion"
            .DropDownSizingMode = SizingMode.UpDownAndRightBottom

            .DataSource = Cls.Cliente.lst_Cliente_sucursal

            .ShowCheckAllItems = True
            .AutoCompleteMode = AutoCompleteMode.Suggest
            .DropDownListElement.AutoCompleteSuggest = New CustomAutoCompleteSuggestHelper(cbxRadSucursales.DropDownListElement)
            .DropDownListElement.AutoCompleteSuggest.SuggestMode = SuggestMode.Contains
            .DropDownListElement.DropDownHeight = 100 + (Cls.Cliente.lst_Cliente_sucursal.Count * 2)
            .Visible = True

            pnlFiltros.Controls.Add(cbxRadSucursales)
            cbxAjustaAnchoLista(cbxRadSucursales)
            SeleccionarTodos(cbxRadSucursales)
        End With
    End Sub
    ''' <summary>
    ''' No DataSource is set here; btnBuscar_Click fills this list with the states found in each
    ''' search's results.
    ''' </summary>
    Private Sub InicializarComboboxEstadoOT()
        With cbxRadEstadoOT
            .FormattingEnabled = True
            .Location = cbxEstadoOT.Location
            .Name = "cbxRadEstadoOT"
            .Height = cbxEstadoOT.Height
            .Width = cbxEstadoOT.Width
            .Anchor = cbxEstadoOT.Anchor
            .ValueMember = "vEstadoOT"
            .DisplayMember = "vEstadoOT"
            .DropDownSizingMode = SizingMode.UpDownAndRightBottom
            .ShowCheckAllItems = True
            .AutoCompleteMode = AutoCompleteMode.Suggest
            .DropDownListElement.AutoCompleteSuggest = New CustomAutoCompleteSuggestHelper(cbxRadEstadoOT.DropDownListElement)
            .DropDownListElement.AutoCompleteSuggest.SuggestMode = SuggestMode.Contains
            .DropDownListElement.DropDownHeight = 100
            .Visible = True
            .Enabled = True
            pnlFiltroEquipo.Controls.Add(cbxRadEstadoOT)
            cbxAjustaAnchoLista(cbxRadEstadoOT)
            SeleccionarTodos(cbxRadEstadoOT)
        End With
    End Sub
    ''' <summary>
    ''' Runs the same setup as the Load handler, with Nothing as the event args.
    ''' </summary>
    Public Sub Iniciar()
        FrmGestionEquipoCliente_Load(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Checks every item in the list; an empty list is left unchanged.
    ''' </summary>
    Public Sub SeleccionarTodos(ByRef comboBoxRad As RadCheckedDropDownList)
        For i = 0 To comboBoxRad.Items.Count - 1
            comboBoxRad.Items(i).Checked = True
        Next
    End Sub
    ''' <summary>
    ''' Keeps orders whose Orden.v_Estado equals one of the checked state values by exact string
    ''' comparison; with nothing checked, the result is empty.
    ''' </summary>
    Private Function FiltrarPorEstado(lstOrdenTrabajo As List(Of orden_trabajo)) As List(Of orden_trabajo)
        Dim lstEstados As New List(Of String)
        For Each item As RadCheckedListDataItem In cbxRadEstadoOT.CheckedItems
            lstEstados.Add(item.Value)
        Next

        Return lstOrdenTrabajo.Where(Function(x) lstEstados.Exists(Function(e) e = x.Orden.v_Estado)).ToList()
    End Function
    ''' <summary>
    ''' Rebuilds lstCliente_Sucursal in checked-item order by finding each checked id in the
    ''' client's branch list.
    ''' </summary>
    Private Sub CargarFiltroPorSucursal()
        lstCliente_Sucursal = New List(Of cliente_sucursal)
        Dim clienteSucursalToAdd
        For Each item As RadCheckedListDataItem In cbxRadSucursales.CheckedItems
            clienteSucursalToAdd = Cls.Cliente.lst_Cliente_sucursal.ToList.Find(Function(x) x.id = item.Value)
            lstCliente_Sucursal.Add(clienteSucursalToAdd)
        Next
    End Sub
    ''' <summary>
    ''' Groups orders by vDescripcionCompleta and turns each group into one row. The row's fields
    ''' come from the group's first order and cantidad holds the group size. For example, three
    ''' orders sharing a description yield one row with cantidad 3, showing the first order's
    ''' number, state and date.
    ''' </summary>
    Function getSourceOrdenTrabajo(lstOrdenTrabajo As List(Of orden_trabajo)) As List(Of ClsServicios.trabajo_equipo)

        Return (From ot In lstOrdenTrabajo
                Group By ot.vDescripcionCompleta Into t = Group
                Select New ClsServicios.trabajo_equipo With {
                    .vOrdenFechaHora = t.First.vOrdenFechaHora,
                    .vNro_Orden = t.First.Orden.nro_orden,
                    .vEstadoOT = t.First.Orden.v_Estado,
                    .vClienteAyN = t.First.Orden.ClienteSucursal.vClienteAyN,
                    .vOrdenClienteSucursal = t.First.vOrdenClienteSucursal,
                    .vOrdenEquipo = t.First.vOrdenEquipo,
                    .vOrdenEstadoEquipo = t.First.vOrdenEstadoEquipo,
                    .vCodTrabajo = t.First.vCodTrabajo,
                    .cantidad = t.Count,
                    .vDescripcionCompleta = t.First.vDescripcionCompleta,
                    .OrdenTrabajo = t.First
                    }).ToList
    End Function
    ''' <summary>
    ''' Runs after every rebind, since each search or filter replaces the DataSource. Only the five
    ''' known equipment states get colors, and the selection colors match so the color stays visible
    ''' when a row is selected. Any other value keeps the default style.
    ''' </summary>
    Private Sub dgvOTrabajo_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvOTrabajo.DataBindingComplete
        For Each fila As DataGridViewRow In dgvOTrabajo.Rows
            With fila.Cells(clmEstadoEquipo.Index)
                Select Case .Value
                    Case "OPTIMO"
                        .Style.BackColor = Color.Green
                        .Style.SelectionBackColor = Color.Green
                        .Style.SelectionForeColor = Color.Black
                        .Style.ForeColor = Color.Black
                    Case "BUENO"
                        .Style.BackColor = Color.LightBlue
                        .Style.SelectionBackColor = Color.LightBlue
                        .Style.SelectionForeColor = Color.Black
                        .Style.ForeColor = Color.Black
                    Case "REGULAR"
                        .Style.BackColor = Color.Yellow
                        .Style.SelectionBackColor = Color.Yellow
                        .Style.SelectionForeColor = Color.Black
                        .Style.ForeColor = Color.Black
                    Case "DEFICIENTE"
                        .Style.BackColor = Color.Orange
                        .Style.SelectionBackColor = Color.Orange
                        .Style.SelectionForeColor = Color.Black
                        .Style.ForeColor = Color.Black
                    Case "NO FUNCIONA"
                        .Style.BackColor = Color.Red
                        .Style.SelectionBackColor = Color.Red
                        .Style.SelectionForeColor = Color.Black
                        .Style.ForeColor = Color.Black
                End Select
            End With
        Next
    End Sub
    ''' <summary>
    ''' Handles both search buttons. The search fails before loading anything when Validaciones
    ''' fails.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click, btnFitroFecha.Click
        If Not Validaciones(filtrarPorClienteSucursal) Then
            Exit Sub
        End If

        If filtrarPorClienteSucursal Then
            CargarFiltroPorSucursal()
            Dim listaIdsSucursal = lstCliente_Sucursal.Select(Function(x) x.id).ToList()
            ' Branch mode sends this client's id, the ids of the checked branches and the
            ' equipment code text.
            Cls.CargarTrabajosCliente(dtpDesde.Value, dtpHasta.Value, Cls.Cliente.id, False, listaIdsSucursal, txtCodigoEquipo.Text)
        Else
            ' All-client mode sends client id 0 and no branch list.
            Cls.CargarTrabajosCliente(dtpDesde.Value, dtpHasta.Value, 0, False, Nothing, txtCodigoEquipo.Text)
        End If
        Dim lstTrabajoEquipo As New List(Of ClsServicios.trabajo_equipo)
        ' Grouping runs off the UI thread while the progress form is shown; on error the form is
        ' closed before the exception is rethrown.
        Dim t2 As New Task(Sub()

                               Dim frmBarraDeProgreso As New Form
                               Try
                                   frmBarraDeProgreso = CargarBarraDeProgreso()
                                   lstTrabajoEquipo = getSourceOrdenTrabajo(Cls.lst_OrdenTrabajo)
                                   CerrarBarraDeProgreso(frmBarraDeProgreso)
                               Catch ex As Exception
                                   CerrarBarraDeProgreso(frmBarraDeProgreso)
                                   Throw ex
                               End Try
                           End Sub)
        t2.Start()

        ' Calling DoEvents keeps the UI and progress form responsive while the task runs. A
        ' faulted task is rethrown here as its AggregateException, so the grid is not rebound.
        Do Until t2.Status = TaskStatus.RanToCompletion
            Application.DoEvents()

            If t2.IsFaulted Then
                Throw t2.Exception
            End If

        Loop
        ' Wrapped in SortList before being bound to dgvOTrabajo.
        dgvOTrabajo.DataSource = New SortList(Of ClsServicios.trabajo_equipo)(lstTrabajoEquipo)


        ' The empty check uses Cls.lst_Orden from the service, not the grouped rows.
        If Cls.lst_Orden.Count > 0 Then
            ' The state dropdown is refilled with the distinct states of the new rows and all of
            ' them are rechecked, so the first equipment filter shows everything.
            cbxRadEstadoOT.DataSource = lstTrabajoEquipo.Select(Function(ot) ot.vEstadoOT).Distinct.ToList()
            SeleccionarTodos(cbxRadEstadoOT)
            pnlFiltroEquipo.Enabled = True
        Else
            MessageBox.Show("No se encontró resultados con los criterios de búsqueda seleccionados.", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Filters the cached Cls.lst_OrdenTrabajo from the last search by the checked states and
    ''' regroups it; no new query is made.
    ''' </summary>
    Private Sub btnFiltroEquipo_Click(sender As Object, e As EventArgs) Handles btnFiltroEquipo.Click
        Dim lstOTFiltrado As New List(Of orden_trabajo)
        If Not ValidacionesEquipoEstado() Then
            Return
        End If
        lstOTFiltrado = FiltrarPorEstado(Cls.lst_OrdenTrabajo)
        If lstOTFiltrado.Any Then
            dgvOTrabajo.DataSource = New SortList(Of ClsServicios.trabajo_equipo)(getSourceOrdenTrabajo(lstOTFiltrado))
        Else
            MessageBox.Show("No se encontró resultados con los criterios de búsqueda seleccionados.", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Exports only when the grid has rows.
    ''' </summary>
    Private Sub btnExportar_Click(sender As Object, e As EventArgs) Handles btnExportar.Click
        If dgvOTrabajo.RowCount > 0 Then
            DataGridView2Excel(dgvOTrabajo)
        End If
    End Sub
End Class
