' Lists quotes (presupuestos) in a grid and lets the user create, modify, duplicate, print, mail,
' invoice or turn them into work orders. The shared ClsPresupuesto instance Cls holds the filters
' (client, branch, equipment), the loaded list and the selected quote. Every search goes through
' btnBuscarPresup_Click, which rebinds the grid and then forces SelectionChanged so that
' Cls.Presupuesto and the lines grid match the current row. DataBindingComplete builds each row's
' status icons and tooltip. Actions that change data search again and raise RefreshNeeded so the
' host can react. Hotkeys and the initial search run only while tbpPresupuestos is the selected
' tab.
Option Explicit On

Imports System.ComponentModel
Imports modComunicacion
Imports modEntities
Imports modEntities.ClsEnumerados
Imports modEstilos
Imports modFunciones
Imports modPermisos
Imports modPermisos.ClsPermisos
Imports modVentas

Public Class FrmAdmPresupuestosProductos

#Region "DELEGATES & EVENTS"
    ''' <summary>
    ''' Raised after an action has saved a change to a quote. The motive is Modificado for edits,
    ''' work orders and characteristic changes, and Nuevo for duplicates and prefacturas.
    ''' </summary>
    Public Delegate Sub RefreshNeededEventHandler(motivo As ClsEnumerados.MotivoRefresh)
    Public Event RefreshNeeded As RefreshNeededEventHandler

