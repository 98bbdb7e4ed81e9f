' Lets the user search, create, edit and delete trabajo records, together with their price
' variations (trabajo_precio) and the fornituras attached to each price. Three BindingSources feed
' three cascading grids: selecting a trabajo fills the prices grid, and selecting a price fills
' the fornituras grid. Edits change the in-memory objects held by Cls and flag them through
' EstadoFila ("N", "U" or "D"; "D" rows are filtered out of every grid). Saving runs Cls
' persistence calls inside a transaction opened with IniciarTrn and committed or rolled back
' through gettrn. Habilitar switches the form between browse mode and edit mode, and refrescar
' keeps searches from running until Load has finished binding the combos.
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modPermisos
Imports modStock

Public Class FrmTrabajo
    ''' <summary>
    ''' Holds the prices of the current trabajo as filtered by MostrarTrabajoPrecio, or the search
    ''' results themselves when dgvTrabajos is hidden and only prices are shown.
    ''' </summary>
    Protected bgsPrecios As New BindingSource
    Protected bgsTrabajos As New BindingSource
    Protected bgsFornituras As New BindingSource
    ''' <summary>
    ''' Shared working state for every handler: Cls.Trabajo, Cls.Trabajo_Precio and
    ''' Cls.TrabajoFornitura are set here before the persistence and update calls that act on them.
    ''' </summary>
    Protected Cls As New ClsServicios
    ''' <summary>
    ''' False while Load binds the combos, so that selection events firing during binding cannot
    ''' start a search; btnBuscar_Click does nothing while it is False.
    ''' </summary>
    Protected refrescar As Boolean
    ''' <summary>
    ''' Set only by the constructor that receives a trabajo; Load then searches and positions the
    ''' grid on that trabajo.
    ''' </summary>
    Dim modificar As Boolean = False
    ''' <summary>
    ''' Captured once in Load from dgvTrabajoPrecio's default style, then reapplied row by row in
    ''' the DataBindingComplete handlers of all three grids.
    ''' </summary>
    Protected colFore, colSelFore, colBack, colSelBack As Color
    ''' <summary>
    ''' A value of 0 means prices from every list are shown. Being Protected Friend, a caller can
    ''' set it before Load runs; Load only replaces it with the default list when it is still 0.
    ''' </summary>
    Protected Friend listaPreciosId As Integer = 0
    ''' <summary>
    ''' Read once when the form instance is created, before Load runs.
    ''' </summary>
    Dim ListaPreciosDefectoId = parametro.GetIdListaPrecioDefecto
    ''' <summary>
    ''' Clipboard for the Copiar/Pegar menu items. It is filled by Copiar and emptied only after
    ''' PegarTrabajo reports success.
    ''' </summary>
    Dim lstTrbCopi As New List(Of trabajo)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Installs the given session object as the shared ClsVariablesSesion.Instancia, which Load
    ''' then uses for styling.
    ''' </summary>
    Public Sub New(ByVal ClsVarSes As ClsVariablesSesion)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ClsVariablesSesion.Instancia = ClsVarSes

    End Sub
    ''' <summary>
    ''' The rubro given here becomes the preselected search rubro in Load.
    ''' </summary>
    Public Sub New(Rubro As rubro)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Cls.Rubro = Rubro

    End Sub
    Public Sub New(ByVal ClsVarSes As ClsVariablesSesion, Rubro As rubro)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ClsVariablesSesion.Instancia = ClsVarSes
        Cls.Rubro = Rubro
    End Sub

    ''' <summary>
    ''' Opens the form already pointed at an existing trabajo: its rubro becomes the search rubro,
    ''' and modificar makes Load search and select it.
    ''' </summary>
    Public Sub New(ByVal ClsVarSes As ClsVariablesSesion, Trabajo As trabajo)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ClsVariablesSesion.Instancia = ClsVarSes
        Cls.TrabajoAux = Trabajo
        Cls.Rubro = Cls.TrabajoAux.Rubro
        modificar = True

    End Sub

    Private Sub FrmTrabajo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' AutoValidate is EnableAllowFocusChange: a field left invalid does not keep the screen open (Mono cancels the close).
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = False
    End Sub

    ''' <summary>
    ''' The order matters: the combos are bound while refrescar is False, and only then is a search
    ''' allowed (for example the one the modificar path runs at the end).
    ''' </summary>
    Private Sub FrmTrabajo_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)

        ' Example: a list id left at 0 with a default of 3 becomes 3, while one already set to 5
        ' stays 5. If the default is also 0, prices from all lists are shown.
        If listaPreciosId = 0 And ListaPreciosDefectoId <> 0 Then
            listaPreciosId = ListaPreciosDefectoId
        End If

        btnAgregarPrecioRelacionada.Image = My.Resources.Resources.actualizar

        Me.AdecuarABM()

        dgvTrabajos.DataSource = bgsTrabajos
        dgvTrabajoPrecio.DataSource = bgsPrecios
        dgvFornituras.DataSource = bgsFornituras

        ' Read after AplicarEstilo, so the row colors reapplied later are the styled ones, not the
        ' designer defaults.
        colFore = dgvTrabajoPrecio.DefaultCellStyle.ForeColor
        colBack = dgvTrabajoPrecio.DefaultCellStyle.BackColor
        colSelFore = dgvTrabajoPrecio.DefaultCellStyle.SelectionForeColor
        colSelBack = dgvTrabajoPrecio.DefaultCellStyle.SelectionBackColor
        ' This visibility of the cost and currency columns is recomputed by VisibilidadControles
        ' further down, which has the final say.
        Dim usaCosto As Boolean = (parametro.GetValor("USA COSTOS TRABAJOS",
                        "1", "1=El sistema utiliza costos para los trabajos. 0=No utiliza costos, sólo precios.",
                        ClsEnumerados.Acceso.Visible, "SISTEMA") = "1")
        colTPcosto.Visible = usaCosto

        colTPmoneda.Visible = ClsEnumerados.Instancia.lst_Moneda.Count > 1

        Me.AdecuarListasPrecios()

        refrescar = False

        ' Keeps its own list copy of all categories in Cls.lstTrabajoCategoria.
        Cls.lstTrabajoCategoria = Cls.TrabajoCategoriaTodas.Select(Function(c) c).ToList

        ' The search category combo gets its DataSource from cbxRubrosBus_SelectedIndexChanged,
        ' not here. Contains mode suggests items that match anywhere in the typed text.
        With cbxCategoriaBus
            .ValueMember = "id"
            .DisplayMember = "nombreTmp"
            .AutoCompleteMode = AutoCompleteMode.Suggest
            .DropDownListElement.AutoCompleteSuggest = New CustomAutoCompleteSuggestHelper(cbxCategoriaBus.DropDownListElement)
            .DropDownListElement.AutoCompleteSuggest.SuggestMode = Telerik.WinControls.UI.SuggestMode.Contains
        End With

        With cbxRubrosBus
            .ValueMember = "id"
            .DisplayMember = "DescripcionModif"
            .DataSource = Cls.RubrosModif
            .AutoCompleteMode = AutoCompleteMode.Suggest
            .DropDownListElement.AutoCompleteSuggest = New CustomAutoCompleteSuggestHelper(cbxRubrosBus.DropDownListElement)
            .DropDownListElement.AutoCompleteSuggest.SuggestMode = Telerik.WinControls.UI.SuggestMode.Contains
        End With
        FuncUtiles.cbxAjustaAnchoLista(cbxRubrosBus)

        ' Selecting the rubro fires cbxRubrosBus_SelectedIndexChanged, which loads that rubro's
        ' categories before the category is selected below. Cls.Rubro is set by the Rubro and
        ' Trabajo constructors.
        cbxRubrosBus.SelectedValue = Cls.Rubro.id
        If Cls.TrabajoAux.trabajo_categoria_id > 0 Then
            ' If the trabajo's category is not among the loaded items, the error is swallowed and
            ' the category is left unselected.
            Try
                cbxCategoriaBus.SelectedValue = Cls.TrabajoAux.trabajo_categoria_id
            Catch ex As Exception
            End Try
        End If

        With Me.cbxRubros
            .ValueMember = "id"
            .DisplayMember = "DescripcionModif"
            ' A separate list copy of the same rubros is bound to the edit combo.
            .DataSource = Cls.RubrosModif.Select(Function(r) r).ToList
        End With
        FuncUtiles.cbxAjustaAncho(cbxRubros)

        With Me.cbxCategoria
            .ValueMember = "id"
            .DisplayMember = "nombreTmp"
            ' The edit combo is filled from the category tree that Cls builds.
            .DataSource = Cls.GetArbolTrabajoCategoria(0, "", False).Select(Function(c) c).ToList
        End With
        FuncUtiles.cbxAjustaAncho(cbxCategoria)

        ' Normal mode: the data panel is visible next to the trabajos grid, and cost columns may
        ' show, subject to the parameters.
        Me.VisibilidadControles(False, True)

        refrescar = True

        ' The search uses the rubro preselected from the trabajo. If the trabajo is not in the
        ' results, IndexOf yields -1 and Habilitar is not called.
        If modificar Then
            btnBuscar_Click(Nothing, Nothing)
            Me.bgsTrabajos.Position = Me.bgsTrabajos.IndexOf(Cls.lstTrabajo.Find(Function(x) x.id = Cls.TrabajoAux.id))
            If Me.bgsTrabajos.Position <> -1 Then
                Habilitar(True)
            End If
        Else
            Habilitar(False)
        End If
    End Sub

    ''' <summary>
    ''' Collapses the second panel of spcTodo and hides btnNuevo.
    ''' </summary>
    Private Sub AdecuarABM()

        Me.spcTodo.Panel2Collapsed = True
        Me.btnNuevo.Visible = False

    End Sub

    ''' <summary>
    ''' Sets the base visibility of columns from the two arguments first; the parameter checks that
    ''' follow can only hide columns, never show them. Example: with two currencies, mostrarCostos
    ''' True and USA COSTOS TRABAJOS set to "0", colTPcosto is shown at first and then hidden again.
    ''' </summary>
    Protected Sub VisibilidadControles(soloTrabajoPrecios As Boolean, mostrarCostos As Boolean)

        ' The model filter check is ticked only when the parameter is "1" and a model with id > 0
        ' is selected; otherwise the filter panel is collapsed entirely.
        If parametro.GetValor("CHECK FILTRO MODELOS TRABAJOS", "0", "1=Al seleccionar trabajos, aparece un Check para poder filtrar por el Modelo. 0=No se muestra el check.", ClsEnumerados.Acceso.Visible, "VENTA") = "1" AndAlso Cls.ModeloSeleccionado.id > 0 Then
            Me.chkFiltrarModelos.Checked = True
        Else
            Me.chkFiltrarModelos.Checked = False
            Me.spcFiltrosDatos.Panel1Collapsed = True
        End If

        ' The fornituras panel is hidden when no fornituras are defined at all.
        spcAbajo.Panel2Collapsed = ClsEnumerados.Instancia.lstFornituras.Count = 0

        spcDatos.Panel1Collapsed = soloTrabajoPrecios

        colTPRubro.Visible = soloTrabajoPrecios
        colTPTrabajoCat.Visible = soloTrabajoPrecios
        colTPGrupo.Visible = soloTrabajoPrecios

        ' The currency, price and cost columns need more than one currency, as well as
        ' mostrarCostos.
        colTPSimboloMon.Visible = ClsEnumerados.Instancia.lst_Moneda.Count > 1 And mostrarCostos
        colTPmoneda.Visible = ClsEnumerados.Instancia.lst_Moneda.Count > 1 And mostrarCostos

        colTPPrecio.Visible = ClsEnumerados.Instancia.lst_Moneda.Count > 1 And mostrarCostos
        colTPcosto.Visible = ClsEnumerados.Instancia.lst_Moneda.Count > 1 And mostrarCostos

        colTPPrecioNeto.Visible = mostrarCostos
        colTPPrecioPesos.Visible = mostrarCostos
        colTPCostoPesos.Visible = mostrarCostos

        colFornituraPrecio.Visible = mostrarCostos
        colFornituraCosto.Visible = mostrarCostos

        Dim usaCosto As Boolean = (parametro.GetValor("USA COSTOS TRABAJOS",
                        "1", "1=El sistema utiliza costos para los trabajos. 0=No utiliza costos, sólo precios.",
                        ClsEnumerados.Acceso.Visible, "SISTEMA") = "1")
        If Not usaCosto Then
            colTPcosto.Visible = False
            colTPCostoPesos.Visible = False
        End If

        Dim mostrarPrecioNeto As Boolean = (parametro.GetValor("MOSTRAR PRECIO NETO TRABAJOS",
                        "1", "1=El sistema muestra la columna de precio neto para los trabajos. 0=No se muestra la columna precio neto, sólo precio.",
                        ClsEnumerados.Acceso.Visible, "SISTEMA") = "1")
        If Not mostrarPrecioNeto Then
            colTPPrecioNeto.Visible = False
        End If

        ' The simplified view hides these columns no matter what was decided above.
        If parametro.GetValor("MOSTRAR VISTA SIMPLIFICADA BUSQUEDA TRABAJO",
                        "0", "1=Se ocultan las columnas Característica, Grupo, Rubro, Moneda y Precio. 0=Se muestran todas las columnas (aunque luego depende de otros parámetros).",
                        ClsEnumerados.Acceso.Visible) = "1" Then
            colTPRubro.Visible = False
            colTPGrupo.Visible = False
            colTPMarca.Visible = False
            colTPmoneda.Visible = False
            colTPSimboloMon.Visible = False
            colTPPrecio.Visible = False
        End If


        ' Each assignment moves a column to the target display index and shifts the others along,
        ' so the resulting order depends on the sequence of these lines.
        If soloTrabajoPrecios Then

            colTPRubro.DisplayIndex = colTPPrecioPesos.DisplayIndex
            colTPGrupo.DisplayIndex = colTPPrecioPesos.DisplayIndex
            colTPPrecioNeto.DisplayIndex = colTPMarca.DisplayIndex
            colTPPrecioPesos.DisplayIndex = colTPMarca.DisplayIndex
            colTPCostoPesos.DisplayIndex = colTPMarca.DisplayIndex

        End If

    End Sub

    ''' <summary>
    ''' When active price lists exist, labels the prices grid with the name of the list that matches
    ''' listaPreciosId, or with a default text when none matches. When no lists exist, the label and
    ''' the info icon are hidden.
    ''' </summary>
    Private Sub AdecuarListasPrecios()
        If ClsEnumerados.Instancia.lstListaPrecioActivas.Any Then

            Dim lp = ClsEnumerados.Instancia.lstListaPrecioActivas.Find(Function(x) x.id = listaPreciosId)
            Dim lpNom As String = "Lista de Precios por Defecto."
            If lp IsNot Nothing Then lpNom = lp.nombre

            Me.lblListaPrecios.Text = String.Format("Valores para: {0}", lpNom)
            Me.pbxInfoListaPrecios.Image = My.Resources.Resources.info.ToBitmap

            If Me.btnAgregarTrabajo.Visible Then
                Dim adConLp As New FrmActualizacionTrabajos
                Dim lp_adConLp As New FrmActualizacionTrabajosListaPrecios

                ' Names are upper-cased here and compared with trimmed, upper-cased nombre_form
                ' values. Only the first form registered with formulario_grupo_id > 0 is used, and
                ' its detalle goes into the tooltip.
                Dim ListaFormularios() As String = {adConLp.Name.ToUpper, NameOf(FrmActualizacionTrabajosListaPrecios).ToUpper}

                Dim f As formulario = ClsEnumerados.Instancia.Formularios.Find(
                        Function(x) ListaFormularios.Contains(x.nombre_form.Trim.ToUpper) AndAlso x.formulario_grupo_id > 0)

                If f IsNot Nothing Then
                    ttp.SetToolTip(Me.pbxInfoListaPrecios, String.Format("Configure los valores para las demás listas de precios desde el menú: {0}.", f.detalle.Trim))
                End If
            End If

        Else
            Me.lblListaPrecios.Visible = False
            Me.pbxInfoListaPrecios.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Runs only while the trabajos grid is visible. It makes the selected trabajo current, then
    ''' refreshes the price grid and the edit combos from it. A trabajo with no category clears the
    ''' category text.
    ''' </summary>
    Protected Sub dgvTrabajos_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvTrabajos.SelectionChanged
        If Me.dgvTrabajos.Visible Then
            Cls.Trabajo = Me.TrabajoSeleccionado
            Me.txtTrabajo.Text = Cls.Trabajo.trabajo
            MostrarTrabajoPrecio()

            Me.cbxRubros.SelectedValue = Cls.Trabajo.Rubro.id
            If Cls.Trabajo.trabajo_categoria_id > 0 Then
                Me.cbxCategoria.SelectedValue = Cls.Trabajo.trabajo_categoria_id
            Else
                Me.cbxCategoria.Text = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' A price is kept when bajas are being shown or it is not deactivated, when it is not flagged
    ''' "D", and when it belongs to the current list or no list filter is set. Example: with
    ''' listaPreciosId 2, a price of list 1 is hidden; with 0, both are shown. FindAll returns a new
    ''' list, so the grid must be rebuilt through this method after any change.
    ''' </summary>
    Private Sub MostrarTrabajoPrecio()
        Me.bgsPrecios.DataSource = Cls.Trabajo.lst_TrabajoPrecio.FindAll(
            Function(x) (chkTPBaja.Checked Or x.baja = trabajo_precio.BajaNula) AndAlso x.EstadoFila <> "D" AndAlso
            (listaPreciosId = 0 OrElse x.lista_precio_id = listaPreciosId))
        bgsPrecios.ResetBindings(False)

    End Sub

    ''' <summary>
    ''' Makes the selected price current and shows its fornituras that are not flagged "D". With no
    ''' selected price, the fornituras grid is cleared.
    ''' </summary>
    Private Sub dgvTrabajoPrecio_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvTrabajoPrecio.SelectionChanged
        Cls.Trabajo_Precio = Me.PrecioSeleccionado
        If bgsPrecios.Position > -1 Then
            Me.bgsFornituras.DataSource = Cls.Trabajo_Precio.lst_trabajo_fornitura.Where(Function(tf) tf.EstadoFila <> "D").ToList
            Me.bgsFornituras.ResetBindings(False)
        Else
            Me.bgsFornituras.DataSource = Nothing
            Me.bgsFornituras.ResetBindings(False)
        End If

    End Sub

    Private Sub cmsTrabajoPrecio_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsTrabajoPrecio.Opening

        If Me.PrecioSeleccionado Is Nothing Then
            Me.btnAgregarPrecioRelacionada.Enabled = False
            Me.btnModificarPrecio.Enabled = False
            Me.btnEliminarPrecio.Enabled = False

        Else
            Me.btnAgregarPrecioRelacionada.Enabled = True
            Me.btnModificarPrecio.Enabled = True
            Me.btnEliminarPrecio.Enabled = True

        End If
    End Sub

    Private Sub cmsFornituras_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsFornituras.Opening
        ' Adding needs a selected price; removing needs a selected fornitura.
        Me.btnAgregarFornitura.Enabled = Me.PrecioSeleccionado IsNot Nothing
        Me.btnQuitarFornitura.Enabled = Me.FornituraSeleccionada IsNot Nothing
        Me.btnAgregarFornTodos.Enabled = Me.PrecioSeleccionado IsNot Nothing
        Me.btnQuitarFornTodos.Enabled = Me.FornituraSeleccionada IsNot Nothing
    End Sub

    ''' <summary>
    ''' In the prices-only view (dgvTrabajos hidden), the trabajo comes from the selected price.
    ''' Otherwise the position is checked against Count before indexing.
    ''' </summary>
    Private Function TrabajoSeleccionado() As trabajo
        If Me.dgvTrabajos.Visible = False Then
            Return Me.PrecioSeleccionado.Trabajo
        ElseIf bgsTrabajos.Position <> -1 AndAlso bgsTrabajos.Position < bgsTrabajos.Count Then
            Return CType(Me.bgsTrabajos(bgsTrabajos.Position), trabajo)
        Else
            Return Nothing
        End If
    End Function

    Protected Function PrecioSeleccionado() As trabajo_precio
        If bgsPrecios.Position <> -1 AndAlso bgsPrecios.Position < bgsPrecios.Count Then
            Return CType(Me.bgsPrecios(Me.bgsPrecios.Position), trabajo_precio)
        Else
            Return Nothing
        End If
    End Function

    Private Function FornituraSeleccionada() As trabajo_fornitura
        If bgsFornituras.Position <> -1 Then
            Return CType(Me.bgsFornituras(Me.bgsFornituras.Position), trabajo_fornitura)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' True enters edit mode: editing panel, context menus and Save/Cancel are enabled, while the
    ''' trabajos grid and the add/modify/delete buttons are disabled. False reverses this. Focus
    ''' moves to the field that starts the mode.
    ''' </summary>
    Protected Sub Habilitar(ByVal valor As Boolean)
        Me.spcTrabajo.Enabled = valor
        Me.cmsTrabajoPrecio.Enabled = valor
        Me.cmsFornituras.Enabled = valor

        Me.btnGuardar.Enabled = valor
        Me.btnCancelar.Enabled = valor

        Me.btnAgregarTrabajo.Enabled = Not valor
        Me.btnModificarTrabajo.Enabled = Not valor
        Me.btnEliminarTrabajo.Enabled = Not valor
        Me.dgvTrabajos.Enabled = Not valor

        If valor Then
            Me.cbxRubros.Select()
        Else
            cbxRubrosBus.Select()
        End If
    End Sub

    Private Sub cbxRubrosBus_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cbxRubrosBus.KeyPress
        ' Enter in the rubro search combo runs the search.
        If e.KeyChar = ChrW(Keys.Enter) Then
            Me.btnBuscar_Click(sender, e)
        End If
    End Sub

    Private Sub txtTrabBus_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtTrabBus.TextChanged

    End Sub

    ''' <summary>
    ''' Reloads the search categories for the chosen rubro, honouring the baja filter. A "(TODAS)"
    ''' entry is inserted at the top unless an item with id 0 is already present.
    ''' </summary>
    Private Sub cbxRubrosBus_SelectedIndexChanged(sender As Object, e As Telerik.WinControls.UI.Data.PositionChangedEventArgs) Handles cbxRubrosBus.SelectedIndexChanged
        If cbxRubrosBus.SelectedIndex > -1 Then

            Dim categoriasRubro = Cls.getTrabajosCategoriasRubro(CType(cbxRubrosBus.SelectedItem.DataBoundItem, rubro), Me.chkFiltroBaja.Checked)
            If Not categoriasRubro.Exists(Function(x) x.id = 0) Then

                Dim categoria_todas As New trabajo_categoria
                categoria_todas.nombreTmp = "(TODAS)"
                categoriasRubro.Insert(0, categoria_todas)
            End If


            cbxCategoriaBus.DataSource = categoriasRubro

            FuncUtiles.cbxAjustaAnchoLista(cbxCategoriaBus)
        End If
    End Sub

    Private Sub cbxCategoriaBus_SelectedIndexChanged(sender As Object, e As Telerik.WinControls.UI.Data.PositionChangedEventArgs) Handles cbxCategoriaBus.SelectedIndexChanged

    End Sub

    Private Sub CambiarRubroToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CambiarRubroToolStripMenuItem.Click
        ' The question is worded for one trabajo or for the count of selected rows.
        If MessageBox.Show("¿Está seguro de que desea modificar el rubro " &
                           IIf(Me.dgvTrabajos.SelectedRows.Count = 1, "del trabajo?",
                               "de los " & Me.dgvTrabajos.SelectedRows.Count & " trabajos?"), "Atención",
                           MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Dim FrmSR As New FrmSeleccionarRubro(Cls.Trabajo.Rubro)
            If FrmSR.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Every selected row gets the rubro returned in the dialog's Tag and is flagged
                ' "U". All of them are then saved together by UpdateTrabajos in one transaction.
                For Each fila As DataGridViewRow In dgvTrabajos.SelectedRows

                    Cls.Trabajo = fila.DataBoundItem
                    Cls.Trabajo.Rubro = FrmSR.Tag
                    Cls.Trabajo.rubro_id = Cls.Trabajo.Rubro.id
                    Cls.Trabajo.EstadoFila = "U"
                Next
                Dim errorUpdate As Boolean = False

                Cls.IniciarTrn()
                Try
                    Cls.UpdateTrabajos()
                    Cls.gettrn.Commit()
                    ' errorUpdate becomes True only after the commit succeeds, and only then is
                    ' the success message shown. The search is re-run either way.
                    errorUpdate = True
                Catch ex As Exception
                    Cls.gettrn.Rollback()
                    MessageBox.Show("Ha ocurrido un error al intentar guardar los datos." & vbCrLf & ex.Message, "Error")
                End Try

                If errorUpdate Then
                    MessageBox.Show("Se ha cambiado el rubro de los trabajos exitosamente.", "Éxito")
                End If

                Me.btnBuscar_Click(Nothing, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Re-runs the search with the new baja filter and makes the price baja filter follow it, which
    ''' refreshes the prices through chkTPBaja_CheckedChanged when its value changes.
    ''' </summary>
    Private Sub chkFiltroBaja_CheckedChanged(sender As Object, e As EventArgs) Handles chkFiltroBaja.CheckedChanged
        Me.btnBuscar_Click(Nothing, Nothing)
        colBaja.Visible = chkFiltroBaja.Checked
        chkTPBaja.Checked = chkFiltroBaja.Checked
    End Sub

    Private Sub cmsTrabajos_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsTrabajos.Opening
        ' Every item starts disabled; only the ones whose preconditions hold are enabled below.
        For Each Control As Object In cmsTrabajos.Items
            Control.Enabled = False
        Next


        ' Duplicating, changing the rubro and copying need a current row; the Copiar caption shows
        ' how many rows are selected.
        If Me.dgvTrabajos.CurrentRow IsNot Nothing Then
            btnDuplicar.Enabled = True
            CambiarRubroToolStripMenuItem.Enabled = True
            CopiarToolStripMenuItem.Enabled = True
            CopiarToolStripMenuItem.Text = "Copiar (" & Me.dgvTrabajos.SelectedRows.Count & " trabajos)"


        Else
            CopiarToolStripMenuItem.Text = "Copiar"
        End If

        ' Pegar depends only on the clipboard list, not on the grid selection.
        PegarToolStripMenuItem.Enabled = lstTrbCopi.Count > 0
        If lstTrbCopi.Count > 0 Then

            PegarToolStripMenuItem.Text = "Pegar (" & lstTrbCopi.Count & " trabajos)"
        Else
            PegarToolStripMenuItem.Text = "Pegar"
        End If

    End Sub


    Private Sub btnDuplicar_Click(sender As Object, e As EventArgs) Handles btnDuplicar.Click
        ' The selected rows are turned into their bound trabajo objects. The search is re-run only
        ' when DuplicarTrabajo reports success.
        Dim lstTrabajos As List(Of trabajo) = (From r As Object In Me.dgvTrabajos.SelectedRows
                                                     Let s As DataGridViewRow = r
                                                     Let t As trabajo = s.DataBoundItem
                                                     Select t).ToList

        If Me.Cls.DuplicarTrabajo(lstTrabajos) Then
            Me.btnBuscar_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub CopiarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopiarToolStripMenuItem.Click

        ' A new list replaces the previous clipboard contents instead of adding to them.
        lstTrbCopi = New List(Of trabajo)
        For Each fila As DataGridViewRow In dgvTrabajos.SelectedRows

            lstTrbCopi.Add(fila.DataBoundItem)

        Next
        MessageBox.Show("Se copiaron " & lstTrbCopi.Count & " trabajos", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub PegarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PegarToolStripMenuItem.Click

        If Me.lstTrbCopi IsNot Nothing AndAlso lstTrbCopi.Count > 0 Then

            ' The clipboard is cleared only when PegarTrabajo succeeds. No search refresh follows.
            If Me.Cls.PegarTrabajo(lstTrbCopi) Then
                lstTrbCopi.Clear()

            End If


        End If


    End Sub

    ''' <summary>
    ''' Enters edit mode for a new trabajo flagged "N" and shows its (filtered) price list in the
    ''' prices grid.
    ''' </summary>
    Private Sub btnAgregarTrabajo_Click(sender As System.Object, e As System.EventArgs) Handles btnAgregarTrabajo.Click
        Habilitar(True)
        Me.txtTrabajo.Text = ""
        With Cls
            .Trabajo = Nothing
            .Trabajo.EstadoFila = "N"
        End With
        MostrarTrabajoPrecio()
        Me.cbxRubros.Focus()
    End Sub

    Private Sub btnModificarTrabajo_Click(sender As System.Object, e As System.EventArgs) Handles btnModificarTrabajo.Click
        ' Flags the selected trabajo "U" before editing. Without a selection, only a warning is
        ' shown.
        If Me.TrabajoSeleccionado IsNot Nothing Then
            Habilitar(True)
            Me.cbxRubros.Focus()

            With Cls
                .Trabajo = Me.TrabajoSeleccionado
                .Trabajo.EstadoFila = "U"
            End With
        Else
            MessageBox.Show("Debe seleccionar un trabajo", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' The dialog returns the new price in its Tag. The price is appended to the current trabajo's
    ''' list and the grid is rebuilt, because the grid shows a filtered copy.
    ''' </summary>
    Private Sub btnAgregarPrecio_Click(sender As Object, e As System.EventArgs) Handles btnAgregarPrecio.Click
        Dim FrmTP = ClsPermisos.loadForm(New FrmTrabajoPrecio, False)
        FrmTP.MdiParent = Nothing
        If FrmTP.ShowDialog = Windows.Forms.DialogResult.OK Then
            Cls.Trabajo.lst_TrabajoPrecio.Add(FrmTP.Tag)
            MostrarTrabajoPrecio()
        End If
    End Sub

    ''' <summary>
    ''' The dialog edits Cls.Trabajo_Precio directly, so after OK only the grid has to be rebuilt.
    ''' </summary>
    Private Sub btnModificarPrecio_Click(sender As System.Object, e As System.EventArgs) Handles btnModificarPrecio.Click
        Dim FrmTP = ClsPermisos.loadForm(New FrmTrabajoPrecio(Cls.Trabajo_Precio), False)
        FrmTP.MdiParent = Nothing
        If FrmTP.ShowDialog = Windows.Forms.DialogResult.OK Then
            MostrarTrabajoPrecio()
        End If
    End Sub

    Private Sub btnAgregarFornitura_Click(sender As System.Object, e As System.EventArgs) Handles btnAgregarFornitura.Click
        ' Fornituras already assigned and not deleted are passed to the dialog.
        Dim fornAsignados = (From tf In Cls.Trabajo_Precio.lst_trabajo_fornitura
                             Where tf.EstadoFila <> "D"
                             Select tf.Fornitura).ToList

        Dim FrmDlgForn As Form = ClsPermisos.loadMForm(New DlgFornituras(fornAsignados))
        FrmDlgForn.MdiParent = Nothing

        If FrmDlgForn.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A fornitura that is already in the list, even one flagged "D", is reused and set
            ' back to "N" instead of being added twice. Example: a fornitura removed earlier and
            ' then chosen again reappears as a single row.
            Dim tf_exist = Cls.Trabajo_Precio.lst_trabajo_fornitura.Find(Function(x) x.fornitura_id = FrmDlgForn.Tag.id)

            If tf_exist IsNot Nothing Then
                Cls.TrabajoFornitura = tf_exist
            Else
                Cls.TrabajoFornitura = New trabajo_fornitura

                With Cls.TrabajoFornitura
                    .trabajo_precio_id = Cls.Trabajo_Precio.id
                    .Fornitura = FrmDlgForn.Tag
                    .fornitura_id = .Fornitura.id

                    Cls.Trabajo_Precio.lst_trabajo_fornitura.Add(Cls.TrabajoFornitura)

                End With

            End If

            Cls.TrabajoFornitura.EstadoFila = "N"

            bgsFornituras.DataSource = Cls.Trabajo_Precio.lst_trabajo_fornitura.Where(Function(tf) tf.EstadoFila <> "D").ToList
            bgsFornituras.ResetBindings(False)
        End If
    End Sub

    Private Sub btnQuitarFornitura_Click(sender As System.Object, e As System.EventArgs) Handles btnQuitarFornitura.Click
        ' Only flags the row "D"; it stays in the list until saving and is excluded when the grid
        ' is rebuilt.
        Me.FornituraSeleccionada.EstadoFila = "D"
        Me.bgsFornituras.DataSource = Cls.Trabajo_Precio.lst_trabajo_fornitura.Where(Function(tf) tf.EstadoFila <> "D").ToList
        Me.bgsFornituras.ResetBindings(False)
    End Sub

    ''' <summary>
    ''' Adds the chosen fornitura to every price of the current trabajo, including prices hidden by
    ''' the grid filter. blackLisFornitura is cleared first, so it is the value handed to the
    ''' dialog.
    ''' </summary>
    Private Sub btnAgregarFornTodos_Click(sender As Object, e As EventArgs) Handles btnAgregarFornTodos.Click
        Cls.blackLisFornitura = Nothing
        Dim FrmDlgForn As Form = ClsPermisos.loadMForm(New DlgFornituras(Cls.blackLisFornitura))
        FrmDlgForn.MdiParent = Nothing

        If FrmDlgForn.ShowDialog = Windows.Forms.DialogResult.OK Then
            With Cls
                For Each tp As trabajo_precio In Cls.Trabajo.lst_TrabajoPrecio

                    Dim tf_exist = tp.lst_trabajo_fornitura.Find(Function(x) x.fornitura_id = FrmDlgForn.Tag.id)

                    If tf_exist Is Nothing Then
                        .TrabajoFornitura = New trabajo_fornitura

                        With .TrabajoFornitura
                            .trabajo_precio_id = tp.id
                            .Fornitura = FrmDlgForn.Tag
                            .fornitura_id = .Fornitura.id
                            .EstadoFila = "N"
                            tp.lst_trabajo_fornitura.Add(Cls.TrabajoFornitura)
                        End With
                    Else
                        ' An existing link, including one flagged "D", is set back to "N" rather
                        ' than duplicated.
                        tf_exist.EstadoFila = "N"
                    End If

                Next
            End With

            bgsFornituras.DataSource = Cls.Trabajo_Precio.lst_trabajo_fornitura.Where(Function(tf) tf.EstadoFila <> "D").ToList
            bgsFornituras.ResetBindings(False)

        End If
    End Sub

    Private Sub btnQuitarFornTodos_Click(sender As Object, e As EventArgs) Handles btnQuitarFornTodos.Click

        ' Flags "D" the first link in each price whose fornitura_id matches the selected
        ' fornitura, across all prices of the trabajo.
        For Each tp As trabajo_precio In Cls.Trabajo.lst_TrabajoPrecio
            With Cls
                .TrabajoFornitura = tp.lst_trabajo_fornitura.Find(Function(x) x.fornitura_id = Me.FornituraSeleccionada.fornitura_id)

                If .TrabajoFornitura IsNot Nothing Then .TrabajoFornitura.EstadoFila = "D"
            End With
        Next

        bgsFornituras.DataSource = Cls.Trabajo_Precio.lst_trabajo_fornitura.Where(Function(tf) tf.EstadoFila <> "D").ToList
        bgsFornituras.ResetBindings(False)

    End Sub

    ''' <summary>
    ''' The price is only flagged "D" and hidden; nothing reaches the database until
    ''' btnGuardar_Click.
    ''' </summary>
    Private Sub btnEliminarPrecio_Click(sender As System.Object, e As System.EventArgs) Handles btnEliminarPrecio.Click
        Cls.Trabajo_Precio = Me.PrecioSeleccionado
        Cls.Trabajo = Me.TrabajoSeleccionado
        Cls.Trabajo_Precio.EstadoFila = "D"

        MostrarTrabajoPrecio()
    End Sub

    Private Sub btnEliminarTrabajo_Click(sender As System.Object, e As System.EventArgs) Handles btnEliminarTrabajo.Click
        Dim FilasSeleccionadas As List(Of trabajo) = (From r As Object In Me.dgvTrabajos.SelectedRows
                                                     Let s As DataGridViewRow = r
                                                     Let t As trabajo = s.DataBoundItem
                                                     Select t).ToList
        ' The selected trabajos are persisted only when EliminarTrabajos returns True. They are
        ' all saved in one transaction, so an exception on any of them rolls back every one.
        If Cls.EliminarTrabajos(FilasSeleccionadas) Then
            Dim errorUpdate As Boolean = False

            Cls.IniciarTrn()
            Try
                For Each tb As trabajo In FilasSeleccionadas
                    Cls.Trabajo = tb
                    Cls.PersistirTrabajo()
                Next
                Cls.gettrn.Commit()
                errorUpdate = True
            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show(ex.Message)
            End Try

            If errorUpdate Then
                MessageBox.Show(My.Resources.Resources.EXITO_BAJA, "¡Éxito!",
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' On success, the search is refreshed and the form returns to browse mode.
                Me.btnBuscar_Click(Nothing, Nothing)
                Habilitar(False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the price grid with or without deactivated prices and shows the baja column to
    ''' match.
    ''' </summary>
    Private Sub chkTPBaja_CheckedChanged(sender As Object, e As EventArgs) Handles chkTPBaja.CheckedChanged

        Me.MostrarTrabajoPrecio()
        colTPBaja.Visible = Me.chkTPBaja.Checked
    End Sub

    ''' <summary>
    ''' Suggestions are loaded once, from the first three characters, as soon as three are typed;
    ''' later typing reuses them until the text drops to two characters or fewer, which clears them.
    ''' Example: "pul" loads matches for "pul", "pulido" reuses them, and "pu" clears them.
    ''' </summary>
    Private Sub txtTrabajo_TextChanged(sender As Object, e As EventArgs) Handles txtTrabajo.TextChanged
        Try
            With CType(sender, System.Windows.Forms.TextBox)

                If .Enabled Then

                    If .Text.Trim.Length <= 2 Then
                        If Me.txtTrabajo.AutoCompleteCustomSource.Count > 0 Then
                            Me.txtTrabajo.AutoCompleteCustomSource.Clear()
                        End If
                    ElseIf .Text.Trim.Length >= 3 AndAlso Me.txtTrabajo.AutoCompleteCustomSource.Count = 0 Then
                        Me.txtTrabajo.AutoCompleteCustomSource = Cls.FindTrabajos(.Text.Trim.Substring(0, 3))
                    End If
                End If

            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    Private Sub dgvTrabajoPrecio_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvTrabajoPrecio.DataBindingComplete
        ' The images column is shown when any price of the trabajo has a characteristic, even one
        ' that is filtered out of the grid.
        Me.colTPImagenes.Visible = Cls.Trabajo.lst_TrabajoPrecio.Exists(Function(x) x.vCaracteristica.id > 0)

        ' Captured colors are reapplied to every row, and cells with a characteristic get its
        ' description as a tooltip.
        For Each dgvr As DataGridViewRow In Me.dgvTrabajoPrecio.Rows
            dgvr.DefaultCellStyle.ForeColor = colFore
            dgvr.DefaultCellStyle.BackColor = colBack
            dgvr.DefaultCellStyle.SelectionForeColor = colSelFore
            dgvr.DefaultCellStyle.SelectionBackColor = colSelBack

            Dim tp As trabajo_precio = dgvr.DataBoundItem
            If tp.vCaracteristica.id > 0 Then
                dgvr.Cells(Me.colTPImagenes.Index).ToolTipText = tp.vCaracteristica.descripcion
            Else
                dgvr.Cells(Me.colTPImagenes.Index).ToolTipText = ""
            End If
        Next

        ' The parameter's "0" or "1" string is converted to Boolean for Visible. Export is enabled
        ' only when rows are shown.
        Me.btnExportarExcel.Visible = parametro.GetValor("EXPORTAR TRABAJO PRECIO", "0", "Permite ocultar o mostrar la opcion de exportar a excel los trabajo_precio")
        Me.btnExportarExcel.Enabled = Me.dgvTrabajoPrecio.RowCount <> 0
    End Sub

    Private Sub dgvTrabajos_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvTrabajos.DataBindingComplete
        ' Reapplies the colors captured in Load to every row.
        For Each dgvr As DataGridViewRow In Me.dgvTrabajos.Rows
            dgvr.DefaultCellStyle.ForeColor = colFore
            dgvr.DefaultCellStyle.BackColor = colBack
            dgvr.DefaultCellStyle.SelectionForeColor = colSelFore
            dgvr.DefaultCellStyle.SelectionBackColor = colSelBack
        Next
    End Sub

    Private Sub dgvFornituras_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvFornituras.DataBindingComplete
        ' Same color reset as the other grids, so all three share one look.
        For Each dgvr As DataGridViewRow In Me.dgvFornituras.Rows
            dgvr.DefaultCellStyle.ForeColor = colFore
            dgvr.DefaultCellStyle.BackColor = colBack
            dgvr.DefaultCellStyle.SelectionForeColor = colSelFore
            dgvr.DefaultCellStyle.SelectionBackColor = colSelBack
        Next
    End Sub

    Private Sub btnExportarExcel_Click(sender As Object, e As EventArgs) Handles btnExportarExcel.Click
        ' Exports the prices grid, passing three of its columns to Cls.ExportarExcel.
        Cls.ExportarExcel(Me.dgvTrabajoPrecio, colNroTrabajo, colTPVariacion, colTPPrecio)
    End Sub

    Protected Sub btnBuscar_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscar.Click

        Me.erpAdvertencia.SetError(Me.cbxCategoriaBus, Nothing)
        ' Nothing happens until Load sets refrescar, and at least one criterion is required: a
        ' rubro or category with value > 0, or search text. Otherwise the warning goes on the
        ' category combo.
        If Me.refrescar Then

            If Me.cbxRubrosBus.SelectedValue > 0 Or Me.cbxCategoriaBus.SelectedValue > 0 Or Me.txtTrabBus.Text.Trim.Length > 0 Then
                Cls.CargarTrabajos(Me.txtTrabBus.Text.Trim, Me.cbxRubrosBus.SelectedItem.DataBoundItem, Me.cbxCategoriaBus.SelectedValue, Me.chkFiltroBaja.Checked, Me.listaPreciosId)
                Dim lstTrabajoPreciosFil As New List(Of trabajo_precio)

                Dim lstIdsTP As New List(Of Integer)
                lstTrabajoPreciosFil = Cls.lstTrabajoPrecio
                ' Price ids linked to the selected model, used only when the model filter is
                ' ticked.
                lstIdsTP = (From x In Cls.ModeloSeleccionado.lstTrabajoModelo Select x.trabajo_precio_id).ToList

                If Me.dgvTrabajos.Visible Then
                    If Me.chkFiltrarModelos.Checked Then
                        ' A trabajo is kept when any of its prices is linked to the model.
                        ' Example: with model ids {10, 12}, a trabajo with prices 9 and 12 stays,
                        ' and one with only 9 is dropped.
                        Me.bgsTrabajos.DataSource = (From t In Cls.lstTrabajo Where t.lst_TrabajoPrecio.Exists(Function(tp) lstIdsTP.Contains(tp.id)) Select t).ToList
                        Me.bgsTrabajos.ResetBindings(False)
                    Else
                        Me.bgsTrabajos.DataSource = Cls.lstTrabajo
                        Me.bgsTrabajos.ResetBindings(False)
                    End If
                Else
                    ' In the prices-only view, the search results bind straight to the prices
                    ' grid, filtered by model the same way.
                    If Me.chkFiltrarModelos.Checked Then
                        Me.bgsPrecios.DataSource = (From tp In lstTrabajoPreciosFil Where lstIdsTP.Contains(tp.id) Select tp).ToList
                        Me.bgsPrecios.ResetBindings(False)
                    Else
                        Me.bgsPrecios.DataSource = Cls.lstTrabajoPrecio
                        Me.bgsPrecios.ResetBindings(False)
                    End If

                End If
            Else
                Me.erpAdvertencia.SetError(Me.cbxCategoriaBus, "Indique un criterio de búsqueda")
            End If
        End If


    End Sub

    Private Sub txtTrabBus_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTrabBus.KeyPress
        ' Enter in the text box runs the search.
        If e.KeyChar = ChrW(Keys.Enter) Then
            Me.btnBuscar_Click(sender, e)
        End If
    End Sub

    Private Sub btnAgregarPrecioRelacionada_Click(sender As Object, e As EventArgs) Handles btnAgregarPrecioRelacionada.Click

    End Sub

    ''''''''''''''''' VALIDATING '''''''''''''''''''''
    Private Sub txt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtTrabajo.Validating

        ' An empty or blank text in an enabled box cancels validation, which makes
        ' ValidateChildren in btnGuardar_Click fail.
        With CType(sender, System.Windows.Forms.TextBox)
            If .Text.Trim.Length = 0 And .Enabled Then
                ErrorProvider1.SetError(sender, "Campo obligatorio")
                e.Cancel = True
            Else
                ErrorProvider1.SetError(sender, Nothing)
            End If
        End With

    End Sub

    Private Sub DgvTrabajoPrecio_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles dgvTrabajoPrecio.Validating
        ' Counts the grid rows, so prices hidden by the filters or flagged "D" do not satisfy the
        ' rule.
        If dgvTrabajoPrecio.Rows.Count = 0 Then
            ErrorProvider1.SetError(sender, "Debes agregar al menos una variacion de trabajo")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(sender, Nothing)
        End If
    End Sub

    Private Sub CbxRubros_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbxRubros.Validating
        ' A rubro with id 0 is rejected.
        If CType(Me.cbxRubros.SelectedItem, rubro).id = 0 Then
            ErrorProvider1.SetError(sender, "Debes seleccionar un rubro")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(sender, Nothing)
        End If
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        ' ValidateChildren runs the Validating handlers above; if any cancels, nothing is copied
        ' or saved.
        If Me.ValidateChildren Then
            With Cls

                .Trabajo.trabajo = Me.txtTrabajo.Text.Trim
                .Trabajo.rubro_id = CInt(Me.cbxRubros.SelectedValue)
                .Trabajo.trabajo_categoria_id = CInt(Me.cbxCategoria.SelectedValue)

                Dim errorUpdate As Boolean = False

                ' PersistirTrabajo acts on Cls.Trabajo and its price and fornitura lists, inside
                ' the transaction opened here; an exception rolls it back.
                .IniciarTrn()
                Try
                    .PersistirTrabajo()
                    .gettrn.Commit()
                    errorUpdate = True
                Catch ex As Exception
                    .gettrn.Rollback()
                    MessageBox.Show(ex.Message)
                End Try

                If errorUpdate Then
                    MessageBox.Show("¡Éxito!" & vbCrLf & "Los datos fueron guardados con éxito", "¡Alta Exitosa!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' After a successful save, Cancelar's path refreshes the search and returns to
                    ' browse mode.
                    Me.btnCancelar_Click(Nothing, Nothing)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Re-runs the search so the grids are rebound from Cls after CargarTrabajos, leaves edit mode,
    ''' and clears the suggestions so the next edit loads them afresh.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.btnBuscar_Click(Nothing, Nothing)
        Habilitar(False)
        Me.txtTrabajo.AutoCompleteCustomSource.Clear()

    End Sub

End Class
