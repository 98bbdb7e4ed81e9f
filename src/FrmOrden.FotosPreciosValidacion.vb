''' <summary>
''' The members FrmOrden's other files call and the handlers of its controls that no file declared:
''' photos, properties of a product, the time spent on a new order, prices and costs (menus and
''' keys), checks of the header.
''' </summary>
Partial Public Class FrmOrden

    ''' <summary>Lays the order's photos out on FotosPanel (clicks go to AgregarFoto / SeleccionarFoto).</summary>
    Private Sub CargarFotos()
        FotosPanel.Controls.Clear()
        ClsOrdenesTrabajo.CargarFotos(FotosPanel, fotosPorWebService, Cls.Orden.lst_Foto, Me)
    End Sub

    ''' <summary>The order's photos: add (Agregar, a click on the panel) or remove (Quitar); they are saved with the order.</summary>
    Private Sub AdministrarFotos(sender As Object, e As EventArgs) Handles AgregarToolStripMenuItem.Click, QuitarToolStripMenuItem.Click, FotosPanel.Click
        If soloLectura Then Exit Sub
        Dim imagenes As New modImagenes.ClsImagenFoto With {.PermiteImagen = True}
        Dim frm As New modImagenes.FrmImagenesOrden(Cls.Orden, sender IsNot QuitarToolStripMenuItem, sender IsNot AgregarToolStripMenuItem, "ORDEN.CARACTERISTICA", False, True)
        frm.ShowDialog(Me)
        frm.Dispose()
        CargarFotos()
    End Sub

    ''' <summary>Asks the stock properties of Cls.Orden_producto_stk that belong to pertenece; True when given (or none to give).</summary>
    Private Function solicitarPropiedadesStk(pertenece As String, cantCol As Integer) As Boolean
        Dim frm As Form = modPermisos.ClsPermisos.loadForm(New modStock.FrmPropiedadesStk(Cls.Orden_producto_stk.Producto_stk, pertenece, cantCol, Date.MinValue), True)
        frm.MdiParent = Nothing
        If TypeOf frm IsNot modStock.FrmPropiedadesStk Then
            frm.ShowDialog()
            Return False
        End If
        If CType(frm, modStock.FrmPropiedadesStk).lstPropiedades.Count = 0 Then Return True
        If frm.ShowDialog <> DialogResult.OK Then Return False
        Cls.Orden_producto_stk.Producto_stk = frm.Tag
        Return True
    End Function

    Private Sub tmrUsoOrden_Tick(sender As Object, e As EventArgs) Handles tmrUsoOrden.Tick
        SegundosTimer += 1
    End Sub

    ''' <summary>The time the form has been open, as hh:mm:ss.</summary>
    Private Function ConvertirSegundosACadena() As String
        Return String.Format("{0:00}:{1:00}:{2:00}", SegundosTimer \ 3600, (SegundosTimer \ 60) Mod 60, SegundosTimer Mod 60)
    End Function

    Private Sub FrmOrden_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        tmrUsoOrden.Enabled = False
    End Sub

    Private Function PedirImporte(texto As String, valor As Decimal) As Object
        Dim frm As Form = modPermisos.ClsPermisos.loadForm(New modFunciones.FrmIngresar(texto, "Importe", Math.Round(valor, 2), "D", 0, False, True), True)
        If frm.ShowDialog = DialogResult.OK Then Return frm.Tag
        Return Nothing
    End Function

    Private Sub btnTrabModifPrecio_Click(sender As Object, e As EventArgs) Handles btnTrabModifPrecio.Click, btnTrabModifCosto.Click
        With Cls.Orden_trabajo
            If sender Is btnTrabModifCosto Then
                Dim costo = PedirImporte("Indique el costo para: " & .v_trabajoObservacion, .costo_pactado)
                If costo Is Nothing Then Exit Sub
                .costo_pactado = costo
            Else
                Dim precio = PedirImporte("Indique el precio para: " & .v_trabajoObservacion, .precio_pactado)
                If precio Is Nothing Then Exit Sub
                .precio_pactado = precio
            End If
        End With
        bgsTrabajos.ResetBindings(False)
    End Sub

    Private Sub btnMatModifPrecio_Click(sender As Object, e As EventArgs) Handles btnMatModifPrecio.Click
        Dim importe = PedirImporte("Indique el importe para: " & Cls.OrdenMaterial.v_material, Cls.OrdenMaterial.importe)
        If importe Is Nothing Then Exit Sub
        Cls.OrdenMaterial.importe = importe
        bgsCostoMaterial.ResetBindings(False)
    End Sub

    Private Sub btnForModifPrecio_Click(sender As Object, e As EventArgs) Handles btnForModifPrecio.Click
        Dim linea As Object = If(Cls.Orden_Fornitura_stk.producto_stk_id > 0, CObj(Cls.Orden_Fornitura_stk), Cls.orden_fornitura)
        Dim precio = PedirImporte("Indique el precio para: " & dgvFornituras.CurrentRow.Cells(colForDescripcion.Index).FormattedValue, linea.precio_pactado)
        If precio Is Nothing Then Exit Sub
        linea.precio_pactado = precio
        bgsFornituras.ResetBindings(False)
    End Sub

    ''' <summary>F2 assigns the cost and F4 the price of the grid's line (as lblReferencia says), where the grid's menu allows it.</summary>
    Private Sub dgv_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvTrabajosOrden.KeyDown, dgvMateriales.KeyDown, dgvFornituras.KeyDown
        If (e.KeyCode <> Keys.F2 AndAlso e.KeyCode <> Keys.F4) OrElse soloLectura Then Exit Sub
        Dim args As New ComponentModel.CancelEventArgs
        If sender Is dgvTrabajosOrden Then
            cmsTrabajos_Opening(sender, args)
            Dim item = If(e.KeyCode = Keys.F2, btnTrabModifCosto, btnTrabModifPrecio)
            If Not args.Cancel AndAlso item.Enabled Then btnTrabModifPrecio_Click(item, e)
        ElseIf e.KeyCode = Keys.F4 AndAlso sender Is dgvMateriales Then
            cmsMaterial_Opening(sender, args)
            If Not args.Cancel Then btnMatModifPrecio_Click(sender, e)
        ElseIf e.KeyCode = Keys.F4 Then
            cmsFornituras_Opening(sender, args)
            If Not args.Cancel Then btnForModifPrecio_Click(sender, e)
        End If
    End Sub

    ''' <summary>The order needs at least one work (checked on saving and after a work is added).</summary>
    Private Sub dgvTrabajosOrden_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles dgvTrabajosOrden.Validating
        If Cls.Orden.lst_OrdenTrabajo.Exists(Function(t) t.EstadoFila <> "D") Then
            erpError.SetError(dgvTrabajosOrden, "")
        Else
            erpError.SetError(dgvTrabajosOrden, "Agregue al menos un trabajo")
            e.Cancel = True
        End If
    End Sub

    Private Sub cbxDepositoOrden_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles cbxDepositoOrden.Validating
        e.Cancel = cbxDepositoOrden.SelectedItem Is Nothing
        erpError.SetError(cbxDepositoOrden, If(e.Cancel, "Indique el depósito", ""))
    End Sub

    ''' <summary>The workshop's date may not come after the customer's.</summary>
    Private Sub dtpFechas_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles dtpCliente.Validating, dtpTrabajo.Validating
        e.Cancel = dtpTrabajo.Value.Date > dtpCliente.Value.Date
        erpError.SetError(dtpTrabajo, If(e.Cancel, "La fecha del taller es posterior a la del cliente", ""))
    End Sub

End Class
