' Turns the FrmTrabajo maintenance screen into a selection dialog for a job price. The
' constructors store two flags: whether only job prices are shown and whether costs are shown.
' Some overloads also take a search text, a model, a price list and a rubro. On Load, AdecuarDLG
' hides the editing panels, applies these flags and the system parameters, and searches at once if
' a search text was given. Accepting puts the selected price in Cls.Trabajo_Precio and in Tag,
' then closes with OK. The new and modify buttons open FrmTrabajo modally and search again after
' an OK.
Imports modPermisos.ClsPermisos
Imports modEntities
Imports modFunciones

Public Class DlgTrabajos
    Inherits FrmTrabajo

    Private soloTrabajoPrecios As Boolean = False
    Private mostrarCostos As Boolean = True

    Public Sub New()
        Me.Name = "DlgTrabajos"
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Costs stay visible and the filter to job prices stays off unless the caller sets them here.
    ''' </summary>
    Public Sub New(soloTrabajoPrecios As Boolean, ByVal mostrarCostos As Boolean)
        MyBase.New()
        Me.Name = "DlgTrabajos"
        InitializeComponent()

        Me.soloTrabajoPrecios = soloTrabajoPrecios
        Me.mostrarCostos = mostrarCostos
    End Sub
    ''' <summary>
    ''' This overload never sets mostrarCostos, so costs stay visible.
    ''' </summary>
    Public Sub New(ByVal rub As rubro, Optional ByVal soloTrabajoPrecios As Boolean = False)
        MyBase.New(rub)
        Me.Name = "DlgTrabajos"
        InitializeComponent()
        Me.soloTrabajoPrecios = soloTrabajoPrecios
    End Sub
    Public Sub New(ByVal desc As String, Optional ByVal soloTrabajoPrecios As Boolean = False, Optional ByVal mostrarCostos As Boolean = True, Optional ByVal modeloSeleccionado As modelo = Nothing, Optional ByVal listaPrecioId As Integer = 0, Optional ByVal Rub As rubro = Nothing)
        ' Rub is passed to the base form even when it is Nothing.
        MyBase.New(Rub)
        Me.Name = "DlgTrabajos"
        InitializeComponent()

        ' The search text is filled in here and triggers the search in Load.
        txtTrabBus.Text = desc
        Me.soloTrabajoPrecios = soloTrabajoPrecios
        Me.mostrarCostos = mostrarCostos
        Me.listaPreciosId = listaPrecioId
        ' The selected model is stored on the shared Cls before Load runs the search.
        Me.Cls.ModeloSeleccionado = modeloSeleccionado

    End Sub

    Private Sub FrmTrabajo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AdecuarDLG()
        VisibilidadControles(soloTrabajoPrecios, mostrarCostos)

        ' The parameter's default is "0", and it decides whether the filters for retired jobs are
        ' shown.
        chkFiltroBaja.Visible = parametro.GetValor("MOSTRAR TRABAJOS BAJA", "0", "Si se permite ver los trabajos dados de baja o no.")
        chkTPBaja.Visible = chkFiltroBaja.Visible

        ' When this parameter is on, both cost columns are bound to their JC properties instead of
        ' the default ones.
        If parametro.GetValor("USA JULIO CESAR", "0", "Si el sistema utiliza codificación Julio Cesar.", ClsEnumerados.Acceso.Usuario) Then
            colTPcosto.DataPropertyName = "v_costoJC"
            colTPCostoPesos.DataPropertyName = "v_costoPesosJC"
        End If

        If (txtTrabBus.Text.Length > 0) Then
            btnBuscar_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub AdecuarDLG()
        spcTodo.Panel2Collapsed = False

        btnNuevo.Visible = True

        ' The Abm splitter distance is read before its panel collapses, so the data area grows by
        ' the space that panel took.
        spcDatos.SplitterDistance += spcAbm.SplitterDistance
        spcAbm.Panel1Collapsed = True
        spcTrabajo.Panel1Collapsed = True

        ' Only the jobs grid gets the dialog's context menu, and the price and fornitura grids get
        ' none.
        Me.dgvTrabajos.ContextMenuStrip = Me.cmsTrabajosDlg
        Me.dgvTrabajoPrecio.ContextMenuStrip = Nothing
        Me.dgvFornituras.ContextMenuStrip = Nothing

        spcTrabajo.Enabled = True
    End Sub

    Private Sub DlgTrabajos_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNuevo.Click
        Dim NuevoTrab As Form = loadMForm(New FrmTrabajo(ClsVariablesSesion.Instancia))
        NuevoTrab.MdiParent = Nothing
        ' The jobs are searched again only when the new job was saved with OK.
        If NuevoTrab.ShowDialog = DialogResult.OK Then
            btnBuscar_Click(Nothing, Nothing)
        End If
        NuevoTrab.Dispose()
    End Sub

    Private Sub btnModificarDlg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModificarDlg.Click
        ' Opens the job that Cls.Trabajo currently holds for editing.
        Dim m_Trabajo As Form = loadMForm(New FrmTrabajo(ClsVariablesSesion.Instancia, Cls.Trabajo))
        m_Trabajo.MdiParent = Nothing
        If m_Trabajo.ShowDialog = DialogResult.OK Then
            btnBuscar_Click(Nothing, Nothing)
        End If
        m_Trabajo.Dispose()
    End Sub

    Private Sub cmsTrabajosDlg_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsTrabajosDlg.Opening
        ' The menu does not open when no job row is current.
        If Me.dgvTrabajos.CurrentRow Is Nothing Then e.Cancel = True
    End Sub

    Private Sub dgvTrabajoPrecio_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvTrabajoPrecio.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnAceptar_Click(Nothing, Nothing)
            ' Suppressing the key stops the grid from moving to the next row on Enter.
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub btnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptar.Click
        ' Exactly one selected price row is required, and otherwise the dialog stays open.
        If dgvTrabajoPrecio.SelectedRows.Count = 1 Then
            ' PrecioSeleccionado gives the selected price, which is stored on Cls and also
            ' returned through Tag.
            Cls.Trabajo_Precio = PrecioSeleccionado()
            Me.Tag = Cls.Trabajo_Precio
            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub dgvTrabajoPrecio_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrabajoPrecio.CellDoubleClick
        btnAceptar_Click(sender, e)
    End Sub

    Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


End Class
