' Filters the work-order list in FrmAdmOrdenesTrabajo and shows the selected order's details.
' CargarCombosOrdenes builds the workshop and seller combos from Cls.lstOrden. Each filter
' control's handler then calls RefrescarOrdenes, which rebinds dgvOrdenes unless refrescar is
' False or FrmPB is visible. A new grid selection sets Cls.Orden, fills the header labels and
' rebinds the detail grids. The DataBindingComplete handlers decorate those grids.
' RefrescarOrdenes saves the combo selections in cbxOrdTallerSelected and cbxOrdVendedorSelected,
' and CargarCombosOrdenes restores them after rebuilding the lists.
Imports modEntidad
Imports modEntities
Imports modFunciones
Imports modWebServices

Partial Public Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form


#Region "ORDENES"

    ''' <summary>
    ''' Rebuilds the filter combos while refrescar is False, so the SelectedIndexChanged events
    ''' raised by assigning DataSource do not filter against half-built lists. Afterwards it
    ''' re-enables refreshing and restores the saved selections, and that restore can itself trigger
    ''' a refresh.
    ''' </summary>
    Private Sub CargarCombosOrdenes()
        ''cargamos combos de TALLER
        refrescar = False
        Dim frs = cbxOrdTaller
        frs.ValueMember = "id"
        frs.DisplayMember = "fnombre"
        Dim ltaller As New List(Of proveedor)
        Dim tt As New proveedor
        tt.fnombre = "(Todos)"
        ltaller.Add(tt)
        For Each oo As modEntities.orden In Cls.lstOrden
            ltaller.AddRange(oo.v_lstOrdenLineaEnvios.Select(Function(x) x.Proveedor))
        Next
        ' GroupBy keeps groups in order of first appearance and First() takes the earliest item,
        ' so each workshop id appears once and the placeholder stays at the top.
        frs.DataSource = ltaller.GroupBy(Function(p) p.id, Function(id, a) New With {id, .Group = a}) _
                               .Select(Function(a) a.Group.First()).ToList()
        frs = Nothing
        ''cargamos combos de VENDEDORES
        frs = cbxOrdVendedor
        frs.ValueMember = "id"
        frs.DisplayMember = "ApeyNom"
        Dim lvendedor As New List(Of usuario)
        Dim tv As New usuario
        tv.apellido = "(Todos)"
        lvendedor.Add(tv)
        For Each oo As modEntities.orden In Cls.lstOrden
            lvendedor.Add(oo.v_Usuario)
        Next
        ' Same deduplication for sellers, keyed on usuario id, with the placeholder kept first.
        frs.DataSource = lvendedor.GroupBy(Function(u) u.id, Function(id, a) New With {id, .Group = a}) _
                                  .Select(Function(a) a.Group.First()).ToList()
        frs = Nothing
        ''cargo combo ST sucursal taller
        frs = cbxST
        ' Fixed two-entry list. Its id ("S" or "T") is matched against each order's
        ' v_SucursalTaller in RefrescarOrdenes.
        Dim ltb As New List(Of FuncUtiles.datoCadena)
        ltb.Add(New FuncUtiles.datoCadena("S", "Sucursal"))
        ltb.Add(New FuncUtiles.datoCadena("T", "Taller"))
        frs.ValueMember = "id"
        frs.DisplayMember = "valor"
        frs.DataSource = ltb
        ''
        refrescar = True
        cbxOrdTaller.SelectedValue = cbxOrdTallerSelected
        cbxOrdVendedor.SelectedValue = cbxOrdVendedorSelected
    End Sub
    Private Sub cbxOrdTaller_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbxOrdTaller.SelectedIndexChanged
        ''refrescamos ordenes
        If Not FrmPB.Visible Then RefrescarOrdenes()
    End Sub
    Private Sub cbxOrdVendedor_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbxOrdVendedor.SelectedIndexChanged
        ''refrescamos ordenes
        If Not FrmPB.Visible Then RefrescarOrdenes()
    End Sub
    ''' <summary>
    ''' When checked, reloading the characteristic list rebinds cbxOrdCaracteristica, whose own
    ''' handler refreshes. When unchecked, nothing rebinds, so the refresh is called directly.
    ''' </summary>
    Private Sub chkOrdenCaract_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkOrdenCaract.CheckedChanged
        cbxOrdTipoCaracteristica.Enabled = chkOrdenCaract.Checked
        cbxOrdCaracteristica.Enabled = chkOrdenCaract.Checked
        If chkOrdenCaract.Checked Then
            cbxOrdTipoCaracteristica_SelectedIndexChanged(Nothing, Nothing)
        Else
            If Not FrmPB.Visible Then RefrescarOrdenes()
        End If
    End Sub
    Private Sub cbxOrdTipoCaracteristica_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbxOrdTipoCaracteristica.SelectedIndexChanged
        With cbxOrdCaracteristica
            .ValueMember = "id"
            .DisplayMember = "descripcion"
            Dim ltc = modEntities.ClsEnumerados.Instancia.lstCaracteristicaActivas.FindAll(Function(x) x.tipo = cbxOrdTipoCaracteristica.Text)
            Dim t As New modEntities.caracteristica
            t.descripcion = "(Todos)"
            ltc.Insert(0, t)
            .DataSource = ltc

            ' The list always holds at least the placeholder, so First() has an element to return.
            Dim descripcionMasLarga As String = ltc.Select(Function(car) car.descripcion).OrderByDescending(Function(descripcion) descripcion.Length).First()
            Dim anchoNecesario As SizeF
            ' A 1x1 bitmap supplies a Graphics object for measuring text in the combo's font. For
            ' example, a longest text measuring 180 px gives a drop-down width of 200.
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                anchoNecesario = g.MeasureString(descripcionMasLarga, .Font)
            End Using
            .DropDownWidth = anchoNecesario.Width + 20
        End With
    End Sub
    Private Sub cbxOrdCaracteristica_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbxOrdCaracteristica.SelectedIndexChanged
        ' Refreshes only while the combo is visible and FrmPB is hidden.
        If cbxOrdCaracteristica.Visible And Not FrmPB.Visible Then RefrescarOrdenes()
    End Sub
    Private Sub chkOrdenSuc_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkOrdenSuc.CheckedChanged
        If chkOrdenSuc.Checked Then
            lklOrdenSuc.Enabled = True
            cbxOrdenSuc.Enabled = True

        Else
            lklOrdenSuc.Enabled = False
            cbxOrdenSuc.Enabled = False

        End If
        ' Always refreshes, whether the branch filter was just turned on or off.
        cbxOrdenSuc_SelectedIndexChanged(Nothing, Nothing)
    End Sub
    Private Sub lklOrdenSuc_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lklOrdenSuc.LinkClicked
        ' The link text doubles as a mode switch. FiltraSucursal reads "En:" as "where the order's
        ' last line is" and "De:" as "the order's own branch".
        If lklOrdenSuc.Text = "De:" Then
            lklOrdenSuc.Text = "En:"
        Else
            lklOrdenSuc.Text = "De:"
        End If
        cbxOrdenSuc_SelectedIndexChanged(Nothing, Nothing)
    End Sub
    Private Sub cbxOrdenSuc_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbxOrdenSuc.SelectedIndexChanged
        If Not FrmPB.Visible Then RefrescarOrdenes()
    End Sub
    Private Sub RefrescarOrdenes()
        If refrescar Then
            ''cargamos ordenes
            Dim losord As List(Of modEntities.orden) = Cls.lstOrden.FindAll(Function(x)
                                                                                Return (cbxOrdTaller.SelectedValue = 0 OrElse x.v_lstOrdenLineaEnvios.Exists(Function(y) y.proveedor_id = cbxOrdTaller.SelectedValue)) And
                                                                                       (cbxOrdVendedor.SelectedValue = 0 OrElse x.v_Usuario_id = cbxOrdVendedor.SelectedValue) And
                                                                                       ((Not chkOrdenCaract.Checked OrElse (cbxOrdCaracteristica.SelectedValue = 0 And
                                                                                                                            x.lst_OrdenCaracteristica.Exists(Function(y) y.Caracteristica.tipo = cbxOrdTipoCaracteristica.Text And y.usuario_fin_id = 0))) OrElse
                                                                                        x.lst_OrdenCaracteristica.Exists(Function(y) y.caracteristica_id = cbxOrdCaracteristica.SelectedValue And y.usuario_fin_id = 0)) And
                                                                                       FiltraSucursal(x)
                                                                            End Function)
            ' Orders are sorted by fecha_compromiso, earliest first.
            Dim losOrdOrdenado As List(Of modEntities.orden) = losord.OrderBy(Function(x) x.fecha_compromiso).ToList

            Dim dataSource
            ' The branch/workshop split applies only when its panel is visible and chkST is
            ' checked.
            If flpSucursalTaller.Visible AndAlso chkST.Checked Then
                dataSource = New modEntities.SortList(Of modEntities.orden)(losOrdOrdenado.FindAll(Function(x) x.v_SucursalTaller = cbxST.SelectedValue))
            Else
                dataSource = New modEntities.SortList(Of modEntities.orden)(losOrdOrdenado)
            End If
            dgvOrdenes.DataSource = dataSource

            ' Remembered so CargarCombosOrdenes can reselect the same entries after rebuilding the
            ' combos.
            cbxOrdVendedorSelected = cbxOrdVendedor.SelectedValue
            cbxOrdTallerSelected = cbxOrdTaller.SelectedValue

        End If
    End Sub
    ''' <summary>
    ''' Returns True when the branch filter is off. Otherwise orders whose relevant branch is the
    ''' session's branch are always excluded. With session branch 5: an order at branch 7 passes
    ''' when the combo is 0 or 7, fails when it is 3, and an order at branch 5 never passes.
    ''' </summary>
    Private Function FiltraSucursal(ByVal x As modEntities.orden) As Boolean
        If chkOrdenSuc.Checked Then
            If lklOrdenSuc.Text = "En:" Then
                If x.vUltimaLinea.sucursal_id <> modEntities.ClsVariablesSesion.Instancia.Sucursal.id Then
                    Return (cbxOrdenSuc.SelectedValue = 0 OrElse cbxOrdenSuc.SelectedValue = x.vUltimaLinea.sucursal_id)
                Else
                    Return False
                End If
            Else
                If x.sucursal_id <> modEntities.ClsVariablesSesion.Instancia.Sucursal.id Then
                    Return (cbxOrdenSuc.SelectedValue = 0 OrElse cbxOrdenSuc.SelectedValue = x.sucursal_id)
                Else
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    Private Sub dgvOrdenes_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles dgvOrdenes.SelectionChanged
        If dgvOrdenes.SelectedRows.Count > 0 Then
            ' Only the first selected row is used, and its bound item becomes the shared current
            ' order.
            Cls.Orden = dgvOrdenes.SelectedRows(0).DataBoundItem

            If frmDialogos IsNot Nothing AndAlso frmDialogos.Visible Then
                frmDialogos.CargarComunicacion(Cls.Orden.v_Comunicacion)
            End If

            With Cls.Orden
                ' Example title: "Orden ANULADA " plus the lower-cased workshop state for
                ' Cls.Proveedor, plus " (de ...)" only when the order belongs to another branch.
                lblTitOrden.Text = "Orden " + IIf(.anulado, "ANULADA ", "") + .EstadoTaller(Cls.Proveedor.id).ToLower & IIf(.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id, " (de " + .Sucursal.v_EmpresaSucursal + ")", "")
                lblFechaOrden.Text = .fecha_hora.ToShortDateString
                lblFechaTaller.Text = .fecha_trabajo.ToShortDateString
                lblFechaCliente.Text = .fecha_compromiso.ToShortDateString
                ' The shipments link is shown when at least one line has estado "ENVIADA". The
                ' tasks link is shown when some line's communication has tasks.
                lklEnvios.Visible = .lst_OrdenLinea.Where(Function(ol) ol.estado = "ENVIADA").ToList.Count >= 1
                lklTareasOrden.Visible = .lst_OrdenLinea.Find(Function(x) x.Comunicacion_Linea.lst_Tarea.Count > 0) IsNot Nothing
                txtObservacionCliente.Text = .observaciones
                txtObservacionTaller.Text = .observacion_proveedor

                With Cls.Orden
                    'aca traigo las fotos de la orden que no vinieron en el serializado
                    modWebServices.ClsFoto.GetWsFotos(.lst_Foto, True)
                End With
            End With
        Else
            Cls.Orden = Nothing

            lblTitOrden.Text = "Orden"
            lblFechaCliente.Text = ""
            lblFechaOrden.Text = ""
            lblFechaTaller.Text = ""
            lklEnvios.Visible = False
            lklTareasOrden.Visible = False

            txtObservacionCliente.Text = ""
            txtObservacionTaller.Text = ""
        End If

        With Cls.Orden
            ' The upper-cased tipo must contain "PRODUCTO", and rows are ordered by tipo
            ' descending. The product-selection handler then runs so its dependent views follow
            ' the new list.
            Me.dgvProdOrden.DataSource = .lst_OrdenProducto_stk.OrderByDescending(Function(ps) ps.tipo).Where(Function(ps) ps.tipo.ToUpper.Contains("PRODUCTO")).ToList
            dgvMateriales.DataSource = .lst_OrdenMaterial
            dgvFornituras.DataSource = .v_lstFornituras
            dgvTrabajosOrden.DataSource = .lst_OrdenTrabajo
            dgvProdOrden_SelectionChanged(Nothing, Nothing)
        End With

    End Sub

    ''' <summary>
    ''' Painting waits for DataBindingComplete, when the grid rows already exist.
    ''' </summary>
    Private Sub dgvMateriales_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvMateriales.DataBindingComplete
        PintarMateriales()
    End Sub

    Private Sub dgvFornituras_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvFornituras.DataBindingComplete
        For Each drw As DataGridViewRow In dgvFornituras.Rows
            With drw
                Dim dbItem = .DataBoundItem
                ' Each row's icon and tooltip come from the promotion type: GARANTIA, NORMAL or
                ' ANULACION. Any other type gets the empty image and no tooltip. dbItem is
                ' untyped, so these members are resolved at run time.
                If dbItem.PromocionLinea.Promocion.tipo = "GARANTIA" Then
                    .Cells(colForPromo.Index).Value = My.Resources.garantia_cli
                    .Cells(colForPromo.Index).ToolTipText = dbItem.vPromocionImp
                ElseIf dbItem.PromocionLinea.Promocion.tipo = "NORMAL" Then
                    .Cells(colForPromo.Index).Value = My.Resources.descuento_cli
                    .Cells(colForPromo.Index).ToolTipText = dbItem.vPromocionImp
                ElseIf dbItem.PromocionLinea.Promocion.tipo = "ANULACION" Then
                    .Cells(colForPromo.Index).Value = My.Resources.anulacion_cli
                    .Cells(colForPromo.Index).ToolTipText = dbItem.vPromocionImp
                Else
                    .Cells(colForPromo.Index).Value = My.Resources.vacio
                    .Cells(colForPromo.Index).ToolTipText = ""
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Same pattern as the materials grid: the rows are painted once binding has finished.
    ''' </summary>
    Private Sub dgvTrabajosOrden_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvTrabajosOrden.DataBindingComplete
        PintarTrabajos()
    End Sub

#End Region

End Class
