' Loads job prices filtered by rubro and category, previews a percentage or fixed-amount change to
' cost, sale price or utility, and writes it to one or more price lists inside a single
' transaction. btnBuscar fills cls.lstTrabajoPrecio through cls.CargarTrabajosPrecios and binds it
' to the grid. Recalcular then fills the "actualizado" fields of each item from cbxTipo,
' txtPorcentaje and the rounding radio buttons, and DataBindingComplete colours the cells that
' changed. btnActualizar reloads the jobs once per chosen price list, recalculates them matched by
' additional id and persists them through cls, rolling everything back on any exception.
' puedeCalcular gates the automatic recalculation from control events, and erpAdvertencia marks
' the preview as stale once the amount text changes.
Imports modEntities
Imports modFunciones
Public Class FrmActualizacionTrabajos
    ''' <summary>
    ''' Holds the loaded job-price list, the rubro and category lookups and the transaction; the
    ''' form reads and replaces cls.lstTrabajoPrecio rather than keeping a list of its own.
    ''' </summary>
    Protected Friend cls As New ClsServicios
    ''' <summary>
    ''' Sits between the grid and cls.lstTrabajoPrecio. Its DataSource is reassigned whenever cls
    ''' gets a new list, and ResetBindings is what pushes recalculated values to the grid.
    ''' </summary>
    Protected Friend bgsTrabajoPrecio As New BindingSource
    ''' <summary>
    ''' Splitter distance saved when the preview panel is collapsed and restored when it is
    ''' reopened.
    ''' </summary>
    Dim distancia As Integer
    ''' <summary>
    ''' Default grid colours captured on load, so DataBindingComplete can return unchanged cells to
    ''' them; colorDif marks cells whose value changed.
    ''' </summary>
    Dim colorSelBack As Color
    Dim colorBack As Color
    Dim colorDif As Color
    ''' <summary>
    ''' Price list added first to the lists to update; the cost branch of btnActualizar can replace
    ''' it. Above 0 it also switches the confirmation to a generic text.
    ''' </summary>
    Protected Friend listaPrecioId As Integer = 0
    ''' <summary>
    ''' When False, the radio, type and amount events stop calling Recalcular. It is Protected so
    ''' that derived forms can set it.
    ''' </summary>
    Protected puedeCalcular As Boolean = True

    Private Sub FrmActualizacionTrabajos_Load(sender As Object, e As EventArgs) Handles Me.Load
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        dgvTrabajos.AutoGenerateColumns = False
        ' Read after AplicarEstilo, so unchanged cells are reset to the styled colours rather than
        ' the designer ones.
        colorBack = dgvTrabajos.DefaultCellStyle.BackColor
        colorSelBack = dgvTrabajos.DefaultCellStyle.SelectionBackColor
        colorDif = Color.LightCoral
        ' AutoGenerateColumns is off, so only the designer columns appear; each binds to a
        ' trabajo_precio property.
        dgvTrabajos.DataSource = bgsTrabajoPrecio
        bgsTrabajoPrecio.DataSource = cls.lstTrabajoPrecio
        ' Collapses the preview panel at start through its close handler, which also saves the
        ' splitter distance that btnVistaPrevia restores later.
        If lklTodos.Visible Then
            pbxCerrarVistaPrevia_Click(Nothing, Nothing)
        End If


        With cbxRubros
            .ValueMember = "id"
            .DisplayMember = "DescripcionModif"
            .DataSource = cls.RubrosTodos
        End With
        cbxAjustaAncho(cbxRubros)
        With cbxCategoria
            .ValueMember = "id"
            .DisplayMember = "nombreTmp"
            .DataSource = cls.TrabajoCategoriaTodas
        End With
        cbxAjustaAncho(cbxCategoria)

        ' Raises cbxTipo_SelectedIndexChanged, which sets the $/% label and the visibility of
        ' controls for the first type.
        cbxTipo.SelectedIndex = 0

        lblCantTrabajos.Text = ""
        rbtCercano.Checked = True
        gbxResultados.Enabled = False

        ' The integer is converted implicitly to the text "0".
        txtPorcentaje.Text = 0
        ' The other lists the update can reach: the default list is always updated.
        Dim idDefecto = parametro.GetIdListaPrecioDefecto
        With chklListasPrecio
            ' Lists marked vBaja are left out as well as the default one.
            .DataSource = ClsEnumerados.Instancia.lstListaPrecio.Where(Function(l) Not l.vBaja AndAlso l.id <> idDefecto).ToList
            .ValueMember = "id"
            .DisplayMember = "nombre"
        End With
        ' Hides the panel only when no price list exists at all; if only the default exists, the
        ' panel stays visible with an empty checklist.
        If ClsEnumerados.Instancia.lstListaPrecio.Count = 0 Then
            pnlListasPrecios.Visible = False
            lblOtrasListas.Visible = False
        End If

        ' Enabled only if cls already holds prices when the form opens; otherwise btnBuscar
        ' enables it.
        gbxResultados.Enabled = cls.lstTrabajoPrecio.Count > 0

        If gbxResultados.Enabled Then txtPorcentaje.Select()

        ' Runs last, so when the parameter is off the combo's items are replaced and index 0 is
        ' selected again after the earlier setup.
        ConfigurarParametroUsaCostoTrabajo()
    End Sub

    Private Sub ConfigurarParametroUsaCostoTrabajo()
        ' The stored value "1" or "0" converts through CBool to True or False; "1" is the default
        ' passed to GetValor.
        Dim PrecioSinCosto = CBool(parametro.GetValor("USA COSTOS TRABAJOS",
                                                      "1",
                                                      "1=El sistema utiliza costos para los trabajos. 0=No utiliza costos, sólo precios.",
                                                      ClsEnumerados.Acceso.Sistema,
                                                      "SISTEMA"))

        ' The cost, utility and calculated-price columns are shown only when the parameter is
        ' true.
        colCosto.Visible = PrecioSinCosto
        colCostoActualizado.Visible = PrecioSinCosto
        colUtilidad.Visible = PrecioSinCosto
        colUtilidadActualizada.Visible = PrecioSinCosto
        colEsPrecioCalculado.Visible = PrecioSinCosto

        ' Without costs the combo offers only price types, so Recalcular always takes its PRECIO
        ' branch.
        If Not PrecioSinCosto Then
            cbxTipo.Items.Clear()
            cbxTipo.Items.Add("Incrementar PRECIO")
            cbxTipo.Items.Add("Disminuir PRECIO")
            cbxTipo.Items.Add("Definir PRECIO")
            cbxTipo.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Computes the preview values without saving. It picks the items, classifies the type text by
    ''' substring (COSTO, then PRECIO, otherwise utility) and writes v_costoActualizado,
    ''' v_precioVtaActualizado or v_utilidadActualizada on each item. btnActualizar calls it with
    ''' additional ids so it can match items after reloading each price list.
    ''' </summary>
    Protected Friend Sub Recalcular(Optional BuscarPorTrabIdAdic As Boolean = False, Optional lstTrabPrecioIdAdicc As List(Of Integer) = Nothing)
        Dim tip = cbxTipo.Text
        ' Replaces a non-numeric amount with 0 so that the CDbl and CDec calls below do not throw.
        If Not IsNumeric(txtPorcentaje.Text) Then
            txtPorcentaje.Text = 0
        End If
        Dim lstT As New List(Of trabajo_precio)
        Dim id As Integer = 0


        Dim PrecioSinCosto = CBool(parametro.GetValor("USA COSTOS TRABAJOS",
                                                      "1",
                                                      "1=El sistema utiliza costos para los trabajos. 0=No utiliza costos, sólo precios.",
                                                      ClsEnumerados.Acceso.Sistema,
                                                      "SISTEMA"))

        If dgvTrabajos.MultiSelect Then
            ' Given ids are used only when BuscarPorTrabIdAdic is True. Find returns Nothing for
            ' an id with no match, and the loop skips those entries.
            If lstTrabPrecioIdAdicc IsNot Nothing Then
                For Each idt In lstTrabPrecioIdAdicc
                    If BuscarPorTrabIdAdic Then
                        lstT.Add(cls.lstTrabajoPrecio.Find(Function(x) x.vTrabajoPrecioIdAdic = idt))
                    End If
                Next
            Else
                ' Each selected row is matched to its list item through the trabajo_precio_id
                ' cell.
                For Each r As DataGridViewRow In dgvTrabajos.SelectedRows
                    id = CInt(r.Cells("trabajo_precio_id").Value)
                    lstT.Add(cls.lstTrabajoPrecio.Find(Function(x) x.id = id))
                Next
            End If
        Else
            ' Without multiple selection this is the same list object, so every loaded item is
            ' updated in place.
            lstT = cls.lstTrabajoPrecio
        End If

        ' Maps this combo text to one holding "DISMINUIR", the keyword the branches below test;
        ' every other text is matched as it stands.
        Select Case cbxTipo.Text
            Case "Decrementar Costo"
                tip = "DISMINUIR COSTO"
        End Select

        For Each tp As trabajo_precio In lstT
            If tp IsNot Nothing Then
                ' COSTO is tested before PRECIO, so a text holding both takes the cost branch.
                If tip.ToUpper.Contains("COSTO") Then
                    pnlRedondeo.Enabled = True
                    If tip.ToUpper.Contains("INCREMENTAR") Then
                        ' Example: cost 200 at 15 gives 200 + 30 = 230; DISMINUIR gives 170; any
                        ' other cost type takes the amount itself as the new cost.
                        tp.v_costoActualizado = CDec(tp.costo + (tp.costo * CDbl(txtPorcentaje.Text)) / 100)
                    ElseIf tip.ToUpper.Contains("DISMINUIR") Then
                        tp.v_costoActualizado = CDec(tp.costo - (tp.costo * CDbl(txtPorcentaje.Text)) / 100)
                    Else
                        tp.v_costoActualizado = CDec(txtPorcentaje.Text)
                    End If

                    ' Rounding: Cercano uses Math.Round to 0 decimals, which rounds halves to even
                    ' (230.5 becomes 230). Arriba takes 230.2 to 231 and leaves 230 as it is.
                    ' Abajo truncates 230.8 to 230. NoRedondear keeps 2 decimals.
                    If rbtCercano.Checked Then
                        tp.v_costoActualizado = Math.Round(tp.v_costoActualizado, 0)
                    ElseIf rbtArriba.Checked Then
                        tp.v_costoActualizado = IIf(tp.v_costoActualizado > Int(tp.v_costoActualizado), Int(tp.v_costoActualizado) + 1, Int(tp.v_costoActualizado))
                    ElseIf rbtAbajo.Checked Then
                        tp.v_costoActualizado = Int(tp.v_costoActualizado)
                    ElseIf rbtNoRedondear.Checked Then
                        tp.v_costoActualizado = Math.Round(tp.v_costoActualizado, 2)
                    End If

                    ' For a price that is not calculated, the sale price stays, so utility is
                    ' recomputed from the new cost and the current precio_vta.
                    If Not tp.es_precio_calculado Then
                        tp.v_utilidadActualizada = trabajo_precio.calcularUtilidad(tp.v_costoActualizado, tp.precio_vta)
                    End If

                ElseIf tip.ToUpper.Contains("PRECIO") Then
                    pnlRedondeo.Enabled = True

                    If tip.ToUpper.Contains("INCREMENTAR") Then
                        ' A calculated price takes its base from v_precioActualizado instead of
                        ' the stored precio_vta.
                        If tp.es_precio_calculado Then
                            tp.v_precioVtaActualizado = CDec(tp.v_precioActualizado + (tp.v_precioActualizado * CDbl(txtPorcentaje.Text)) / 100)
                        Else
                            tp.v_precioVtaActualizado = CDec(tp.precio_vta + (tp.precio_vta * CDbl(txtPorcentaje.Text)) / 100)
                        End If
                    ElseIf tip.ToUpper.Contains("DISMINUIR") Then
                        If tp.es_precio_calculado Then
                            tp.v_precioVtaActualizado = CDec(tp.v_precioActualizado - (tp.v_precioActualizado * CDbl(txtPorcentaje.Text)) / 100)
                        Else
                            tp.v_precioVtaActualizado = CDec(tp.precio_vta - (tp.precio_vta * CDbl(txtPorcentaje.Text)) / 100)
                        End If
                    Else
                        tp.v_precioVtaActualizado = CDec(txtPorcentaje.Text)
                    End If

                    If rbtCercano.Checked Then
                        tp.v_precioVtaActualizado = Math.Round(tp.v_precioVtaActualizado, 0)
                    ElseIf rbtArriba.Checked Then
                        tp.v_precioVtaActualizado = IIf(tp.v_precioVtaActualizado > Int(tp.v_precioVtaActualizado), Int(tp.v_precioVtaActualizado) + 1, Int(tp.v_precioVtaActualizado))
                    ElseIf rbtAbajo.Checked Then
                        tp.v_precioVtaActualizado = Int(tp.v_precioVtaActualizado)
                    ElseIf rbtNoRedondear.Checked Then
                        tp.v_precioVtaActualizado = Math.Round(tp.v_precioVtaActualizado, 2)
                    End If

                    ' Only calculated prices get a new utility here, from the unchanged cost and
                    ' the new sale price.
                    If tp.es_precio_calculado Then
                        tp.v_utilidadActualizada = trabajo_precio.calcularUtilidad(tp.costo, tp.v_precioVtaActualizado)
                    End If


                ElseIf tip.ToUpper.Contains("INCREMENTAR") Then
                    ' Utility types disable the rounding panel and apply no rounding. Example:
                    ' utility 40 at 10 gives 44.
                    pnlRedondeo.Enabled = False
                    tp.v_utilidadActualizada = CDec(tp.utilidad + (tp.utilidad * CDbl(txtPorcentaje.Text)) / 100)
                ElseIf tip.ToUpper.Contains("DISMINUIR") Then
                    pnlRedondeo.Enabled = False
                    tp.v_utilidadActualizada = CDec(tp.utilidad - (tp.utilidad * CDbl(txtPorcentaje.Text)) / 100)
                Else
                    pnlRedondeo.Enabled = False
                    tp.v_utilidadActualizada = CDec(txtPorcentaje.Text)
                End If
            End If
        Next

        ' When lklTodos is visible the processed items become cls's list, so with multiple
        ' selection the grid and later counts show only those items.
        If lklTodos.Visible Then
            cls.lstTrabajoPrecio = lstT
            bgsTrabajoPrecio.DataSource = cls.lstTrabajoPrecio
        End If

        ' Refreshes the grid, which raises DataBindingComplete and recolours cells. Clearing
        ' erpAdvertencia marks the preview as current again.
        bgsTrabajoPrecio.ResetBindings(False)
        erpAdvertencia.Clear()
    End Sub

    ''' <summary>
    ''' Loads with price list 0 and then calls Recalcular, so the grid at once previews the current
    ''' type, amount and rounding.
    ''' </summary>
    Protected Friend Overridable Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        cls.CargarTrabajosPrecios(cbxRubros.SelectedItem, cbxCategoria.SelectedItem, 0)
        lblCantTrabajos.Text = "Se encontraron " & cls.lstTrabajoPrecio.Count & " precios de trabajos."
        lblCantTrabajos.ForeColor = Color.White

        ' The category and rubro columns are shown only when the filter's value is 0, since only
        ' then can the rows differ in that field.
        colCategoria.Visible = cbxCategoria.SelectedValue = 0
        colRubro.Visible = cbxRubros.SelectedValue = 0

        bgsTrabajoPrecio.DataSource = cls.lstTrabajoPrecio
        bgsTrabajoPrecio.ResetBindings(False)

        gbxResultados.Enabled = cls.lstTrabajoPrecio.Count > 0

        gbxResultados.Text = "Modificar " & cls.lstTrabajoPrecio.Count & " Trabajos - Rubro " & cbxRubros.Text & " - Categoría " & cbxCategoria.Text

        Recalcular()
    End Sub

    ''' <summary>
    ''' Reopens the preview, restores the saved splitter distance and widens the form by the panel.
    ''' It recalculates only if the amount changed since the last calculation.
    ''' </summary>
    Protected Friend Overridable Sub btnVistaPrevia_Click(sender As Object, e As EventArgs) Handles btnVistaPrevia.Click
        If spcTodo.Panel2Collapsed Then
            spcTodo.Panel2Collapsed = False
            spcTodo.SplitterDistance = distancia
            Me.Width = Me.Width + spcTodo.Panel2.Width
            btnVistaPrevia.Enabled = False
            If erpAdvertencia.GetError(btnRecalcular) <> "" Then
                Recalcular()
            End If
        End If
    End Sub

    Private Sub pbxCerrarVistaPrevia_Click(sender As Object, e As EventArgs) Handles pbxCerrarVistaPrevia.Click
        If Not spcTodo.Panel2Collapsed Then
            distancia = spcTodo.SplitterDistance
            ' Narrows the form by the panel width minus the splitter width, the reverse of the
            ' widening in btnVistaPrevia_Click.
            Me.Width = Me.Width - (spcTodo.Panel2.Width - spcTodo.SplitterWidth)
            spcTodo.Panel2Collapsed = True
            btnVistaPrevia.Enabled = True
        End If
    End Sub

    Private Sub txtPorcentaje_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPorcentaje.KeyPress
        ' contDecimal filters the keystroke, and the character it returns replaces the one typed.
        e.KeyChar = contDecimal(txtPorcentaje, e.KeyChar, False, 2)
    End Sub

    Private Sub rbtCercano_CheckedChanged(sender As Object, e As EventArgs) Handles rbtCercano.CheckedChanged, rbtArriba.CheckedChanged, rbtAbajo.CheckedChanged, rbtNoRedondear.CheckedChanged
        ' Each radio raises CheckedChanged both on checking and on unchecking; the Checked test
        ' lets only the newly checked one recalculate.
        If CType(sender, RadioButton).Checked AndAlso puedeCalcular Then Recalcular()
    End Sub

    Protected Friend Overridable Sub cbxTipo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxTipo.SelectedIndexChanged
        ' $ for types that set an absolute amount, % for the others.
        If cbxTipo.Text.ToUpper.Contains("DEFINIR COSTO") Or cbxTipo.Text.ToUpper.Contains("DEFINIR PRECIO") Or cbxTipo.Text.ToUpper.Contains("FIJAR PRECIO VTA") Then
            lblTipo.Text = "$"
        Else
            lblTipo.Text = "%"
        End If

        ' Utility types force NoRedondear. Checking it raises its CheckedChanged, which
        ' recalculates, so the Else branch avoids a second call.
        If cbxTipo.Text.ToUpper.Contains("UTILIDAD") AndAlso Not rbtNoRedondear.Checked Then
            rbtNoRedondear.Checked = True
        Else
            If puedeCalcular Then
                Recalcular()
            End If
        End If
        ' Cost types hide the price-list choice when costs are used; btnActualizar then updates
        ' every active list instead.
        If cbxTipo.Text.Contains("COSTO") AndAlso cfg_Configuracion.Param_USA_COSTOS_TRABAJOS = "1" Then
            pnlListasPrecios.Visible = False
        Else
            pnlListasPrecios.Visible = True
        End If

        ' FIJAR and CALCULAR need no amount, so update is enabled at once. The other types also
        ' enable preview.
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

    Private Sub txtPorcentaje_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPorcentaje.Validating
        ' An empty box becomes "0" and is flagged. e.Cancel is not set, so focus can still leave
        ' the box.
        If txtPorcentaje.TextLength = 0 Then
            txtPorcentaje.Text = "0"
        End If
        If txtPorcentaje.Text = "0" Then
            Dim msg As String = "Indique un valor"
            ErrorProvider1.SetError(txtPorcentaje, msg)
        Else
            ErrorProvider1.SetError(txtPorcentaje, Nothing)
            If puedeCalcular Then
                Recalcular()
            End If
        End If
    End Sub

    Private Sub gbxResultados_EnabledChanged(sender As Object, e As EventArgs) Handles gbxResultados.EnabledChanged

    End Sub

    Protected Friend Overridable Sub btnRecalcular_Click(sender As Object, e As EventArgs) Handles btnRecalcular.Click
        Recalcular()
    End Sub

    Private Sub txtPorcentaje_TextChanged(sender As Object, e As EventArgs) Handles txtPorcentaje.TextChanged
        ' Any edit flags the preview as stale. Recalcular clears the flag, and
        ' btnVistaPrevia_Click tests it.
        erpAdvertencia.SetError(Me.btnRecalcular, "Recalcular valores")
    End Sub

    Protected Sub dgvTrabajos_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvTrabajos.DataBindingComplete
        ' DataBoundItem is cast implicitly to trabajo_precio. Only the cost and utility cells are
        ' coloured, by comparing stored and updated values.
        Dim tp As trabajo_precio
        For Each r As DataGridViewRow In dgvTrabajos.Rows
            tp = r.DataBoundItem
            If tp.costo <> tp.v_costoActualizado Then
                r.Cells(colCostoActualizado.Index).Style.BackColor = colorDif
                r.Cells(colCostoActualizado.Index).Style.SelectionBackColor = colorDif
            Else
                r.Cells(colCostoActualizado.Index).Style.BackColor = colorBack
                r.Cells(colCostoActualizado.Index).Style.SelectionBackColor = colorSelBack
            End If

            If tp.utilidad <> tp.v_utilidadActualizada Then
                r.Cells(colUtilidadActualizada.Index).Style.BackColor = colorDif
                r.Cells(colUtilidadActualizada.Index).Style.SelectionBackColor = colorDif
            Else
                r.Cells(colUtilidadActualizada.Index).Style.BackColor = colorBack
                r.Cells(colUtilidadActualizada.Index).Style.SelectionBackColor = colorSelBack
            End If
            tp = Nothing
        Next
    End Sub

    Private Sub TxtNombreRubroTextChanged(sender As Object, e As EventArgs) Handles txtNombreRubro.TextChanged
        ' Filters rubros by a case-insensitive substring of DescripcionModif. With no match the
        ' combo keeps its previous source, and empty text restores the full TreeRubros.
        If txtNombreRubro.Text.Trim <> "" Then
            If cbxRubros.Items.Count > 0 Then
                Dim lstRubros = ClsEnumerados.Instancia.TreeRubros.Where(Function(r) r.DescripcionModif.ToLower.Contains(txtNombreRubro.Text.ToLower))
                If lstRubros.Count > 0 AndAlso lstRubros IsNot Nothing Then cbxRubros.DataSource = lstRubros.ToList

            End If
        Else
            cbxRubros.DataSource = ClsEnumerados.Instancia.TreeRubros
        End If
    End Sub

    Private Sub txtNombreRubro_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNombreRubro.KeyPress
        ' Stopping and restarting on each key delays tmrBuscar_Tick until typing pauses; Enter
        ' closes the search panel at once.
        tmrBuscar.Stop()
        If e.KeyChar = Chr(Keys.Enter) Then
            pnlNombreRubro.Visible = False
            cbxRubros.Focus()
        Else
            tmrBuscar.Start()
        End If


    End Sub


    Private Sub cbxRubPadres_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbxRubros.KeyPress
        'Cuando presiona una tecla que no es Enter ni flechas, me redirecciona al txt de Nombre 
        If e.KeyChar <> Chr(Keys.Enter) AndAlso pnlNombreRubro.Visible = False Then
            ' The typed character starts the search text. The KeyPress handler is called to start
            ' the timer, and the caret moves to the end so typing continues.
            pnlNombreRubro.Visible = True
            txtNombreRubro.Text = e.KeyChar
            txtNombreRubro_KeyPress(sender, e)
            txtNombreRubro.Select(txtNombreRubro.Text.Length, 0)
            txtNombreRubro.Focus()

        End If
    End Sub

    Private Sub tmrBuscar_Tick(sender As Object, e As EventArgs) Handles tmrBuscar.Tick
        ' After typing pauses, closes the search panel, selects its text for the next search and
        ' returns focus to the filtered combo.
        If pnlNombreRubro.Visible Then
            pnlNombreRubro.Visible = False
            tmrBuscar.Stop()
            txtNombreRubro.SelectAll()
            cbxRubros.Select()
        End If
    End Sub

    Protected Friend Sub btnActualizar_Click(sender As Object, e As EventArgs) Handles btnActualizar.Click
        ' ValidateChildren runs the Validating handlers, txtPorcentaje's included, before anything
        ' is saved.
        If Me.ValidateChildren Then
            If Not lklTodos.Visible Then
                Recalcular()
            End If

            Dim ok As Boolean = False
            Dim msg As String = "¿Está seguro que desea " & cbxTipo.Text.ToLower & " en " & txtPorcentaje.Text & "% para los " & cls.lstTrabajoPrecio.Count & " trabajos?"
            If listaPrecioId > 0 Then
                msg = "¿Está seguro que desea actualizar los valores para los " & cls.lstTrabajoPrecio.Count & " trabajos?"
            End If
            ' The default button is No, so pressing Enter does not confirm.
            If MessageBox.Show(msg, "Confirmación", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                Dim lstIdPrecio As New List(Of Integer)
                lstIdPrecio.Add(listaPrecioId)
                ' Checked lists are added after listaPrecioId. With the panel hidden, cost, FIJAR
                ' and CALCULAR types replace the whole list with every list not marked vBaja, but
                ' only when costs are used.
                If pnlListasPrecios.Visible AndAlso chklListasPrecio.Visible Then
                    For Each c As Object In chklListasPrecio.CheckedItems
                        lstIdPrecio.Add(c.id)
                    Next
                Else
                    If (cbxTipo.Text.Contains("COSTO") Or cbxTipo.Text.Contains("FIJAR") Or cbxTipo.Text.Contains("CALCULAR")) AndAlso cfg_Configuracion.Param_USA_COSTOS_TRABAJOS = "1" Then
                        lstIdPrecio = ClsEnumerados.Instancia.lstListaPrecio.Where(Function(l) Not l.vBaja).Select(Function(l) l.id).ToList
                    End If
                End If
                ' One transaction spans every price list: it commits only after all are written,
                ' and any exception rolls all of them back and leaves ok False.
                cls.IniciarTrn()
                Try


                    Dim lstTrabPrecioIdAdic As New List(Of Integer)


                    ' The selection is read once, before the loop reloads the jobs for each price
                    ' list, so that every list is matched by the shared additional id rather than
                    ' by its own row id. A grid without multiple selection gives every row, as
                    ' Recalcular takes them.
                    For Each r As DataGridViewRow In If(dgvTrabajos.MultiSelect, dgvTrabajos.SelectedRows.Cast(Of DataGridViewRow), dgvTrabajos.Rows.Cast(Of DataGridViewRow))
                        lstTrabPrecioIdAdic.Add(CInt(r.Cells("colAdicTrabajoPrecioId").Value))
                    Next

                    For Each idp As Integer In lstIdPrecio
                        ' Each pass reloads cls.lstTrabajoPrecio with that list's jobs, so the
                        ' grid's earlier rows no longer match the list by row id.
                        cls.CargarTrabajosPrecios(cbxRubros.SelectedItem, cbxCategoria.SelectedItem, idp)
                        ' FIJAR and CALCULAR skip Recalcular and hand the rows to
                        ' FijarCalcularPrecioVtaTrabajos, with True meaning FIJAR.
                        If cbxTipo.Text.ToUpper <> "FIJAR PRECIO VTA" And cbxTipo.Text.ToUpper <> "CALCULAR PRECIO VTA" Then
                            Recalcular(True, lstTrabPrecioIdAdic) 'Realiza el cálculo sobre los precios dell listado filtrado y sólo los que están seleccionados
                            cls.PersistirPreciosActualizados(cbxTipo.Text, idp)
                        Else
                            cls.FijarCalcularPrecioVtaTrabajos(Me.dgvTrabajos.SelectedRows, idp, IIf(cbxTipo.Text.ToUpper = "FIJAR PRECIO VTA", True, False), lstTrabPrecioIdAdic)
                        End If
                    Next

                    cls.gettrn.Commit()
                    ok = True
                Catch ex As Exception
                    cls.gettrn.Rollback()
                    MessageBox.Show("Ha ocurrido un error al intentar actualizar los trabajos." & vbCrLf & vbCrLf & ex.Message)
                End Try
                If ok Then
                    MessageBox.Show("Los Trabajos se han Actualizado Correctamente", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Resets the results area; the count shown is that of the last price list
                    ' loaded.
                    btnCancelar_Click(Nothing, Nothing)
                    lblCantTrabajos.Text = "Se han actualizado " & cls.lstTrabajoPrecio.Count & " trabajos."
                    lblCantTrabajos.ForeColor = Color.Green
                    ' Clearing the text raises TextChanged, which sets the stale marker again.
                    txtPorcentaje.Text = ""
                End If

            End If

        End If
    End Sub

    Private Sub BtnSeleccionarTodas_Click(sender As Object, e As EventArgs) Handles btnSeleccionarTodas.Click
        dgvTrabajos.SelectAll()
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Only shows the item; nothing here hides it again.
        If dgvTrabajos.MultiSelect Then
            btnSeleccionarTodas.Visible = True
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' Disables the results area and clears messages; the loaded list and the grid are left as
        ' they are.
        gbxResultados.Enabled = False
        lblCantTrabajos.Text = ""
        gbxResultados.Text = "Modificar Trabajos"
        ErrorProvider1.Clear()
    End Sub

    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar.Click
        ' OrElse asks for confirmation only while the results area is enabled.
        If Not gbxResultados.Enabled OrElse MessageBox.Show("¿Desea salir sin guardar los cambios?", "Confirmación", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    Protected Friend Sub lklTodos_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklTodos.LinkClicked
        dgvTrabajos.SelectAll()
    End Sub

    Protected Friend Sub lklNinguno_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklNinguno.LinkClicked
        dgvTrabajos.ClearSelection()
    End Sub

    Private Sub txtPorcentaje_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPorcentaje.KeyDown
        ' Enter runs the same recalculation as the button.
        If e.KeyCode = Keys.Enter Then
            btnRecalcular_Click(Nothing, Nothing)
            Return
        End If

    End Sub
End Class