#End Region
    ''' <summary>
    ''' Holds the filters set by the constructors, the list loaded by the last search and the quote
    ''' that is currently selected; most handlers read the selection from here rather than from the
    ''' grid.
    ''' </summary>
    Protected Cls As New ClsPresupuesto
    Protected ClsEst As New ClsEstilo(Nothing)
    Protected desde As Date
    Protected hasta As Date
    ''' <summary>
    ''' Only the constructor stores this; nothing else in this class reads it.
    ''' </summary>
    Protected PresupuestoAMostrar As presupuesto

    ''' <summary>
    ''' Starts as an empty list, so the date and filter search runs unless a non-empty list is
    ''' passed to the constructor.
    ''' </summary>
    Protected ListaPresupuestosAMostrar As New List(Of presupuesto)
    Protected MostrarImportes As Boolean = True
    ''' <summary>
    ''' Keeps the detail window open between clicks so the same button can both show it and close
    ''' it.
    ''' </summary>
    Protected frmDialogos As FrmDialogos
    Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Only this constructor sets both dates to today; the other constructors leave them at the
        ' Date default until SetFechas assigns them.
        desde = ClsMain.FechaHoy
        hasta = desde
    End Sub

    Sub New(PresupuestoAMostrar As presupuesto)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        Me.PresupuestoAMostrar = PresupuestoAMostrar

    End Sub

    Sub New(mostrarImportes As Boolean)
        InitializeComponent()
        Me.MostrarImportes = mostrarImportes
    End Sub
    Sub New(Cliente As cliente)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Limits later searches to this client, so the client column would repeat one value and is
        ' hidden.
        Me.Cls.Cliente = Cliente
        colCliente.Visible = False
    End Sub

    Sub New(ClienteSucursal As cliente_sucursal)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Same as the client case, filtering by a single client branch.
        Me.Cls.ClienteSucursal = ClienteSucursal
        colCliente.Visible = False
    End Sub

    Sub New(Equipo As equipo)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Filters searches by equipment and hides the equipment column, which would show the same
        ' equipment on every row.
        Me.Cls.Equipo = Equipo
        colPresEquipo.Visible = False
    End Sub

    Sub New(listaPresupuestos As List(Of presupuesto))

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' When the list is non-empty it replaces the database search, and the date, branch,
        ' category and situation filters are ignored.
        Me.ListaPresupuestosAMostrar = listaPresupuestos

    End Sub
    ''' <summary>
    ''' Runs the Load setup directly. Load would not fire if the form itself is never shown.
    ''' </summary>
    Public Sub Iniciar()
        FrmAdmPresupuestosProductos_Load(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Exposes the tab page, which the tab-change handler and the hotkey setup also use to find the
    ''' hosting form.
    ''' </summary>
    Public ReadOnly Property Pestaña As TabPage
        Get
            Return tbpPresupuestos
        End Get
    End Property

    Public Sub RefrescarPresupuestos()
        btnBuscarPresup_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Passes the quote to the search so the grid shows only that quote, provided its id is greater
    ''' than zero.
    ''' </summary>
    Public Sub RefrescarPresupuestos(PresupuestoUbicar As presupuesto)
        btnBuscarPresup_Click(Nothing, Nothing, PresupuestoUbicar)
    End Sub
    Public Sub SetFechas(de As DateTime, ha As DateTime)
        desde = de
        hasta = ha
        ' A Date compared with Nothing matches the type's default value, so a caller that passes
        ' no start date gets a range from Cls.FirstDay of two months back to Cls.LastDay of one
        ' month ahead.
        If desde = Nothing Then
            desde = Cls.FirstDay(ClsMain.FechaHoy.AddMonths(-2))
            hasta = Cls.LastDay(ClsMain.FechaHoy.AddMonths(+1))
        End If
        dtpDesdePresup.Value = desde
        dtpHastaPresup.Value = hasta
    End Sub

    ''' <summary>
    ''' Narrows both date pickers to the quote's own fechahora and sets the branch to 0 so the
    ''' search can find the quote. It then selects the row whose id matches.
    ''' </summary>
    Public Sub UbicarPresupuesto(unPresupuesto As presupuesto)
        dtpDesdePresup.Value = unPresupuesto.fechahora
        dtpHastaPresup.Value = unPresupuesto.fechahora
        cbxSucursal.SelectedValue = 0
        btnBuscarPresup_Click(Nothing, Nothing)

        ' Clears any existing selection so that only the located quote ends up selected.
        For Each row As DataGridViewRow In dgvPresupuestos.SelectedRows
            row.Selected = False
        Next
        For Each row As DataGridViewRow In dgvPresupuestos.Rows
            If CType(row.DataBoundItem, presupuesto).id = unPresupuesto.id Then
                row.Selected = True
                ' Setting CurrentCell moves the current row to the match. The explicit
                ' SelectionChanged call below then syncs Cls.Presupuesto and the lines grid.
                dgvPresupuestos.CurrentCell = row.Cells(0)
                Exit For
            End If
        Next
        dgvPresupuestos_SelectionChanged(Nothing, Nothing)
    End Sub


    Private Sub FrmAdmPresupuestosProductos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ClsEst.AplicarEstilo(Me, False)
        Me.Text = "Administrar Presupuestos"

        ColocarHotKeys(False)

        btnEnviarPorMailPresup.Image = My.Resources.Resources.lock
        btnPresupuestoDialogos.Image = My.Resources.Resources.historial
        btnEnviarPorMailPresup.Image = My.Resources.Resources.carta
        btnExportarExcel.Image = My.Resources.Resources.excel

        ' The mail option is removed from the context menu when no active salutation template has
        ' category PRESUPUESTO.
        If Not ClsEnumerados.Instancia.lstSalutacionPlantillaActiva.Exists(Function(x) x.Salutacion_categoria.vTipoAdic = "PRESUPUESTO") Then
            cmsPresupuesto.Items.Remove(btnEnviarPorMailPresup)
        End If

        Me.dgvPresupuestos.AutoGenerateColumns = False
        Me.dgvPresLineas.AutoGenerateColumns = False

        ' Passes both picker values with the "Presupuestos" key and 1 to the parameter helper
        ' before any search runs.
        parametro.GetBusquedaInicialDesdeHasta(dtpDesdePresup.Value, dtpHastaPresup.Value, "Presupuestos", 1)

        With Me.cbxSucursal
            .ValueMember = "id"
            .DisplayMember = "nombre"
            .DataSource = ClsEnumerados.Instancia.lst_SucursalesSesionTodas(False, True, False)
            ' Starts on the branch of the current session; a later SelectedValue of 0 is used by
            ' UbicarPresupuesto.
            .SelectedValue = ClsVariablesSesion.Instancia.Sucursal.id
        End With

        FuncUtiles.cbxAjustaAncho(cbxSucursal)
        With cbxRubros
            .ValueMember = "id"
            .DisplayMember = "DescripcionModif"
            .DataSource = ClsEnumerados.Instancia.TreeRubros(True, Nothing)
        End With

        With btnSituacion
            ' Builds the situation filter menu. Each item carries its caracteristica in Tag, is
            ' toggled on click and is read back by ArmarListaCaracteristicas when searching.
            For Each car As caracteristica In ClsEnumerados.Instancia.lst_CaracteristicaPresupuestoSituacion(False)
                Dim tsmi As New ToolStripMenuItem
                tsmi.Name = "tsmi" & car.descripcion.Replace(" ", "_")
                tsmi.Text = car.descripcion
                tsmi.Tag = car
                AddHandler tsmi.Click, AddressOf tsmiSituacion_Click
                btnSituacion.DropDownItems.Add(tsmi)
            Next
        End With

        cbxSinOT.Text = "AMBOS"
        ' When the add button's dropdown contains only the "new" item, the dropdown is removed and
        ' a click on the button itself creates a new quote.
        If btnAgregarPresup.DropDownItems.Count = 1 AndAlso btnAgregarPresup.DropDownItems(0) Is btnPresupNuevo Then
            btnAgregarPresup.Text &= " "
            AddHandler btnAgregarPresup.Click, AddressOf btnPresupNuevo_Click
            btnAgregarPresup.DropDownItems.Clear()
        End If

        ' Without amounts, the price columns are hidden and the normal "new" button is replaced by
        ' the no-amount variant, which gets the same caption.
        colTotalPresupuesto.Visible = (MostrarImportes)
        colSubTotalPLinea.Visible = (MostrarImportes)
        colPrecioPLinea.Visible = (MostrarImportes)
        colDescRec.Visible = (MostrarImportes)
        btnPresupNuevo.Visible = (MostrarImportes)
        btnPresupuestoSinImporte.Text = btnPresupNuevo.Text
        btnPresupuestoSinImporte.Visible = (Not MostrarImportes)

        ' Unless the parameter is exactly "SI", quantities are shown with format N0, so a value
        ' such as 2.5 appears without decimals.
        If cfg_Configuracion.Param_PRODUCTO_CANTIDAD_CON_DECIMALES <> "SI" Then
            dgvPresLineas.Columns(colCantidad.Index).DefaultCellStyle.Format = "N0"
        End If

    End Sub
    Private Sub FrmAdmPresupuestosProductos_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Runs the tab-change logic once on first show, which does the initial search and installs
        ' the full hotkeys when the quotes tab is already selected.
        tbcPestanias_SelectedIndexChanged(tbpPresupuestos.Parent, New EventArgs)
    End Sub
    Private Sub tsmiSituacion_Click(sender As Object, e As EventArgs)
        Dim tsmi = CType(sender, ToolStripMenuItem)
        tsmi.Checked = Not tsmi.Checked
    End Sub

    ''' <summary>
    ''' Hides the payment-condition and price-list columns unless at least one loaded quote uses
    ''' them, then builds an icon strip and tooltip for every row.
    ''' </summary>
    Private Sub dgvPresupuestos_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvPresupuestos.DataBindingComplete
        colCondicionVenta.Visible = Cls.lst_Presupuesto.Exists(Function(x) Not String.IsNullOrWhiteSpace(x.vCondicionVentaAdic))
        colListaPrecio.Visible = Cls.lst_Presupuesto.Exists(Function(x) x.vListaPrecio.id > 0)

        For Each r As DataGridViewRow In dgvPresupuestos.Rows
            Dim ord As presupuesto = CType(r.DataBoundItem, presupuesto)
            Dim lst As New List(Of Image)
            r.Cells(colmagenesPresupuesto.Index).ToolTipText = ""

            ' Characteristics whose fin still equals the sentinel string are listed in order of
            ' inicio; each one adds its image, if it has one, and a tooltip line.
            For Each caracteristica In ord.lst_PresupuestoCaracteristica.FindAll(Function(x) x.fin = "1900-01-01 00:00:00").OrderBy(Function(x) x.inicio).ToList
                If caracteristica.Caracteristica.vImagen(True, False) IsNot Nothing Then
                    lst.Add(caracteristica.Caracteristica.vImagen(True, False))
                End If
                r.Cells(colmagenesPresupuesto.Index).ToolTipText &= caracteristica.inicio.ToString("g") & " " & caracteristica.Caracteristica.descripcion & IIf(caracteristica.observacion_inicio.Trim.Length = 0, "", ": " & caracteristica.observacion_inicio.Trim) & vbCrLf
            Next

            'SITUACION
            If ord.lst_PresupuestoCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "PRESUPUESTO.SITUACION") Then
                ' Situation records add only tooltip lines, with no fin filter, so a situation
                ' that is still open appears both here and in the loop above.
                For Each caracteristica In ord.lst_PresupuestoCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "PRESUPUESTO.SITUACION")
                    r.Cells(colmagenesPresupuesto.Index).ToolTipText &= caracteristica.inicio.ToString("g") & " " & caracteristica.Caracteristica.descripcion & IIf(caracteristica.observacion_inicio.Trim.Length = 0, "", ": " & caracteristica.observacion_inicio.Trim) & vbCrLf
                Next
            End If
            'FACTURAS
            If ord.lst_PresupuestoCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "PRESUPUESTO.FACTURADO") Then
                ' Grouping by caracteristica_id adds one icon per distinct characteristic. For
                ' example, three invoiced records across two characteristics give two icons but
                ' three tooltip lines below.
                For Each carac In (From car In ord.lst_PresupuestoCaracteristica Where car.Caracteristica.tipo = "PRESUPUESTO.FACTURADO" Group car By car.caracteristica_id Into Group).Select(Function(x) x.Group.First.Caracteristica)
                    If carac.vImagen(True, False) IsNot Nothing Then
                        lst.Add(carac.vImagen(True, False))
                    End If
                Next
                Dim tipo As String = ""

                ' Adds the same fixed text once for every invoiced record, newest fin first.
                For Each presCar In (From car In ord.lst_PresupuestoCaracteristica Where car.Caracteristica.tipo = "PRESUPUESTO.FACTURADO" Order By car.fin Descending Select car)
                    tipo = "Presupuesto de Tramite Facturado"
                    r.Cells(colmagenesPresupuesto.Index).ToolTipText &= tipo & vbCrLf
                Next
            End If

            If ord.lst_PresupuestoCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "PRESUPUESTO.MAIL_ENVIADO") Then
                For Each carac In (From car In ord.lst_PresupuestoCaracteristica Where car.Caracteristica.tipo = "PRESUPUESTO.MAIL_ENVIADO" Group car By car.caracteristica_id Into Group).Select(Function(x) x.Group.First.Caracteristica)
                    If carac.vImagen(True, False) IsNot Nothing Then
                        lst.Add(carac.vImagen(True, False))
                    End If
                Next
                Dim tipo As String = ""

                For Each presCar In (From car In ord.lst_PresupuestoCaracteristica Where car.Caracteristica.tipo = "PRESUPUESTO.MAIL_ENVIADO" Order By car.fin Descending Select car)
                    ' One line per mail sent, newest first, showing the user who started it, its
                    ' fin and its starting note.
                    tipo = "Mail Enviado" & " -> Usuario: " & presCar.UsuarioInicio.usuario & " - Fecha: " & presCar.fin & " - Obs: " & presCar.observacion_inicio
                    r.Cells(colmagenesPresupuesto.Index).ToolTipText &= tipo & vbCrLf
                Next
            End If
            'FECHAS
            If CType(r.DataBoundItem, presupuesto).vPendienteTotal Then
                lst.Add(My.Resources.Resources.presupuesto_nuevo)
                r.Cells(colmagenesPresupuesto.Index).ToolTipText &= "Pendiente" & vbCrLf
            ElseIf CType(r.DataBoundItem, presupuesto).vAsignadoParcial Then
                lst.Add(My.Resources.Resources.presupuesto_parcial)
                r.Cells(colmagenesPresupuesto.Index).ToolTipText &= "Pendiente" & vbCrLf
            ElseIf CType(r.DataBoundItem, presupuesto).vAsignado Then
                lst.Add(My.Resources.Resources.presupuesto_total)
                r.Cells(colmagenesPresupuesto.Index).ToolTipText &= "Cargado en una Orden de Trabajo" & vbCrLf
            ElseIf CType(r.DataBoundItem, presupuesto).vVencido Then
                ' The expiry icon comes from a characteristic shared by all quotes and is added
                ' only when it has an image.
                If presupuesto.vCaracteristicaVencimiento.vImagen(True, False) IsNot Nothing Then
                    lst.Add(presupuesto.vCaracteristicaVencimiento.vImagen(True, False))
                End If
                r.Cells(colmagenesPresupuesto.Index).ToolTipText &= "Presupuesto vencido" & vbCrLf
            End If

            ' Several icons are joined into one image by FuncUtiles.UnirImagenes; rows with no
            ' icon get the empty resource image instead.
            If lst.Count > 0 Then
                r.Cells(colmagenesPresupuesto.Index).Value = FuncUtiles.UnirImagenes(lst, 1)
            Else
                r.Cells(colmagenesPresupuesto.Index).Value = My.Resources.Resources.vacio
            End If
            ord = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Each line gets a single state icon: pending and expired, pending, or already loaded into a
    ''' work order.
    ''' </summary>
    Private Sub dgvPresLineas_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvPresLineas.DataBindingComplete
        For Each r As DataGridViewRow In dgvPresLineas.Rows
            Dim lst As New List(Of Image)
            r.Cells(colLinPendiente.Index).ToolTipText = ""
            ' The bound item is reached late-bound through its PresupuestoLinea member and cast to
            ' presupuesto_linea.
            If CType(r.DataBoundItem.PresupuestoLinea, presupuesto_linea).vPendiente Then
                If CType(r.DataBoundItem.PresupuestoLinea, presupuesto_linea).Presupuesto.vVencido Then

                    If presupuesto.vCaracteristicaVencimiento.vImagen(True, False) IsNot Nothing Then
                        lst.Add(presupuesto.vCaracteristicaVencimiento.vImagen(True, False))
                    End If

                    r.Cells(colLinPendiente.Index).ToolTipText &= "Presupuesto vencido"
                Else
                    lst.Add(My.Resources.Resources.presupuesto_nuevo)
                    r.Cells(colLinPendiente.Index).ToolTipText = "Pendiente"
                End If
            Else
                lst.Add(My.Resources.Resources.presupuesto_parcial)
                r.Cells(colLinPendiente.Index).ToolTipText = "Cargado en una Orden de Trabajo"
            End If
            If lst.Count > 0 Then
                r.Cells(colLinPendiente.Index).Value = FuncUtiles.UnirImagenes(lst, 1)
            Else
                r.Cells(colLinPendiente.Index).Value = My.Resources.Resources.vacio
            End If
        Next
    End Sub


    ''' <summary>
    ''' Chooses one source for the grid: a single quote to locate, else the list given to the
    ''' constructor, else a database search using the dates and all filters. The result is sorted by
    ''' nro_presupuesto, bound and synced to the selection.
    ''' </summary>
    Private Sub btnBuscarPresup_Click(sender As Object, e As EventArgs, Optional PresupuestoUbicar As presupuesto = Nothing) Handles btnBuscar.Click
        Cursor = Cursors.WaitCursor
        If PresupuestoUbicar IsNot Nothing AndAlso PresupuestoUbicar.id > 0 Then
            Cls.lst_Presupuesto = Nothing
            Cls.lst_Presupuesto.Add(PresupuestoUbicar)
        ElseIf (ListaPresupuestosAMostrar IsNot Nothing AndAlso ListaPresupuestosAMostrar.Count > 0) Then
            Cls.lst_Presupuesto = ListaPresupuestosAMostrar
        Else

            ' The arguments are the nullable work-order flag, the branch id, the selected category
            ' and its children, the checked situations, and the client, equipment and branch set
            ' by the constructor.
            Cls.CargarPresupuestos(dtpDesdePresup.Value, dtpHastaPresup.Value, Cls.Cliente, Nothing, RetornarEstadoCheckOT, CInt(cbxSucursal.SelectedValue), ArmarListaRubros, ArmarListaCaracteristicas, Cls.Equipo, Cls.ClienteSucursal, Nothing)

        End If

        ' The list is ordered by quote number before it is wrapped, so the first row is the lowest
        ' number until the user sorts by a column.
        Me.dgvPresupuestos.DataSource = New SortList(Of presupuesto)(Cls.lst_Presupuesto.OrderBy(Function(x) x.nro_presupuesto).ToList)
        Cursor = Cursors.Default
        ' Called explicitly so that the lines grid and Cls.Presupuesto are updated even when
        ' rebinding does not raise SelectionChanged.
        dgvPresupuestos_SelectionChanged(Nothing, Nothing)
    End Sub

    Private Function ArmarListaCaracteristicas() As List(Of caracteristica)
        ' Returns the situations checked in the filter menu, skipping any whose id is not greater
        ' than zero; none checked gives an empty list.
        Return (From item As ToolStripMenuItem In btnSituacion.DropDownItems
                Where item.Checked = True And CType(item.Tag, caracteristica).id > 0
                Select CType(item.Tag, caracteristica)
                ).ToList
    End Function

    ''' <summary>
    ''' Maps the combo text to a tri-state filter: "SI" gives True, "NO" gives False, and "AMBOS" or
    ''' any other text gives Nothing.
    ''' </summary>
    Private Function RetornarEstadoCheckOT() As Boolean?
        Select Case cbxSinOT.Text.Trim
            Case "SI" : Return True
            Case "AMBOS" : Return Nothing
            Case "NO" : Return False
        End Select
    End Function

    ''' <summary>
    ''' A selected category with id greater than zero yields itself plus its v_lst_Hijos, so a
    ''' category with two children gives three entries; any other selection gives an empty list.
    ''' </summary>
    Private Function ArmarListaRubros() As List(Of rubro)
        Dim rub As rubro = CType(cbxRubros.SelectedItem, rubro)
        Dim lst As New List(Of rubro)
        If rub.id > 0 Then
            lst.Add(rub)
            lst.AddRange(rub.v_lst_Hijos)
        End If
        Return lst
    End Function

    Private Sub dtpPresup_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dtpDesdePresup.KeyPress, dtpHastaPresup.KeyPress
        ' Pressing Enter in either date picker runs the search without clicking the button.
        If e.KeyChar = ChrW(Keys.Enter) Then
            btnBuscarPresup_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Keeps Cls.Presupuesto on the current row's quote, or Nothing when no row is current, and
    ''' rebinds the lines for it. The detail button is enabled only while a row is current.
    ''' </summary>
    Private Sub dgvPresupuestos_SelectionChanged(sender As Object, e As EventArgs) Handles dgvPresupuestos.SelectionChanged
        If dgvPresupuestos.CurrentRow IsNot Nothing Then
            Cls.Presupuesto = CType(dgvPresupuestos.CurrentRow.DataBoundItem, presupuesto)
        Else
            Cls.Presupuesto = Nothing
        End If
        Me.dgvPresLineas.DataSource = Cls.Presupuesto.GetSourceLineas(Nothing)
        btnPresupuestoDialogos.Enabled = (dgvPresupuestos.CurrentRow IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Opens the quote editor for a new quote for the filtered client's entity, with amounts shown
    ''' or not according to MostrarImportes; the list is searched again only when the dialog returns
    ''' OK.
    ''' </summary>
    Protected Overridable Sub btnPresupNuevo_Click(sender As Object, e As EventArgs) Handles btnPresupNuevo.Click
        Dim frm = loadMForm(New FrmFacturaExistencia("PRESUPUESTO", MostrarImportes, False, Cls.Cliente.Entidad, True, Nothing, "", False))
        frm.MdiParent = Nothing
        If frm.ShowDialog() = DialogResult.OK Then
            btnBuscarPresup_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Same as the "new" handler, but always passes False for amounts.
    ''' </summary>
    Protected Overridable Sub btnPresupuestoSinImporte_Click(sender As Object, e As EventArgs) Handles btnPresupuestoSinImporte.Click
        Dim frm = loadMForm(New FrmFacturaExistencia("PRESUPUESTO", False, False, Cls.Cliente.Entidad, True, Nothing, "", False))
        frm.MdiParent = Nothing
        If frm.ShowDialog() = DialogResult.OK Then
            btnBuscarPresup_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Cancels the menu when no row is current. Otherwise it enables actions from the selected
    ''' quote's state and rebuilds the situation and warning submenus before the menu appears.
    ''' </summary>
    Private Sub cmsPresupuesto_Opening(sender As Object, e As CancelEventArgs) Handles cmsPresupuesto.Opening
        Dim msgDisabled = ""
        If dgvPresupuestos.CurrentRow Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If
        If Cls.Presupuesto.equipo_id > 0 Then
            Me.btnEstadoEquipo.Enabled = True
        Else
            Me.btnEstadoEquipo.Enabled = False
        End If
        btnOrdenTrabajo.Enabled = Cls.Presupuesto.vPendiente
        ' Editing requires a pending quote with no line linked to a product order or work order.
        ' Or on the two counts is nonzero when either count is, for example 0 Or 2 gives 2, which
        ' counts as True.
        btnModificar.Enabled = Cls.Presupuesto.vPendiente And (Not Cls.Presupuesto.lstPresupuestoLinea.Exists(Function(x) x.lstOrdenProducto.Count Or x.lstOrdenTrabajo.Count))
        btnPresupuestoSituacion_DropDownOpening(Nothing, Nothing)
        btnPrespuestoAdvertencia_DropDownOpening(Nothing, Nothing)
        If Not btnModificar.Enabled Then
            msgDisabled &= "No Se Puede Modificar Porque el Presupuesto Tiene una OT (Anulada) que se Generó a Partir del mismo." & vbCrLf &
                "Puede Generar un Duplicado Si Desea Dar Continuidad a un Presupuesto Similar"
        End If
        ' For a quote tied to a procedure line of its own client, the work-order action is off,
        ' editing depends only on whether the procedure is confirmed, and the tooltip message is
        ' replaced.
        If Cls.Presupuesto.Tramite_linea.id > 0 AndAlso Cls.Presupuesto.entidad_id = Cls.Presupuesto.Tramite_linea.Tramite.cliente_id Then 'ES TRAMITE
            btnOrdenTrabajo.Enabled = False
            btnModificar.Enabled = Not Cls.Presupuesto.v_TramiteClienteConfirmado
            If Not btnModificar.Enabled Then msgDisabled = "No se Puede Modificar Porque el Presupuesto Esta Relacionado a un Trámite Confirmado."
        End If
        btnModificar.ToolTipText = msgDisabled
    End Sub

    Private Sub btnReimprimirPresupuesto_Click(sender As Object, e As EventArgs) Handles btnReimprimirPresupuesto.Click, btnEnviarPorMailPresup.Click
        ' One handler serves both reprint and mail; the sender decides whether the quote is also
        ' sent by mail. A new search follows so the grid shows the result.
        Cls.ImprimirPresupuestoConfigurado(Me.tbpPresupuestos.FindForm, (sender Is btnEnviarPorMailPresup), True)
        btnBuscarPresup_Click(Nothing, Nothing)
    End Sub

    Private Sub btnPresupModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        ' Editing first checks the "MODIFICAR PRESUPUESTO" permission for the session user.
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR PRESUPUESTO", True, "", "Creado dinamicamente, agregar descripcion") Then
            Dim frm = loadMForm(New FrmFacturaExistencia(Cls.Presupuesto.Clone, False, True, False))
            frm.MdiParent = Nothing
            If frm.ShowDialog() = DialogResult.OK Then
                btnBuscarPresup_Click(Nothing, Nothing)
                RaiseEvent RefreshNeeded(MotivoRefresh.Modificado)
            End If
        End If
    End Sub

    Private Sub btnPresupDuplicar_Click(sender As Object, e As EventArgs) Handles btnDuplicar.Click
        ' CloneAll is passed together with True as the second argument, and a saved result is
        ' reported as Nuevo rather than Modificado.
        Dim frm = loadMForm(New FrmFacturaExistencia(Cls.Presupuesto.CloneAll, True, True, False))
        frm.MdiParent = Nothing
        If frm.ShowDialog() = DialogResult.OK Then
            btnBuscarPresup_Click(Nothing, Nothing)
            RaiseEvent RefreshNeeded(MotivoRefresh.Nuevo)
        End If
    End Sub
    Private Sub btnOrdenTrabajo_Click(sender As Object, e As EventArgs) Handles btnOrdenTrabajo.Click
        ' The work-order form receives a clone of the selected quote and the amounts flag; only an
        ' OK result triggers a new search and the event.
        If loadForm(New FrmOrdenProducto(Cls.Presupuesto.Clone, MostrarImportes), True).ShowDialog() = DialogResult.OK Then
            btnBuscarPresup_Click(Nothing, Nothing)
            RaiseEvent RefreshNeeded(MotivoRefresh.Modificado)
        End If
    End Sub

    ''' <summary>
    ''' The two action hotkeys are always registered. KeyDown handling and the basic hotkeys are
    ''' added only when agregarTodo is True, which happens when the quotes tab is selected.
    ''' </summary>
    Private Sub ColocarHotKeys(agregarTodo As Boolean)
        If agregarTodo Then
            ClsEst.ManejarKeyDown(Me.tbpPresupuestos.FindForm, True)
            ClsEst.HotKeysBasicas(tbpPresupuestos, tbpPresupuestos.FindForm)
        End If
        ClsEst.AddHotKey(tbpPresupuestos.FindForm, btnPresupNuevo, "NUEVO", "Nuevo Presupuesto")
        ClsEst.AddHotKey(tbpPresupuestos.FindForm, btnOrdenTrabajo, "ACCION 1", "Cargar Orden de Trabajo")
    End Sub

    ''' <summary>
    ''' Called when another tab is selected; it turns off KeyDown handling on the hosting form.
    ''' </summary>
    Private Sub QuitarHotKeys()
        ClsEst.ManejarKeyDown(Me.tbpPresupuestos.FindForm, False)
    End Sub
    ''' <summary>
    ''' Handling DataError with an empty body stops the grid from showing its default error dialog
    ''' for bad cell values.
    ''' </summary>
    Private Sub dgvPresupuestos_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvPresupuestos.DataError
    End Sub
    Private Sub btnPrespuestoAdvertencia_DropDownOpening(sender As Object, e As EventArgs) Handles btnPrespuestoAdvertencia.DropDownOpening
        ' Removes items at index 1 repeatedly, so the first item stays. For example, with four
        ' items three are removed and one is left.
        For i = 1 To btnPrespuestoAdvertencia.DropDownItems.Count - 1
            btnPrespuestoAdvertencia.DropDownItems.RemoveAt(1)
        Next
        ' Adds one "Finalizar" entry for each GENERADO MECANICO characteristic of the selected
        ' quote whose fin still equals the sentinel string.
        For Each presCar In Cls.Presupuesto.lst_PresupuestoCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "PRESUPUESTO.GENERADO MECANICO" And x.fin = "1900-01-01 00:00:00")
            Dim itm As New ToolStripMenuItem
            itm.Name = "btnPresAdvFinalizar" & presCar.Caracteristica.descripcion.Replace(" ", "_")
            itm.Tag = presCar
            itm.Text = "Finalizar: " & presCar.Caracteristica.descripcion
            itm.ToolTipText = presCar.inicio & ": " & presCar.observacion_inicio.Trim
            AddHandler itm.Click, AddressOf BtnPresCaracteristicaFinalizar
            btnPrespuestoAdvertencia.DropDownItems.Add(itm)
        Next

        btnPrespuestoAdvertencia.Visible = btnPrespuestoAdvertencia.DropDownItems.Count <> 0
    End Sub

    Private Sub BtnPresCaracteristicaFinalizar(sender As Object, e As EventArgs)
        ' The sender is read late-bound. Only a Tag holding a presupuesto_caracteristica is
        ' finalized, with a prompt asking for the reason, and only a successful finish raises the
        ' event and searches again.
        If sender.tag IsNot Nothing AndAlso TypeOf sender.tag Is presupuesto_caracteristica AndAlso Cls.FinalizarCaracteristicaPresupuesto(CType(sender.tag, presupuesto_caracteristica), "Indique el motivo de la finalización", True) Then
            RaiseEvent RefreshNeeded(MotivoRefresh.Modificado)
            RefrescarPresupuestos()
        End If

    End Sub

    Private Sub btnPresupuestoSituacion_DropDownOpening(sender As Object, e As EventArgs) Handles btnPresupuestoSituacion.DropDownOpening
        ' Runs once for each existing item and always removes index 0, which empties the menu
        ' before it is rebuilt.
        For i = 1 To btnPresupuestoSituacion.DropDownItems.Count
            btnPresupuestoSituacion.DropDownItems.RemoveAt(0)
        Next
        For Each itm As caracteristica In ClsEnumerados.Instancia.lst_CaracteristicaPresupuestoSituacion(False)
            ' The copy gives the Find predicate below its own variable for the current
            ' characteristic in each pass.
            Dim car As caracteristica = itm
            Dim caracteristica As presupuesto_caracteristica
            Dim i As New ToolStripMenuItem
            i.Tag = itm
            btnPresupuestoSituacion.DropDownItems.Add(i)
            ' An open record of this situation makes the entry a "Finalizar" item whose Tag is
            ' that record. Otherwise it is a "Registrar" item whose Tag stays the caracteristica,
            ' and each click handler checks the Tag type.
            caracteristica = Cls.Presupuesto.lst_PresupuestoCaracteristica.Find(Function(x) x.caracteristica_id = car.id And x.fin = "1900-01-01 00:00:00")
            If caracteristica Is Nothing Then
                i.Name = "CargarPresupuestoSituacion" & itm.descripcion.Replace(" ", "_")
                i.Text = "Registrar: " & itm.descripcion
                AddHandler i.Click, AddressOf CargarPresupuestoSituacion
            Else
                i.Name = "FinalizarPresupuestoSituacion" & itm.descripcion.Replace(" ", "_")
                i.Text = "Finalizar: " & itm.descripcion
                i.Tag = caracteristica
                i.ToolTipText = caracteristica.inicio & ": " & caracteristica.observacion_inicio.Trim
                AddHandler i.Click, AddressOf BtnPresCaracteristicaFinalizar
            End If


        Next
    End Sub

    Private Sub CargarPresupuestoSituacion(sender As Object, e As EventArgs)
        ' Saves a new situation for the selected quote after asking for its detail; only a
        ' successful save raises the event and searches again.
        If sender.tag IsNot Nothing AndAlso TypeOf sender.tag Is caracteristica AndAlso Cls.PersistirPresupuestoSituacion(CType(sender.tag, caracteristica), "Indique el detalle de la situación.") Then
            RaiseEvent RefreshNeeded(MotivoRefresh.Modificado)
            RefrescarPresupuestos()
        End If
    End Sub
    Private Sub btnExportarExcel_Click(sender As Object, e As EventArgs) Handles btnExportarExcel.Click
        ' Nothing is exported when the grid has no rows.
        If dgvPresupuestos.Rows.Count = 0 Then Exit Sub
        FuncUtiles.DataGridView2Excel(dgvPresupuestos, "Presupuestos", "Presupuestos", "")
    End Sub

    Private Sub frmDialogos_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' Resets the button tooltip when the detail window closes by any path, including its own
        ' close box.
        ttp.SetToolTip(btnPresupuestoDialogos, "Ver Detalle del Presupuesto")
    End Sub

    ''' <summary>
    ''' Toggles the history window for the selected quote, which must have an id greater than zero.
    ''' It opens when none is open or visible and closes otherwise.
    ''' </summary>
    Private Sub btnPresupuestoDialogos_Click(sender As Object, e As EventArgs) Handles btnPresupuestoDialogos.Click
        If Cls.Presupuesto Is Nothing OrElse Cls.Presupuesto.id <= 0 Then Exit Sub
        If frmDialogos Is Nothing OrElse Not frmDialogos.Visible Then
            frmDialogos = New FrmDialogos(Cls.getHistorialPresupuesto(Cls.Presupuesto), True, False)
            AddHandler frmDialogos.FormClosing, AddressOf frmDialogos_FormClosing
            ' The label is created only so the style helper can apply the highlight color, which
            ' is then passed to the dialog.
            Dim lblSQL As New Label
            ClsEstilo.AplicarPropiedad(lblSQL, "ForeColor", "colorResaltado")

            frmDialogos.SetearColoresDialogos(Nothing, Nothing, Nothing, lblSQL.ForeColor)
            frmDialogos.lblContacto.Text = "Cliente:"
            If Cls.Vehiculo IsNot Nothing AndAlso Cls.Vehiculo.id > 0 Then
                frmDialogos.lblIniciadaPor.Text = "Vehículo:"
            Else
                frmDialogos.lblIniciadaPor.Text = "Equipo:"
            End If
            frmDialogos.gbxComunicacion.Text = "Presupuesto Nro.: " & Cls.Presupuesto.nro_presupuesto
            frmDialogos.Text = "Detalle del Presupuesto"
            frmDialogos.Show()
            ttp.SetToolTip(Me.btnPresupuestoDialogos, "Cerrar Detalle del Presupuesto")
        Else
            frmDialogos.Close()
            ' The reference and tooltip are cleared only if the window really closed, so the next
            ' click tries to close it again.
            If Not frmDialogos.Visible Then
                frmDialogos = Nothing
                ttp.SetToolTip(btnPresupuestoDialogos, "Ver Detalle del Presupuesto")
            End If
        End If
    End Sub

    Private Sub btnOrdFactura_Click(sender As Object, e As EventArgs) Handles btnPrefactura.Click, btnPrefacturaOtroCli.Click
        Dim entidad As entidad = Nothing
        ' Uses the grid's current row directly.
        Dim ord As presupuesto = CType(dgvPresupuestos.CurrentRow.DataBoundItem, presupuesto)

        ' The "other client" variant asks for a client first; cancelling aborts, and the plain
        ' variant passes Nothing as the entity.
        If sender Is btnPrefacturaOtroCli Then
            Dim dlg As New modEntidad.DlgCliente
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            entidad = CType(dlg.Tag, entidad)
        End If
        Dim frm = loadMForm(New FrmFacturaExistencia(ord, True, "PREFACTURA", entidad))
        frm.MdiParent = Nothing
        If frm.ShowDialog() = DialogResult.OK Then
            btnBuscarPresup_Click(Nothing, Nothing)
            RaiseEvent RefreshNeeded(MotivoRefresh.Nuevo)
        End If
    End Sub

    ''' <summary>
    ''' On selecting the quotes tab, logs the form access, searches again and installs the full
    ''' hotkeys; any other tab removes them. Parent is assumed to be a TabControl.
    ''' </summary>
    Public Sub tbcPestanias_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcPresupuestos.SelectedIndexChanged

        If CType(tbpPresupuestos.Parent, TabControl).SelectedTab Is tbpPresupuestos Then
            Call New log_acceso().LoguearFormularioAutorizacionParametro("FORMULARIO", Me, "")
            RefrescarPresupuestos()
            ColocarHotKeys(True)
        Else
            QuitarHotKeys()
        End If

    End Sub
End Class
