' Handles the logistics side of the work-order admin form. It colours the work and material grids
' and sets their promotion icons, and it moves orders between states: to logistics, to another
' branch, received from a branch, and ready for delivery. It also filters the order list through
' state links, finds orders by number typed into the grid, prints branch transfer slips, and shows
' or hides the orders' communication dialogs. Every state move takes the same path: a permission
' check or a FrmAutorizar prompt, then a FrmTratarOrden dialog whose Tag returns the chosen
' orders, then a call on Cls, then BuscarOrdenes. These methods set the Cls fields before calling
' into Cls, so the order of assignment matters. Slip printing always goes through
' btnOrdImprimirRemitoX_Click, which needs an orden_linea in the sender's Tag.
Imports modEntities
Imports modFunciones
Imports modPermisos
Imports modComunicacion

Partial Public Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives every work row the base dark grey and then checks it against the order's extraordinary
    ''' entries. If Cls.Proveedor.id is 0, a matching work id is enough; otherwise the entry's line
    ''' must also belong to that provider.
    ''' </summary>
    Private Sub PintarTrabajos()
        For Each r As DataGridViewRow In dgvTrabajosOrden.Rows
            r.DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(64, 64, 64))
            r.DefaultCellStyle.SelectionBackColor = ColorTranslator.FromOle(RGB(84, 84, 84))
            ' The Exists lambda below reads Cls.OrdenTrabajo, so the row's item must be stored
            ' there first. After the loop it holds the last row's item.
            Cls.OrdenTrabajo = r.DataBoundItem
            If Cls.Orden.v_lstOrdenExtraordinaria.Exists(Function(x) x.orden_trabajo_id = Cls.OrdenTrabajo.id AndAlso (Cls.Proveedor.id = 0 OrElse x.Orden_linea.proveedor_id = Cls.Proveedor.id)) Then
                r.DefaultCellStyle.BackColor = Color.DarkSlateGray
                r.DefaultCellStyle.SelectionBackColor = Color.DarkSlateGray
            End If
            With CType(r.DataBoundItem, orden_trabajo)
                ' The provider and client promotion cells are filled separately. Any tipo other
                ' than GARANTIA, NORMAL or ANULACION, including an empty one, gets the blank image
                ' and no tooltip.
                If .PromocionLineaProveedor.Promocion.tipo = "GARANTIA" Then
                    r.Cells(colTrabPromoProv.Index).Value = My.Resources.garantia_prov
                    r.Cells(colTrabPromoProv.Index).ToolTipText = .vPromocionProvImp

                ElseIf .PromocionLineaProveedor.Promocion.tipo = "NORMAL" Then
                    r.Cells(colTrabPromoProv.Index).Value = My.Resources.descuento_prov
                    r.Cells(colTrabPromoProv.Index).ToolTipText = .vPromocionProvImp

                ElseIf .PromocionLineaProveedor.Promocion.tipo = "ANULACION" Then
                    r.Cells(colTrabPromoProv.Index).Value = My.Resources.anulacion_prov
                    r.Cells(colTrabPromoProv.Index).ToolTipText = .vPromocionProvImp

                Else
                    r.Cells(colTrabPromoProv.Index).Value = My.Resources.vacio
                    r.Cells(colTrabPromoProv.Index).ToolTipText = ""
                End If
                If .PromocionLineaCliente.Promocion.tipo = "GARANTIA" Then
                    r.Cells(colTrabPromoCli.Index).Value = My.Resources.garantia_cli
                    r.Cells(colTrabPromoCli.Index).ToolTipText = .vPromocionCliImp

                ElseIf .PromocionLineaCliente.Promocion.tipo = "NORMAL" Then
                    r.Cells(colTrabPromoCli.Index).Value = My.Resources.descuento_cli
                    r.Cells(colTrabPromoCli.Index).ToolTipText = .vPromocionCliImp

                ElseIf .PromocionLineaCliente.Promocion.tipo = "ANULACION" Then
                    r.Cells(colTrabPromoCli.Index).Value = My.Resources.anulacion_cli
                    r.Cells(colTrabPromoCli.Index).ToolTipText = .vPromocionCliImp

                Else
                    r.Cells(colTrabPromoCli.Index).Value = My.Resources.vacio
                    r.Cells(colTrabPromoCli.Index).ToolTipText = ""
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Works like PintarTrabajos, but an extraordinary entry matches on the material id alone, with
    ''' no provider filter.
    ''' </summary>
    Private Sub PintarMateriales()
        For Each r As DataGridViewRow In dgvMateriales.Rows
            r.DefaultCellStyle.BackColor = ColorTranslator.FromOle(RGB(64, 64, 64))
            r.DefaultCellStyle.SelectionBackColor = ColorTranslator.FromOle(RGB(84, 84, 84))
            ' Must be assigned before Exists, because the lambda compares against
            ' Cls.OrdenMaterial.id.
            Cls.OrdenMaterial = r.DataBoundItem
            If Cls.Orden.v_lstOrdenExtraordinaria.Exists(Function(x) x.orden_material_id = Cls.OrdenMaterial.id) Then
                r.DefaultCellStyle.BackColor = Color.DarkSlateGray
                r.DefaultCellStyle.SelectionBackColor = Color.DarkSlateGray
            End If
            With CType(r.DataBoundItem, orden_material)
                ' Materials use the client-side icon set for all three promotion types.
                If .PromocionLinea.Promocion.tipo = "GARANTIA" Then
                    r.Cells(colMatPromo.Index).Value = My.Resources.garantia_cli
                    r.Cells(colMatPromo.Index).ToolTipText = .vPromocionImp

                ElseIf .PromocionLinea.Promocion.tipo = "NORMAL" Then
                    r.Cells(colMatPromo.Index).Value = My.Resources.descuento_cli
                    r.Cells(colMatPromo.Index).ToolTipText = .vPromocionImp

                ElseIf .PromocionLinea.Promocion.tipo = "ANULACION" Then
                    r.Cells(colMatPromo.Index).Value = My.Resources.anulacion_cli
                    r.Cells(colMatPromo.Index).ToolTipText = .vPromocionImp

                Else
                    r.Cells(colMatPromo.Index).Value = My.Resources.vacio
                    r.Cells(colMatPromo.Index).ToolTipText = ""
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Keeps Cls.OrdenProductoStk in step with the product grid. getPropiedadesProdOrden is called
    ''' only after the assignment. With no current row, both the product and the properties grid are
    ''' cleared.
    ''' </summary>
    Private Sub dgvProdOrden_SelectionChanged(sender As Object, e As EventArgs) Handles dgvProdOrden.SelectionChanged
        If dgvProdOrden.CurrentRow IsNot Nothing Then
            Cls.OrdenProductoStk = dgvProdOrden.CurrentRow.DataBoundItem
            dgvPropiedades.DataSource = Cls.getPropiedadesProdOrden()
        Else
            Cls.OrdenProductoStk = Nothing
            dgvPropiedades.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' OrElse short-circuits, so the FrmAutorizar prompt appears only when the user lacks the
    ''' permission. If the prompt is cancelled, nothing happens.
    ''' </summary>
    Private Sub EnviarALogistica(sender As Object, e As EventArgs) Handles btnOrdALogistica.Click
        Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "ENVIAR ORDEN A LOGISTICA", "")
        If usuario_autorizado.EstaAutorizado("ENVIAR ORDEN A LOGISTICA", "Permite enviar una Orden de Trabajo a la ubicación LOGISTICA.", 0) OrElse f.ShowDialog() = DialogResult.OK Then
            ' FrmTratarOrden gets the target state, and on OK its Tag holds the orders to move.
            Dim form2 As Form = ClsPermisos.loadForm(New FrmTratarOrden("EN LOGISTICA", Nothing), True)
            If form2.ShowDialog() = DialogResult.OK Then
                Cls.OrdenesALogistica(form2.Tag)
                BuscarOrdenes(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same authorize-then-choose flow as EnviarALogistica, with two extra steps: the destination
    ''' branch is copied from the dialog, and the transfer slip is printed right away.
    ''' </summary>
    Private Sub EnviarASucursal(sender As Object, e As EventArgs) Handles btnOrdASucursal.Click
        Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "ENVIAR ORDEN A SUCURSAL", "")
        If usuario_autorizado.EstaAutorizado("ENVIAR ORDEN A SUCURSAL", "Permite enviar una Orden de Trabajo a otra sucursal.", 0) OrElse f.ShowDialog() = DialogResult.OK Then
            Dim form2 As Form = ClsPermisos.loadForm(New FrmTratarOrden("ENVIADA", Nothing), True)
            If form2.ShowDialog = DialogResult.OK Then
                ' Cls.Sucursal must be set before OrdenesASucursal runs.
                Cls.Sucursal = DirectCast(form2, FrmTratarOrden).Sucursal
                Cls.OrdenesASucursal(form2.Tag)
                ' A throwaway ToolStripButton carries the first order's last line in its Tag, so
                ' the print handler can be reused unchanged. First requires form2.Tag to be a
                ' non-empty List(Of orden).
                Dim btne As New ToolStripButton
                btne.Tag = CType(form2.Tag, List(Of orden)).First.vUltimaLinea
                btnOrdImprimirRemitoX_Click(btne, Nothing)
                BuscarOrdenes(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub RecibirDeSucursal(sender As Object, e As EventArgs) Handles btnOrdDeSucursal.Click
        Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "RECIBIR ORDEN DE SUCURSAL", "")
        If usuario_autorizado.EstaAutorizado("RECIBIR ORDEN DE SUCURSAL", "Permite recibir una Orden de Trabajo proveniente de otra sucursal.", 0) OrElse f.ShowDialog() = DialogResult.OK Then
            Dim form2 As Form = ClsPermisos.loadForm(New FrmTratarOrden("RECIBIDA", Nothing), True)
            If form2.ShowDialog = DialogResult.OK Then
                ' On receipt, the branch used is the session's own branch, not one picked in the
                ' dialog.
                Cls.Sucursal = ClsVariablesSesion.Instancia.Sucursal
                Cls.OrdenesDeSucursal(form2.Tag)
                ' The receipt slip is printed only if, after OrdenesDeSucursal, the first order's
                ' v_Estado reads RECIBIDA.
                If CType(form2.Tag, List(Of orden)).First.v_Estado = "RECIBIDA" Then
                    Dim btne As New ToolStripButton
                    btne.Tag = CType(form2.Tag, List(Of orden)).First.vUltimaLinea
                    btnOrdImprimirRemitoX_Click(btne, Nothing)
                End If
                BuscarOrdenes(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Two buttons, one on the orders toolbar and one on the workshop side, share this handler.
    ''' </summary>
    Private Sub ParaEntrega(sender As Object, e As EventArgs) Handles btnOrdAListas.Click, btnParaEntrega_Taller.Click
        Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "ORDEN LISTA PARA ENTREGA", "")
        If usuario_autorizado.EstaAutorizado("ORDEN LISTA PARA ENTREGA", "Permite colocar una Orden de Trabajo en la ubicacion LISTA PARA ENTREGA.", 0) OrElse f.ShowDialog() = DialogResult.OK Then
            Dim form2 As Form = ClsPermisos.loadForm(New FrmTratarOrden("LISTA PARA ENTREGA", Nothing), True)
            If form2.ShowDialog = DialogResult.OK Then
                Cls.OrdenesParaEntrega(form2.Tag)
                BuscarOrdenes(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Single-order versions of the moves above. Each one calls Cls, then reruns the order search.
    ''' </summary>
    Private Sub btnOrdenALogistica_Click(sender As Object, e As EventArgs)
        Cls.OrdenALogistica()
        BuscarOrdenes(Nothing, Nothing)
    End Sub

    Private Sub btnOrdenAsucursal_Click(sender As Object, e As EventArgs)
        Cls.OrdenASucursal()
        BuscarOrdenes(Nothing, Nothing)
    End Sub

    Private Sub btnOrdenParaEntrega_Click(sender As Object, e As EventArgs)
        Cls.OrdenParaEntrega()
        BuscarOrdenes(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Sets estadoOrden from the clicked link's Tag. The "not delivered" link joins the Tags of the
    ''' ingresada, logistica, enviada, recibida and lista links with commas, so the search covers
    ''' all five states at once.
    ''' </summary>
    Private Sub lklEstadoOrden_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklTransito.LinkClicked, lklNoEntregadas.LinkClicked, lklRecibida.LinkClicked, lklLogistica.LinkClicked, lklEnviada.LinkClicked, lklEntregada.LinkClicked, lklIngresada.LinkClicked, lklLista.LinkClicked
        If sender Is lklNoEntregadas Then
            estadoOrden = lklIngresada.Tag & "," & lklLogistica.Tag & "," & lklEnviada.Tag & "," & lklRecibida.Tag & "," & lklLista.Tag
        Else
            estadoOrden = CStr(DirectCast(sender, LinkLabel).Tag)
        End If
        ' Every state link is reset to 9pt regular, and then only the clicked one is enlarged to
        ' 11pt bold.
        lklIngresada.Font = New Font("Verdana", 9, FontStyle.Regular)
        lklLogistica.Font = New Font("Verdana", 9, FontStyle.Regular)
        lklEnviada.Font = New Font("Verdana", 9, FontStyle.Regular)
        lklRecibida.Font = New Font("Verdana", 9, FontStyle.Regular)
        lklLista.Font = New Font("Verdana", 9, FontStyle.Regular)
        lklEntregada.Font = New Font("Verdana", 9, FontStyle.Regular)
        lklTransito.Font = New Font("Verdana", 9, FontStyle.Regular)
        lklNoEntregadas.Font = New Font("Verdana", 9, FontStyle.Regular)
        sender.Font = New Font("Verdana", 11, FontStyle.Bold)
        ' The warehouse filter appears only for the ready and not-delivered views.
        DepositoOrden.Visible = sender Is lklLista Or sender Is lklNoEntregadas
        ' The date range and its search button appear only for delivered and in-transit. In every
        ' other view, only clicking a link starts a search.
        dtpDesdeOrd.Visible = sender Is lklEntregada Or sender Is lklTransito
        lblDesdeOrd.Visible = sender Is lklEntregada Or sender Is lklTransito
        dtpHastaOrd.Visible = sender Is lklEntregada Or sender Is lklTransito
        lblHastaOrd.Visible = sender Is lklEntregada Or sender Is lklTransito
        btnOrdBuscar.Visible = sender Is lklEntregada Or sender Is lklTransito
        ' The state column appears only in the two views that can mix states, in transit and not
        ' delivered.
        colOrdEstado.Visible = sender Is lklTransito Or sender Is lklNoEntregadas
        ' The branch filter and the ST column appear in every view that involves another branch.
        flpSucursalTaller.Visible = sender Is lklEnviada Or sender Is lklRecibida Or sender Is lklNoEntregadas Or sender Is lklTransito
        colST.Visible = sender Is lklEnviada Or sender Is lklRecibida Or sender Is lklNoEntregadas Or sender Is lklTransito
        BuscarOrdenes(Nothing, Nothing)
        ' chkST is cleared only after BuscarOrdenes has run, so that search still uses the
        ' checkbox's earlier value.
        chkST.Checked = False
    End Sub

    Public Sub btnOrdBuscar_Click(sender As Object, e As EventArgs) Handles btnOrdBuscar.Click
        BuscarOrdenes(Nothing, Nothing)
    End Sub

    Private Sub lklTareasOrden_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklTareasOrden.LinkClicked

    End Sub

    ''' <summary>
    ''' Escape closes the form. Any other key opens the order-number panel, seeds it with that
    ''' character and puts the caret at the end, so typing carries on from the grid.
    ''' </summary>
    Private Sub dgvOrdenes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dgvOrdenes.KeyPress
        If e.KeyChar = Chr(Keys.Escape) Then
            Close()
            Return
        End If
        If Not pnlNroOrden.Visible Then
            pnlNroOrden.Visible = True
            txtNroOrden.Text = e.KeyChar
            txtNroOrden.Select(txtNroOrden.Text.Length, 0)
            txtNroOrden.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Each keystroke restarts tmrOrdenT, so the panel stays open while the user types and the tick
    ''' hides it after a pause.
    ''' </summary>
    Public Sub txtNroOrden_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNroOrden.KeyPress
        tmrOrdenT.Stop()
        tmrOrdenT.Start()
        If e.KeyChar = Convert.ToChar(Keys.Enter) And dgvOrdenes.RowCount > 0 Then
            If txtNroOrden.Text.Trim <> "" Then
                ' Apostrophes become hyphens before the search. For example, 12'5 is searched as
                ' 12-5.
                txtNroOrden.Text = txtNroOrden.Text.Replace("'", "-")
                ' This is a substring match on nro_orden, and the first matching row in grid order
                ' is taken. Typing 5 can therefore select 150 before 5.
                Dim r = (From row As DataGridViewRow In dgvOrdenes.Rows Where CType(row.DataBoundItem, orden).nro_orden.Contains(txtNroOrden.Text))
                If r.Count > 0 Then
                    dgvOrdenes.Rows(r.First.Index).Selected = True
                    dgvOrdenes.CurrentCell = dgvOrdenes.Rows(r.First.Index).Cells(0)
                    ' Called directly, so the detail panels load for the selected row.
                    dgvOrdenes_SelectionChanged(Nothing, Nothing)
                Else
                    MessageBox.Show("No se encontro la orden numero: " & txtNroOrden.Text, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            ' The box is emptied after every Enter, whether or not a match was found.
            txtNroOrden.Text = ""
            txtNroOrden.Select()
        End If
    End Sub

    ''' <summary>
    ''' Does anything only while the panel is visible. It hides the panel, stops the timer and sends
    ''' focus back to the grid.
    ''' </summary>
    Private Sub tmOrden_Tick(sender As Object, e As EventArgs) Handles tmrOrdenT.Tick
        If pnlNroOrden.Visible Then
            pnlNroOrden.Visible = False
            tmrOrdenT.Stop()
            txtNroOrden.Text = ""
            dgvOrdenes.Select()
        End If
    End Sub

    ''' <summary>
    ''' The drop-down is rebuilt every time it opens. Items appear only if some line of the order is
    ''' at a branch other than the order's own. In that case, each ENVIADA or RECIBIDA line with
    ''' proveedor_id 0 becomes one item, oldest first.
    ''' </summary>
    Private Sub btnOrdImprimirRemito_DropDownOpening(sender As Object, e As EventArgs) Handles btnOrdImprimirRemito.DropDownOpening
        btnOrdImprimirRemito.DropDownItems.Clear()
        If Cls.Orden.lst_OrdenLinea.Exists(Function(x) x.sucursal_id <> Cls.Orden.sucursal_id) Then
            For Each l As orden_linea In (From ll As orden_linea In Cls.Orden.lst_OrdenLinea
                                          Where (ll.estado.ToUpper = "ENVIADA" Or ll.estado.ToUpper = "RECIBIDA") And ll.proveedor_id = 0
                                          Order By ll.fechahora).ToList
                Dim b As New ToolStripMenuItem
                ' Item text looks like "Envío a <branch> <short date> Nro <voucher>" for sends and
                ' "Recepción en ..." for receipts.
                b.Text = IIf(l.estado.ToUpper = "ENVIADA", "Envío a ", "Recepción en ") & l.Sucursal.nombre & " " & l.fechahora.ToShortDateString & " Nro " & l.nro_comprobante
                b.Name = "btnbtnOrdImprimirRemito" & l.id.ToString
                ' The Tag carries the line to the shared print handler.
                b.Tag = l
                AddHandler b.Click, AddressOf btnOrdImprimirRemitoX_Click
                btnOrdImprimirRemito.DropDownItems.Add(b)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reads Tag through late binding, so sender can be either a menu item or the ToolStripButton
    ''' built in EnviarASucursal or RecibirDeSucursal. Any other Tag does nothing.
    ''' </summary>
    Private Sub btnOrdImprimirRemitoX_Click(sender As Object, e As EventArgs)
        If TypeOf sender.tag Is orden_linea Then
            Dim frm1 As New modReportes.FrmConsultaReports
            Dim rpt As New modReportes.rptEnvRecepOrdenSuc(ClsVariablesSesion.Instancia)
            rpt.CargarDatos(CType(sender.tag, orden_linea))
            ' The report opens without blocking, as a child of this form's own MDI parent.
            frm1.MdiParent = Me.MdiParent
            frm1.ReportViewer1.Report = rpt
            frm1.ReportViewer1.RefreshReport()
            frm1.Show()
        End If
    End Sub

    ''' <summary>
    ''' Works as a toggle. If any dialog is visible, all of them are closed and the list is emptied.
    ''' Otherwise, the list is rebuilt for the current order.
    ''' </summary>
    Private Sub btnOrdDialogos_Click(sender As Object, e As EventArgs) Handles btnOrdDialogos.Click
        If lstFrmDialogos.Any AndAlso lstFrmDialogos.Find(Function(x) x.Visible) IsNot Nothing Then
            For Each f In lstFrmDialogos
                f.Close()
                ttp.SetToolTip(btnOrdDialogos, "Ver Diálogos")
            Next
            lstFrmDialogos.Clear()
        Else
            lstFrmDialogos.Clear()
            AgregarDialogoComunicacion(Cls.Orden)
            ' Related orders get their own dialogs only when at least one stock product has a
            ' non-blank related-order additional value.
            If Cls.Orden.lst_OrdenProducto_stk.Exists(Function(x) Not String.IsNullOrWhiteSpace(x.getAdicional(orden_producto_stk.vNombreAdicOrdenRelacionada))) Then
                For Each ordR In modEntities.orden.lstOrdenesRelacionadas(Cls.Orden)
                    AgregarDialogoComunicacion(ordR)
                Next
            End If
            ' Dialogs are shown oldest order first. Each one is moved 100px right and 30px up per
            ' its position in lstFrmDialogos, so the one at index 2 moves 200 right and 60 up.
            For Each f In (From ff In lstFrmDialogos Order By CType(ff.Tag, orden).fecha_hora).ToList
                f.Show()
                f.Left += lstFrmDialogos.IndexOf(f) * 100
                f.Top += lstFrmDialogos.IndexOf(f) * -30
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds a dialog for one order's communication and adds it to lstFrmDialogos. The order is
    ''' stored in Tag, which the later sort by fecha_hora relies on. The button tooltip switches to
    ''' "close" as soon as any dialog is added.
    ''' </summary>
    Private Sub AgregarDialogoComunicacion(Ord As orden)
        Dim c As New FrmDialogos(Ord.v_Comunicacion, True, True)
        c.SetearColoresDialogos(ColorTranslator.FromOle(RGB(240, 204, 0)), Color.White, Color.LightSteelBlue, Me.BackColor)
        ' The dialog is also shifted 100px right per dialog already in the list.
        c.Left += lstFrmDialogos.Count() * 100
        c.Tag = Ord
        ttp.SetToolTip(btnOrdDialogos, "Cerrar Diálogos")
        lstFrmDialogos.Add(c)
    End Sub

    ''' <summary>
    ''' The export runs only when the grid has rows and the user confirms.
    ''' </summary>
    Private Sub btnExcelOrden_Click(sender As Object, e As EventArgs) Handles btnExcelOrden.Click
        If dgvOrdenes.RowCount > 0 Then
            If MessageBox.Show("¿Exportar a Excel?", "Atencion", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                FuncUtiles.DataGridView2Excel(dgvOrdenes)
            End If
        End If
    End Sub

End Class
