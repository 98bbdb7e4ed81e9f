' Adapts the inherited work-price update form so prices are handled per price list. On load it
' adds a price-list combo to the filter group, rearranges the grid and buttons, and fills a
' checklist with other price lists. A search passes rubro, category and the selected list id to
' cls.CargarTrabajosPrecios, then binds cls.lstTrabajoPrecio to bgsTrabajoPrecio. The results
' group can only be edited when prices were found and the selected list does not depend on another
' list. The search must run before any calculation, because it enables panel 2 and stores
' listaPrecioId.
Imports Telerik.WinControls.UI
Imports modEntities
Imports modFunciones

Public Class FrmActualizacionTrabajosListaPrecios
    Inherits FrmActualizacionTrabajos
    Private Sub FrmActualizacionTrabajos_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.WindowState = FormWindowState.Maximized


        spcTodo.Panel2Collapsed = False
        Size = New Size(954, 491)
        ConfigurarControles()
        ' The results group starts enabled only if cls already holds prices, and focus then goes
        ' to the amount box.
        gbxResultados.Enabled = cls.lstTrabajoPrecio.Count > 0
        If gbxResultados.Enabled Then
            txtPorcentaje.Select()
        End If
    End Sub
    ''' <summary>
    ''' Places the new label and combo one 27-pixel row below Label2 and cbxCategoria. For example,
    ''' with cbxCategoria at (100,40) the list combo lands at (100,67) and takes the category
    ''' combo's size.
    ''' </summary>
    Private Sub ConfigurarControles()
        With lblListaPrecios
            .Name = "lblListaPrecios"
            .Text = "Lista Precios:"
            .Location = New Point(Label2.Location.X - 8, Label2.Location.Y + 27)
        End With
        With cbxListaPrecios
            .Name = "cbxListaPrecios"
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Location = New Point(cbxCategoria.Location.X, cbxCategoria.Location.Y + 27)
            .Size = cbxCategoria.Size
        End With
        ' Clears the inherited calculation flag and detaches the base grid's DataBindingComplete
        ' handler, so rebinding the grid here does not run that handler.
        puedeCalcular = False
        RemoveHandler dgvTrabajos.DataBindingComplete, AddressOf dgvTrabajos_DataBindingComplete
        Label1.Location = New Point(Label1.Location.X + 5, Label1.Location.Y)
        Label2.Location = New Point(Label2.Location.X + 5, Label2.Location.Y)
        gbxFiltros.Controls.Add(cbxListaPrecios)
        gbxFiltros.Controls.Add(lblListaPrecios)
        dgvTrabajos.MultiSelect = True
        dgvTrabajos.Columns("colDescripcion").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTrabajos.Columns("colCategoria").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTrabajos.Columns("colCostoActualizado").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTrabajos.Columns("colUtilidadActualizada").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTrabajos.Columns("colPrecioModif").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvTrabajos.Columns("colPrecioNeto").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        btnVistaPrevia.Text = "Calcular"
        btnVistaPrevia.Image = My.Resources.Resources.actualizar
        btnRecalcular.Visible = False
        pbxCerrarVistaPrevia.Visible = False
        dgvTrabajos.Size = New Size(533, 380)
        dgvTrabajos.Location = New Point(3, 30)
        lklTodos.Visible = True
        lklNinguno.Visible = True


        ' This must run before the checklist query below, because that query reads
        ' cbxListaPrecios.SelectedItem.id.
        CargarListaPrecios(cbxListaPrecios)
        If ClsEnumerados.Instancia.lstListaPrecio.Count = 0 Then
            cbxListaPrecios.Visible = False
            lblListaPrecios.Visible = False
        End If


        ' Panel 2 stays disabled until a search returns at least one price.
        spcTodo.Panel2.Enabled = False


        ' The other lists offered are those not marked vBaja, not the selected list, and not
        ' depending on another list (lista_precio_depende_id = 0). Visibility depends on the full
        ' list, so lists marked vBaja also count.
        With chklListasPrecio
            .DataSource = ClsEnumerados.Instancia.lstListaPrecio.Where(Function(l) Not l.vBaja AndAlso
                                                                                    l.id <> cbxListaPrecios.SelectedItem.id AndAlso
                                                                                    l.lista_precio_depende_id = 0).Select(Function(l) l).ToList
            .ValueMember = "id"
            .DisplayMember = "nombre"
            .Visible = ClsEnumerados.Instancia.lstListaPrecio.Any
            pnlListasPrecios.Visible = .Visible
            lblOtrasListas.Visible = .Visible
        End With
    End Sub

    ''' <summary>
    ''' Binds only lists not marked vBaja, with id as value and nombre as text, then lets
    ''' FuncUtiles.cbxAjustaAncho adjust the combo width.
    ''' </summary>
    Private Sub CargarListaPrecios(cbx As Windows.Forms.ComboBox)
        cbx.ValueMember = "id"
        cbx.DisplayMember = "nombre"
        cbx.DataSource = ClsEnumerados.Instancia.lstListaPrecio.FindAll(Function(x) Not x.vBaja).ToList
        FuncUtiles.cbxAjustaAncho(cbx)
    End Sub

    ''' <summary>
    ''' When the combo is hidden or has no selection, 0 is passed as the list id.
    ''' </summary>
    Protected Friend Overrides Sub btnBuscar_Click(sender As Object, e As EventArgs)
        cls.CargarTrabajosPrecios(cbxRubros.SelectedItem, cbxCategoria.SelectedItem, If(cbxListaPrecios.Visible AndAlso cbxListaPrecios.SelectedItem IsNot Nothing,
                                                                                        CType(cbxListaPrecios.SelectedItem, lista_precio).id,
                                                                                        0))
        If cls.lstTrabajoPrecio.Count > 0 Then
            lblCantTrabajos.Text = "Se encontraron " & cls.lstTrabajoPrecio.Count & " precios de trabajos."
            lblCantTrabajos.ForeColor = Color.White
            lblCantTrabajos.BackColor = Color.LightGreen
            ' The rubro and category columns are shown only when that filter's selected value is
            ' 0.
            colCategoria.Visible = cbxCategoria.SelectedValue = 0
            colRubro.Visible = cbxRubros.SelectedValue = 0
            colPrecioNeto.Visible = True

            bgsTrabajoPrecio.DataSource = cls.lstTrabajoPrecio
            bgsTrabajoPrecio.ResetBindings(False)
            ' Prices of a list that depends on another (lista_precio_depende_id ≠ 0) are shown,
            ' but the results group stays disabled for them.
            If cbxListaPrecios.Visible AndAlso cbxListaPrecios.SelectedItem IsNot Nothing Then
                If cbxListaPrecios.SelectedItem.lista_precio_depende_id <> 0 Then
                    gbxResultados.Enabled = False
                Else
                    gbxResultados.Enabled = True
                End If
            Else
                gbxResultados.Enabled = True
            End If
            gbxResultados.Text = "Modificar " & cls.lstTrabajoPrecio.Count & " Trabajos - " &
                                    "Rubro " & cbxRubros.Text & " - " &
                                    "Categoría " & cbxCategoria.Text
            spcTodo.Panel2.Enabled = True
        Else
            spcTodo.Panel2.Enabled = False
            gbxResultados.Enabled = False
            lblCantTrabajos.Text = "NO Se encontraron Precios de Trabajos."
            lblCantTrabajos.ForeColor = Color.Black
            lblCantTrabajos.BackColor = Color.Gray
            bgsTrabajoPrecio.DataSource = cls.lstTrabajoPrecio
            bgsTrabajoPrecio.ResetBindings(False)
        End If
        ' listaPrecioId keeps its previous value when the combo is hidden or has no selection.
        If cbxListaPrecios.Visible AndAlso cbxListaPrecios.SelectedItem IsNot Nothing Then
            listaPrecioId = CType(cbxListaPrecios.SelectedItem, lista_precio).id
        End If
    End Sub

    ''' <summary>
    ''' Reruns the search so the grid shows the prices currently stored.
    ''' </summary>
    Protected Friend Sub btnActualizar_Click(sender As Object, e As EventArgs) Handles btnActualizar.Click
        btnBuscar_Click(Nothing, Nothing)
    End Sub

    Private Sub gbxResultados_EnabledChanged(sender As Object, e As EventArgs) Handles gbxResultados.EnabledChanged

    End Sub

    ''' <summary>
    ''' Picks the unit label shown next to the amount. For example, "Definir precio" uppercases to
    ''' contain "DEFINIR PRECIO", which gives "$"; types matching none of the four phrases give "%".
    ''' </summary>
    Protected Friend Overrides Sub cbxTipo_SelectedIndexChanged(sender As Object, e As EventArgs)
        If cbxTipo.Text.ToUpper.Contains("VALOR") Or cbxTipo.Text.ToUpper.Contains("DEFINIR COSTO") Or cbxTipo.Text.ToUpper.Contains("FIJAR PRECIO VTA") Or cbxTipo.Text.ToUpper.Contains("DEFINIR PRECIO") Then
            lblTipo.Text = "$"
        Else
            lblTipo.Text = "%"
        End If
        ' This test is case-sensitive, unlike the ones above. The other-lists panel is hidden for
        ' cost types only when Param_USA_COSTOS_TRABAJOS is "1".
        If cbxTipo.Text.Contains("COSTO") AndAlso cfg_Configuracion.Param_USA_COSTOS_TRABAJOS = "1" Then
            pnlListasPrecios.Visible = False
        Else
            pnlListasPrecios.Visible = True
        End If
        ' Fixing or calculating the sale price needs no amount or rounding, so preview is disabled
        ' and update is enabled directly. The Else branch does not reset btnActualizar.
        If cbxTipo.Text.ToUpper = "FIJAR PRECIO VTA" Or cbxTipo.Text.ToUpper = "CALCULAR PRECIO VTA" Then
            pnlRedondeo.Visible = False
            Label3.Visible = False
            btnVistaPrevia.Enabled = False
            btnActualizar.Enabled = True
            txtPorcentaje.Visible = False
            lblTipo.Visible = False
        Else
            pnlRedondeo.Visible = True
            Label3.Visible = True
            btnVistaPrevia.Enabled = True
            txtPorcentaje.Visible = True
            lblTipo.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' "Calcular" runs the inherited recalculation and then the lklTodos link handler.
    ''' </summary>
    Protected Friend Overrides Sub btnVistaPrevia_Click(sender As Object, e As EventArgs)
        btnRecalcular_Click(Nothing, Nothing)
        lklTodos_LinkClicked(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' In normal size the description column is fixed at 200 pixels. When maximized it autosizes
    ''' again, and when minimized it is left unchanged.
    ''' </summary>
    Private Sub FrmActualizacionTrabajosListaPrecios_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Normal Then
            dgvTrabajos.Columns("colDescripcion").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dgvTrabajos.Columns("colDescripcion").Width = 200
        Else
            If Me.WindowState = FormWindowState.Maximized Then
                dgvTrabajos.Columns("colDescripcion").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End If

        End If
    End Sub

    Private Sub cbxListaPrecios_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxListaPrecios.SelectedIndexChanged
        With chklListasPrecio
            ' Unlike the query at load, this one does not exclude lists that depend on another
            ' list.
            .DataSource = ClsEnumerados.Instancia.lstListaPrecio.Where(Function(l) Not l.vBaja AndAlso
                                                                                    l.id <> cbxListaPrecios.SelectedItem.id).Select(Function(l) l).ToList
            .ValueMember = "id"
            .DisplayMember = "nombre"
            ' Newly bound items are all unchecked, so no earlier choice carries over to the new
            ' list.
            For i As Integer = 0 To chklListasPrecio.Items.Count - 1
                chklListasPrecio.SetItemChecked(i, False)
            Next
        End With
        ' For example, choosing a list whose lista_precio_depende_id is 3 disables the results
        ' group. Even an independent list leaves the group disabled while no prices are loaded.
        If cbxListaPrecios.SelectedItem.lista_precio_depende_id <> 0 Then
            gbxResultados.Enabled = False
        Else
            gbxResultados.Enabled = True
        End If
        If cls.lstTrabajoPrecio.Count = 0 Then
            gbxResultados.Enabled = False
        End If
    End Sub
End Class
