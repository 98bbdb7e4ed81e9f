''' <summary>
''' The count of one deposit's inventory: a code scanned or typed in txtCodBar (or picked with
''' btnAgregarLinea) adds one to its line; each line is a row of pnlProductos that can be removed;
''' totals; Guardar saves the count and its differences, Diferencias shows them.
''' </summary>
Public Class FrmInventarioDeposito
    Inherits Form

    ''' <summary>
    ''' Cls holds the inventory being counted. Every row, total and save reads and writes the lines
    ''' in Cls.InventarioDeposito.lst_InventarioDepositoProducto, so the constructor must set it
    ''' before Load.
    ''' </summary>
    Protected Cls As New ClsInventario
    ''' <summary>
    ''' These labels are passed to both PersistirInventarioDeposito and CalcularDiferencias. A third
    ''' label is built by replacing ESTADO with CANTIDAD, so "STOCK ESTADO" gives "STOCK CANTIDAD".
    ''' A subclass that sets a value without ESTADO gets that value twice.
    ''' </summary>
    Protected strDiferenciaEstado As String = "STOCK ESTADO"
    Protected strDiferenciaDeposito As String = "STOCK DEPOSITO"
    ''' <summary>The top of the row being drawn in pnlProductos.</summary>
    Protected topFila As Integer

    Protected ToolTip1 As New ToolTip
    Protected lblTitCodBar As New Label With {.Text = "Código", .Left = 12, .Top = 15, .AutoSize = True}
    Protected WithEvents txtCodBar As New TextBox With {.Left = 80, .Top = 12, .Width = 220}
    Protected WithEvents btnAgregarLinea As New Button With {.Text = "Buscar...", .Left = 310, .Top = 10, .Width = 90}
    Protected lblProdNoEncontrado As New Label With {.Text = "No se encontró el producto indicado.", .Left = 410, .Top = 15, .AutoSize = True, .ForeColor = Color.Red, .Visible = False}
    Protected lblTitProducto As New Label With {.Text = "PRODUCTO", .Left = 12, .Top = 48, .Width = 300}
    Protected lblTitFisico As New Label With {.Text = "FÍSICO", .Left = 320, .Top = 48, .Width = 60}
    Protected lblDetalleRubros As New Label With {.Left = 12, .Top = 30, .Width = 600, .Height = 15, .Anchor = AnchorStyles.Top Or AnchorStyles.Left}
    ''' <summary>
    ''' Rows are placed by absolute Top inside this AutoScroll panel, which is why DibujarFila
    ''' corrects for the scroll position.
    ''' </summary>
    Protected pnlProductos As New Panel With {.Left = 12, .Top = 68, .Width = 660, .Height = 330, .AutoScroll = True, .BorderStyle = BorderStyle.FixedSingle,
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected lblCantDistintos As New Label With {.Left = 12, .Top = 408, .Width = 200, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected lblTotFisico As New Label With {.Left = 220, .Top = 408, .Width = 150, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected WithEvents btnDiferenciasDeposito As New Button With {.Text = "Diferencias", .Left = 400, .Top = 403, .Width = 90, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected WithEvents btnGuardar As New Button With {.Text = "Guardar", .Left = 495, .Top = 403, .Width = 85, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Protected WithEvents btnCerrar As New Button With {.Text = "Cerrar", .Left = 585, .Top = 403, .Width = 85, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New(inventarioDeposito As inventario_deposito)
        Cls.InventarioDeposito = inventarioDeposito
        Size = New Size(700, 480)
        Text = "Inventario de Depósito"
        Controls.AddRange({lblTitCodBar, txtCodBar, btnAgregarLinea, lblProdNoEncontrado, lblDetalleRubros, lblTitProducto, lblTitFisico, pnlProductos,
                           lblCantDistintos, lblTotFisico, btnDiferenciasDeposito, btnGuardar, btnCerrar})
        CancelButton = btnCerrar
    End Sub

    Private Sub FrmInventarioDeposito_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Cls.InventarioDeposito.deposito_id > 0 Then Text &= " - " & Cls.InventarioDeposito.Deposito.nombre
        ' Passing Nothing clears the panel and draws every line that is not deleted.
        DibujarControles(Nothing)
    End Sub

    ''' <summary>Draws the row of p below the others; with Nothing, clears the panel and draws every line.</summary>
    Public Sub DibujarControles(p As inventario_deposito_producto)
        ' A row's controls are found by name: a prefix plus p.GetHashCode. If the row's count
        ' label already exists, only its text changes and the row keeps its place.
        If p Is Nothing Then
            pnlProductos.Controls.Clear()
            ' Rows restart 10 px from the top. Lines marked "D" are left out, so their rows
            ' disappear.
            topFila = 10
            For Each l In Cls.InventarioDeposito.lst_InventarioDepositoProducto.FindAll(Function(x) x.EstadoFila <> "D")
                DibujarFila(l)
            Next
        ElseIf Not pnlProductos.Controls.ContainsKey("lblFisico" & p.GetHashCode) Then
            DibujarFila(p)
        Else
            ' The format "0.##" shows 3 as "3" and 2.5 as "2.5".
            pnlProductos.Controls("lblFisico" & p.GetHashCode).Text = p.fisico.ToString("0.##")
        End If
        ActualizarTotales()
    End Sub

    Private Sub DibujarFila(p As inventario_deposito_producto)
        ' While scrolled, AutoScrollPosition.Y is negative, and a control's Top is measured from
        ' the visible area. With topFila 100 and the panel scrolled 40, Y is -40 and the row goes
        ' at Top 60, which shows at logical 100. The last line of this method subtracts Y again,
        ' so topFila stays unscrolled.
        topFila += pnlProductos.AutoScrollPosition.Y
        ' Lines tied to an order show the order number; other lines show the product's code and
        ' description.
        Dim lblDescripcion As New Label With {.Left = 3, .Top = topFila, .Width = 300, .Height = 23, .BorderStyle = BorderStyle.FixedSingle,
            .Text = If(p.orden_id > 0, p.Orden.nro_orden, Descripcion(p.producto_id)), .Name = "lblDesc" & p.GetHashCode}
        Dim lblFisico As New Label With {.Left = 308, .Top = topFila, .Width = 60, .Height = 23, .BorderStyle = BorderStyle.FixedSingle,
            .Text = p.fisico.ToString("0.##"), .TextAlign = ContentAlignment.MiddleRight, .Name = "lblFisico" & p.GetHashCode}
        ' Tag carries the line, so btnQuitar_Click knows which one to remove.
        Dim btnQuitar As New Button With {.Left = 372, .Top = topFila, .Width = 60, .Height = 23, .Text = "Quitar", .Tag = p, .Name = "btnQuitar" & p.GetHashCode}
        AddHandler btnQuitar.Click, AddressOf btnQuitar_Click
        pnlProductos.Controls.Add(lblDescripcion)
        ' antes is the index of lblDescripcion. From there on, the panel holds this row's
        ' description plus whatever DibujarOtrosControles adds.
        Dim antes = pnlProductos.Controls.Count - 1
        DibujarOtrosControles(p, lblDescripcion)
        ' The count and Quitar go to the right of the extra controls; the row is as tall as its highest control.
        Dim fila = pnlProductos.Controls.Cast(Of Control).Skip(antes).ToList
        ' If an extra control ends at Right 420, the count label moves to 425 and Quitar moves to
        ' 425 + 60 + 4 = 489. With no extras, both keep their default places.
        lblFisico.Left = Math.Max(lblFisico.Left, fila.Max(Function(c) c.Right) + 5)
        btnQuitar.Left = lblFisico.Right + 4
        pnlProductos.Controls.AddRange({lblFisico, btnQuitar})
        ' fila was taken before the count label and button were added. A lone 23 px description
        ' gives 23 + 7 = 30. An extra control spanning 50 px gives 57.
        topFila += Math.Max(30, fila.Max(Function(c) c.Bottom) - fila.Min(Function(c) c.Top) + 7) - pnlProductos.AutoScrollPosition.Y
    End Sub

    Private Function Descripcion(productoId As Integer) As String
        Dim pr As New producto
        ' The product is read from the session connection once for each row drawn, so a full
        ' redraw queries the database once per line.
        pr.FillByproducto(productoId, ClsVariablesSesion.Instancia.getConn)
        Return pr.cod_bar & " " & pr.descripcion
    End Function

    ''' <summary>Extra controls of a row for a screen that inherits this one.</summary>
    Protected Overridable Sub DibujarOtrosControles(p As inventario_deposito_producto, ByRef lblDescripcion As Label)
    End Sub

    ''' <summary>Removes the extra controls of a row.</summary>
    Protected Overridable Sub BorrarOtrosControles(p As inventario_deposito_producto)
    End Sub

    ''' <summary>
    ''' Only lines not marked "D" are counted. The first label shows distinct products and the
    ''' second shows the sum of the physical counts.
    ''' </summary>
    Protected Overridable Sub ActualizarTotales()
        Dim lineas = Cls.InventarioDeposito.lst_InventarioDepositoProducto.FindAll(Function(x) x.EstadoFila <> "D")
        lblCantDistintos.Text = "# Productos: " & lineas.Select(Function(x) x.producto_id).Distinct.Count
        lblTotFisico.Text = "Total físico: " & lineas.Sum(Function(x) x.fisico).ToString("0.##")
    End Sub

    Private Sub btnQuitar_Click(sender As Object, e As EventArgs)
        Dim p = CType(CType(sender, Button).Tag, inventario_deposito_producto)
        ' A line already saved (id > 0) is marked "D" so the save can delete it. An unsaved line
        ' is simply dropped from the list.
        If p.id > 0 Then p.EstadoFila = "D" Else Cls.InventarioDeposito.lst_InventarioDepositoProducto.Remove(p)
        BorrarOtrosControles(p)
        ' A full redraw packs the remaining rows together again.
        DibujarControles(Nothing)
    End Sub

    Private Sub txtCodBar_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodBar.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps the Enter key from reaching the text box.
            e.SuppressKeyPress = True
            ' txtCodBar is passed as sender so the exact-code search runs instead of the picker
            ' dialog.
            btnAgregarLinea_Click(txtCodBar, e)
        End If
    End Sub

    ''' <summary>Counts one more of the product whose code is in txtCodBar, or of the one picked (button).</summary>
    Protected Overridable Sub btnAgregarLinea_Click(sender As Object, e As EventArgs) Handles btnAgregarLinea.Click
        Dim prod As producto = Nothing
        If sender Is btnAgregarLinea Then
            ' The picker opens pre-filled with the typed text. If it is cancelled, the method
            ' returns before the "not found" label changes.
            Using dlg As New DlgProductoExistencias(Nothing, False, txtCodBar.Text, True, Nothing, True, False, False, False, False, 0D, Nothing,
                                                   False, False, Nothing, 0, True, True, "", False)
                If dlg.ShowDialog() <> DialogResult.OK Then Return
                prod = CType(dlg.Tag, List(Of npProductoExistencia)).First.Producto
            End Using
        ElseIf Not String.IsNullOrWhiteSpace(txtCodBar.Text) Then
            ' Only a product whose cod_bar equals the trimmed text is taken from the search
            ' results.
            prod = ClsProductoExistencia.BuscarProductos(txtCodBar.Text).FirstOrDefault(Function(x) x.cod_bar = txtCodBar.Text.Trim)
        End If
        lblProdNoEncontrado.Visible = prod Is Nothing
        If prod Is Nothing Then Return
        Dim lst = Cls.InventarioDeposito.lst_InventarioDepositoProducto
        ' Each product has at most one active line, so scanning a product again adds to that line.
        Dim p = lst.Find(Function(x) x.EstadoFila <> "D" AndAlso x.producto_id = prod.id)
        If p Is Nothing Then
            p = New inventario_deposito_producto With {.producto_id = prod.id, .deposito_id = Cls.InventarioDeposito.deposito_id, .EstadoFila = "N"}
            ' The order number is one past the highest among the active lines. With orders 1, 2
            ' and 5 the new line gets 6; with no lines, DefaultIfEmpty(0) gives 1.
            p.setOrden(lst.FindAll(Function(x) x.EstadoFila <> "D").Select(Function(x) x.vOrden).DefaultIfEmpty(0).Max + 1)
            lst.Add(p)
        ElseIf p.EstadoFila = "" Then
            p.EstadoFila = "U"
        End If
        p.fisico += 1
        DibujarControles(p)
        ' The code is left selected so the next scan replaces it.
        txtCodBar.SelectAll()
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Try
            ' The CANTIDAD label is derived the same way as in btnDiferenciasDeposito_Click, so
            ' both see the same three labels.
            Cls.PersistirInventarioDeposito(strDiferenciaEstado, strDiferenciaDeposito, strDiferenciaEstado.Replace("ESTADO", "CANTIDAD"))
            DibujarControles(Nothing)
            ' DialogResult is set only on success. If an error occurs, the message is shown and
            ' the form stays open with its lines.
            DialogResult = DialogResult.OK
            MessageBox.Show("Los datos se han guardado correctamente.", "Éxito")
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>Lists the differences the count shows now (by state, by deposit and by quantity).</summary>
    Private Sub btnDiferenciasDeposito_Click(sender As Object, e As EventArgs) Handles btnDiferenciasDeposito.Click
        ' The inventory passed is the one in memory, with the current counts.
        Dim lst = Cls.CalcularDiferencias(Cls.InventarioDeposito, strDiferenciaEstado, strDiferenciaDeposito, strDiferenciaEstado.Replace("ESTADO", "CANTIDAD"))
        Using f As New DlgLista With {.Text = "Diferencias del depósito"}
            ' The grid is the first DataGridView of DlgLista and is filled with a projection of
            ' five columns.
            f.Controls.OfType(Of DataGridView).First.DataSource = lst.Select(Function(d) New With {.Tipo = d.tipo, .Item = d.vProducto, .Deposito = d.vDeposito, .Sistema = d.sistema, .Fisico = d.fisico}).ToList
            f.ShowDialog()
        End Using
    End Sub

End Class
