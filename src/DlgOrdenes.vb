' Lets the user pick one or more repair orders ("Composturas"), optionally limited to one
' supplier, and hands them back to the caller. On load, the search options are set and one search
' runs through Cls.FindOrdenes. Filtrar then narrows Cls.lst_Orden in memory by order number,
' state and client text, and rebinds the grid. Row selection stores the current order in
' Cls.Orden, which the detail grids, the report item and the edit item all read. Accepting returns
' the selected orders in Tag with DialogResult.OK.
Imports modComunicacion
Imports modEntidad
Imports modEntities
Imports modReportes
Imports modEstilos
Imports modPermisos

Public Class DlgOrdenes
    Private Cls As New ClsServicios, ClsCom As New ClsComunicacion, ordenesBinding As New BindingSource
    Private buscarPorFecha As String
    Dim lst_Orden As List(Of orden)

    Dim recibidasDelProv As Boolean, costoNoCero As Boolean
    Dim noAnuladas As Boolean

    ''' <summary>
    ''' The blacklist and supplier go into Cls, where the load handler and every later FindOrdenes
    ''' call read them. NroABuscar pre-fills the order-number filter.
    ''' </summary>
    Public Sub New(Optional ByVal blackListOrden As List(Of orden) = Nothing, Optional ByVal proveedor As proveedor = Nothing,
                   Optional ByVal recibidasDelProv As Boolean = False, Optional ByVal costoNoCero As Boolean = False, Optional NroABuscar As String = "")
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.blackListOrden = blackListOrden
        Cls.Proveedor = proveedor
        Me.recibidasDelProv = recibidasDelProv
        Me.costoNoCero = costoNoCero
        txtNroOrden.Text = NroABuscar
    End Sub

    Private Sub DlgOrdendes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)

        Me.Text = "Composturas"
        ' The title names the supplier only when its id is positive.
        If Cls.Proveedor.id > 0 Then
            Me.Text &= " del Proveedor " & Cls.Proveedor.razon_social
        End If

        dgvProdOrden.AutoGenerateColumns = False
        dgvOrdenes.AutoGenerateColumns = False
        dgvTrabajosOrden.AutoGenerateColumns = False
        dgvMateriales.AutoGenerateColumns = False

        dgvOrdenes.DataSource = ordenesBinding
        noAnuladas = True
        ' "TODAS" (what Filtrar matches every state with) comes first; the shared list of states stays as it is.
        cbxEstado.DataSource = {"TODAS"}.Concat(ClsEnumerados.Instancia.lst_Orden_Estado).ToList
        dtpFechaDesde.Value = Cls.get_FirstDay(Today.AddMonths(-2))
        dtpFechaHasta.Value = Cls.get_LastDay(Date.MinValue)
        ' Called once to move the date link into one of its three known states and to set
        ' buscarPorFecha before the first search needs it.
        lklFecha_LinkClicked(lklFecha, Nothing)
        ' Runs the first search only after the dates, state list and date mode are set, because
        ' FindOrdenes reads all of them.
        btnBuscar_Click(Nothing, Nothing)

        txtNroOrden.Select()
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' Position is -1 when the binding holds no rows, so nothing is returned for an empty
        ' result.
        If ordenesBinding.Position <> -1 Then
            Dim ordenes As New List(Of orden)
            For Each fila As DataGridViewRow In dgvOrdenes.SelectedRows
                ordenes.Add(DirectCast(fila.DataBoundItem, orden))
            Next
            Me.DialogResult = DialogResult.OK
            ' The caller reads Tag as a List(Of orden). It can hold several orders when the grid
            ' allows multiple selected rows.
            Me.Tag = ordenes
            Me.Close()
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Cls.FindOrdenes("", "", buscarPorFecha, dtpFechaDesde.Value, dtpFechaHasta.Value, Cls.Proveedor, True,
                        recibidasDelProv, costoNoCero, noAnuladas)
        ' Filtrar works on Cls.lst_Orden, so the text and state filters are applied again after
        ' each search.
        Filtrar(Nothing, Nothing)
    End Sub

    Private Sub lklFecha_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklFecha.LinkClicked
        ' Each click moves to the next mode: Taller, then Cliente, then Carga, then back to
        ' Taller. Each mode pairs a search code with the date column shown. Any other starting
        ' text falls to Taller.
        If lklFecha.Text.Contains("Taller") Then
            buscarPorFecha = "C"
            lklFecha.Text = "Fecha Cliente:"
            colOrdFecha.DataPropertyName = "fecha_compromiso"
            ToolTip1.SetToolTip(sender, "Cambiar a Fecha Carga")
        ElseIf lklFecha.Text.Contains("Cliente") Then
            buscarPorFecha = "O"
            lklFecha.Text = "Fecha Carga:"
            colOrdFecha.DataPropertyName = "fecha_hora"
            ToolTip1.SetToolTip(sender, "Cambiar a Fecha Taller")
        Else
            buscarPorFecha = "T"
            lklFecha.Text = "Fecha Taller:"
            colOrdFecha.DataPropertyName = "fecha_trabajo"
            ToolTip1.SetToolTip(sender, "Cambiar a Fecha Cliente")
        End If
    End Sub

    Private Sub dgvOrdenes_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvOrdenes.SelectionChanged
        If dgvOrdenes.CurrentRow IsNot Nothing Then
            Cls.Orden = DirectCast(dgvOrdenes.CurrentRow.DataBoundItem, orden)
            lblFechaOrden.Text = Cls.Orden.fecha_hora
            lblFechaTaller.Text = Cls.Orden.fecha_trabajo
            lblFechaCliente.Text = Cls.Orden.fecha_compromiso
        Else
            Cls.Orden = Nothing
        End If

        If Cls.Orden Is Nothing Then
            Me.dgvProdOrden.DataSource = Nothing
            Me.dgvMateriales.DataSource = Nothing
            Me.dgvTrabajosOrden.DataSource = Nothing
            Exit Sub
        End If

        ' Only lines whose tipo contains "PRODUCTO", in any letter case, are shown, ordered by
        ' tipo descending. The material and work lists are bound as they are.
        Me.dgvProdOrden.DataSource = Cls.Orden.lst_OrdenProducto_stk _
            .OrderByDescending(Function(ps) ps.tipo) _
            .Where(Function(ps) ps.tipo.ToUpper.Contains("PRODUCTO")).ToList
        Me.dgvMateriales.DataSource = Cls.Orden.lst_OrdenMaterial
        Me.dgvTrabajosOrden.DataSource = Cls.Orden.lst_OrdenTrabajo
    End Sub

    Private Sub DlgOrdenes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub dgvOrdenes_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOrdenes.CellDoubleClick
        btnAceptar_Click(sender, e)
    End Sub

    Private Sub Filtrar(sender As Object, e As EventArgs) Handles txtNroOrden.TextChanged, txtCliente.TextChanged,
        cbxEstado.SelectedValueChanged
        ' Matching is a case-insensitive substring test, so empty boxes match every order. For
        ' example, "12" matches order "A-0123". The state "TODAS" matches any state.
        lst_Orden = (From o In Cls.lst_Orden
                    Where o.nro_orden.ToLower.Contains(txtNroOrden.Text.ToLower) _
                    And (o.v_Estado = cbxEstado.SelectedValue Or cbxEstado.SelectedValue = "TODAS") _
                    And o.v_ClienteAyN.ToString.ToLower.Contains(txtCliente.Text.ToLower)).ToList
        ordenesBinding.DataSource = lst_Orden
        ordenesBinding.ResetBindings(False)

        ' Accept stays disabled while the filter leaves no orders.
        btnAceptar.Enabled = ordenesBinding.Count > 0
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' The menu opens only when exactly one row is selected. Print is enabled only when the
        ' dialog is hosted in a parent form.
        If dgvOrdenes.SelectedRows.Count = 1 Then
            If Me.ParentForm Is Nothing Then ImprimirToolStripMenuItem.Enabled = False Else ImprimirToolStripMenuItem.Enabled = True
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub OrdenDeTrabajoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrdenDeTrabajoToolStripMenuItem.Click
        Dim frm As New FrmConsultaReports
        Dim rpt As New rptComprobCompostura(ClsVariablesSesion.Instancia)
        ' Prints Cls.Orden, the order set by the last selection change, not necessarily the row
        ' that was right-clicked.
        rpt.CargarDatos(Cls.Orden, True, True, Nothing)
        frm.MdiParent = Me.MdiParent
        frm.ReportViewer1.Report = rpt
        frm.ReportViewer1.RefreshReport()
        frm.Show()
    End Sub

    Private Sub tsiModificar_Click(sender As Object, e As EventArgs) Handles tsiModificar.Click
        Dim actualizar As New FrmOrden(DirectCast(dgvOrdenes.CurrentRow.DataBoundItem, orden), False)
        Dim frm = ClsPermisos.loadForm(actualizar, True)
        frm.MdiParent = Nothing
        frm.ShowDialog()
        ' Searching again after the modal edit closes reloads the orders, so the grid shows any
        ' changes that were saved.
        btnBuscar_Click(Nothing, Nothing)
    End Sub

End Class
