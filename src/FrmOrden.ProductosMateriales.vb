' Handles the product, material and fitting ("fornitura") grids of the order form: buttons open
' selection or edit dialogs, write the result into the current-row objects held on Cls, and then
' rebuild a grid's binding source from the order's lists. Cls.Orden.lst_OrdenProducto_stk holds
' both product rows and fitting rows, told apart by tipo, and Cls.Orden.lst_OrdenMaterial holds
' the materials. Each row carries an EstadoFila flag: "N" for new, "U" for modified and "D" for
' deleted. Every rebind filters out "D" rows. Selection-changed handlers keep Cls.OrdenMaterial
' and the fitting selections in step with the grids, and the button handlers act on those objects.
Imports System.Math
Imports System.Windows.Forms
Imports Telerik.WinControls.UI
Imports VB = Microsoft.VisualBasic
Imports modEntities
Imports modEntities.ClsEnumerados
Imports System.Drawing.Text
Imports modFunciones
Imports modReportes
Imports modReportes.RepOrden
Imports modComunicacion
Imports modStock
Imports modWebServices
Imports modPermisos
Imports modPermisos.ClsPermisos
Imports modVentas

Partial Public Class FrmOrden
    Inherits System.Windows.Forms.Form
#Region "Variables para Datos"
#End Region

#Region "Bindinsource"
#End Region

#Region "Botones Productos"

    ''' <summary>
    ''' Lets the user pick stock items in the stock dialog and turns each one into a new product
    ''' row. The products already on the order, ignoring rows flagged "D", are passed to the dialog.
    ''' The returned Tag must be a List(Of producto_stk).
    ''' </summary>
    Private Sub btnProductoDeStock_Click(sender As Object, e As EventArgs) Handles btnProductoDeStock.Click
        Dim mDepositoSolo As Boolean = True
        Dim mDeposito As Boolean = False
        Dim mCodigo As String = ""
        Dim mNombre As String = ""
        Dim ForzarDepId As Boolean = True
        Dim frm As Form = loadForm(New DlgProducto_Stk(mDepositoSolo, mDeposito, mCodigo, mNombre,
            ForzarDepId, Cls.Orden.lst_OrdenProducto_stk.Where(Function(ops) ops.EstadoFila <> "D").Select(Function(ops) ops.Producto_stk).ToList,
            "VENTA", False, 0, PermisoDeposito.ORDEN_CLIENTE), True)


        If frm.ShowDialog = DialogResult.OK Then
            For Each p As producto_stk In CType(frm.Tag, List(Of producto_stk))
                ' Clearing the shared row just before using it through With means the code depends
                ' on Cls.Orden_producto_stk giving back a fresh object after being set to Nothing,
                ' so each pick gets its own row.
                Cls.Orden_producto_stk = Nothing
                With Cls.Orden_producto_stk
                    .Producto_stk = p
                    .producto_stk_id = p.id
                    ' Stock products are added with an agreed price of 0, while fittings take the
                    ' public price.
                    .precio_pactado = 0
                    Dim deposito_id As Integer = .Producto_stk.vUltimoMovimiento.deposito_id
                    ' The row is added only if the user completes the property prompt, which is
                    ' signalled by solicitarPropiedadesStk returning True; a cancelled prompt
                    ' drops that pick.
                    If solicitarPropiedadesStk("PRODUCTO,PRODUCTO_STK,ESTADO", 3) Then

                        AgregarProducto()
                    End If

                End With
            Next
        End If

    End Sub

    ''' <summary>
    ''' Adds a product the client brought in, which is marked externo on both the product and its
    ''' stock record. It goes through two prompts, the stock properties and then the questions, and
    ''' both must return True before the row is added.
    ''' </summary>
    Private Sub btnProdCliente_Click(sender As Object, e As EventArgs) Handles btnProdCliente.Click
        Cls.Orden_producto_stk = Nothing

        Dim f As Form = loadForm(New FrmProducto(ClsVariablesSesion.Instancia, True, False, "", Nothing), True)
        ' WinForms does not allow showing an MDI child as a dialog, so any MDI parent is cleared
        ' before ShowDialog.
        f.MdiParent = Nothing

        If f.ShowDialog() = DialogResult.OK Then
            Cls.Orden_producto_stk.Producto_stk.Producto = f.Tag
            Cls.Orden_producto_stk.Producto_stk.Producto.externo = True
            Cls.Orden_producto_stk.Producto_stk.DatosFromProducto()

            Cls.Orden_producto_stk.Producto_stk.externo = True

            If solicitarPropiedadesStk("PRODUCTO,PRODUCTO_STK,ESTADO", 3) Then
                'pide las preguntas de stk
                If solicitarPropiedadesStk("PREGUNTA", 1) Then
                    AgregarProducto()
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Shared by both add-product handlers. tipo defaults to "PRODUCTO_STK". The product grid shows
    ''' only rows whose tipo contains "PRODUCTO", so a row added with any other tipo lands in the
    ''' list but does not appear in this grid.
    ''' </summary>
    Private Sub AgregarProducto(Optional tipo = "PRODUCTO_STK")
        ' procedimiento para agregar producto al BS y al list que es el DataSource del DataGridView según el tipo solicitado
        ' producto_stk, fornitura y producto_stk

        With Cls
            .Orden_producto_stk.EstadoFila = "N"c
            .Orden_producto_stk.tipo = tipo
            .Orden.lst_OrdenProducto_stk.Add(.Orden_producto_stk)
            ' The grid is bound to a FindAll copy, not to the list itself, so it has to be
            ' re-filtered and re-bound after every change to the list.
            bgsProductos.DataSource = Cls.Orden.lst_OrdenProducto_stk.FindAll(Function(ps) ps.EstadoFila <> "D" And ps.tipo.ToUpper.Contains("PRODUCTO"))
            bgsProductos.ResetBindings(False)
        End With
    End Sub

    ''' <summary>
    ''' Acts on Cls.Orden_producto_stk, which is the row the selection handler last made current.
    ''' </summary>
    Private Sub btnEliminarProd_Click(sender As Object, e As EventArgs) Handles btnEliminarProd.Click
        Dim result As DialogResult = MessageBox.Show("¿Está seguro de que desea quitar el producto?", "Confirmación", MessageBoxButtons.YesNo,
                                    MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)

        If result = Windows.Forms.DialogResult.Yes Then
            With Cls
                ' A row with orden_id 0 is taken out of the list entirely. Any other row stays in
                ' the list flagged "D", so only the filter hides it.
                If .Orden_producto_stk.orden_id = 0 Then
                    .Orden.lst_OrdenProducto_stk.Remove(.Orden_producto_stk)
                Else
                    .Orden_producto_stk.EstadoFila = "D"c
                End If

                bgsProductos.DataSource = .Orden.lst_OrdenProducto_stk.FindAll(Function(ps) ps.EstadoFila <> "D" And ps.tipo.ToUpper.Contains("PRODUCTO"))

                bgsProductos.ResetBindings(False)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Opens the product editor for the current row. Its third argument is True when the item has
    ''' no movements, or its last movement is not propio, or that last movement has an invoice
    ''' (factura_id &gt; 0) of type "VENTA". Example: a propio movement with factura_id 0 gives
    ''' False.
    ''' </summary>
    Private Sub btnModifPropProd_Click(sender As Object, e As EventArgs) Handles btnModifPropProd.Click
        With Cls.Orden_producto_stk

            Dim esPropioDepAMueve As Boolean
            If .Producto_stk.lst_Movimiento.Count = 0 Then
                esPropioDepAMueve = True
            Else
                If Not .Producto_stk.vUltimoMovimiento.propio Then
                    esPropioDepAMueve = True
                Else
                    esPropioDepAMueve = .Producto_stk.vUltimoMovimiento.factura_id > 0 AndAlso
                    .Producto_stk.vUltimoMovimiento.Factura.tipo_factura = "VENTA"
                End If
            End If

            Dim f As Form = loadForm(New FrmProducto(ClsVariablesSesion.Instancia, .Producto_stk.Producto, esPropioDepAMueve, False, True, "", Nothing, False), True)

            f.MdiParent = Nothing

            If f.ShowDialog() = DialogResult.OK Then
                .Producto_stk.Producto = f.Tag
                .Producto_stk.DatosFromProducto()
            End If

        End With


        bgsProductos.DataSource = Cls.Orden.lst_OrdenProducto_stk.FindAll(Function(ps) ps.EstadoFila <> "D" And ps.tipo.ToUpper.Contains("PRODUCTO"))
        bgsProductos.ResetBindings(False)

        ' Calling the grid's selection handler directly refreshes whatever depends on the current
        ' product row after the edit.
        dgvProdOrden_SelectionChanged(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Reopens the same three-property prompt used when adding. The refresh runs only if the prompt
    ''' returns True.
    ''' </summary>
    Private Sub btnModifPropProdStk_Click(sender As Object, e As EventArgs) Handles btnModifPropProdStk.Click
        With Cls.Orden_producto_stk

            Dim props As String = "PRODUCTO,PRODUCTO_STK,ESTADO"

            If solicitarPropiedadesStk(props, 3) Then
                dgvProdOrden_SelectionChanged(Nothing, Nothing)
            End If

        End With

    End Sub

    Private Sub btnModifPreguntas_Click(sender As Object, e As EventArgs) Handles btnModifPreguntas.Click
        If solicitarPropiedadesStk("PREGUNTA", 1) Then
            dgvProdOrden_SelectionChanged(Nothing, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Runs after every rebind. It paints rows whose tipo contains "PRESTAMO" with the legend
    ''' label's color and a tooltip, and gives every other row the dark default style and an empty
    ''' tooltip.
    ''' </summary>
    Private Sub dgvProdOrden_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvProdOrden.DataBindingComplete

        ' The legend starts hidden and is shown again only if at least one loan row is found in
        ' this pass.
        lblPrestamo.Visible = False
        For Each r As DataGridViewRow In dgvProdOrden.Rows
            With r.DefaultCellStyle
                If CType(r.DataBoundItem, orden_producto_stk).tipo.ToUpper.Contains("PRESTAMO") Then
                    .BackColor = lblPrestamo.BackColor
                    .SelectionBackColor = lblPrestamo.BackColor

                    For Each c As DataGridViewCell In r.Cells
                        c.ToolTipText = "PRÉSTAMO"
                    Next

                    lblPrestamo.Visible = True
                Else
                    .BackColor = ColorTranslator.FromOle(RGB(64, 64, 64))
                    .SelectionBackColor = ColorTranslator.FromOle(RGB(84, 84, 84))
                    For Each c As DataGridViewCell In r.Cells
                        c.ToolTipText = ""
                    Next
                End If
            End With
        Next
    End Sub

#End Region



#Region "Botones Materiales"



    ''' <summary>
    ''' Keeps Cls.OrdenMaterial pointing at the material under the cursor. The menu and button
    ''' handlers below act on it.
    ''' </summary>
    Private Sub dgvMateriales_SelectionChanged(sender As Object, e As EventArgs) Handles dgvMateriales.SelectionChanged
        If Not IsNothing(dgvMateriales.CurrentRow) Then
            Cls.OrdenMaterial = CType(dgvMateriales.CurrentRow.DataBoundItem, orden_material)
        Else
            Cls.OrdenMaterial = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Shapes the material context menu around the selected row. The menu does not open when the
    ''' grid is empty, or when the material is saved (id &gt; 0) and already has an invoice line
    ''' (FacturaLineaOrden.id &gt; 0).
    ''' </summary>
    Private Sub cmsMaterial_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsMaterial.Opening
        If dgvMateriales.RowCount > 0 Then
            If Cls.OrdenMaterial.id > 0 AndAlso Cls.OrdenMaterial.FacturaLineaOrden.id > 0 Then
                e.Cancel = True
                Exit Sub
            End If
            ' A material that has been sent out in extraordinary order lines cannot be removed
            ' from this menu.
            btnEliminarMaterial.Visible = Cls.OrdenMaterial.lstOrdenExtraordinaria.Count = 0
            btnMatDescuento.Enabled = Cls.OrdenMaterial.pertenece <> "CLIENTE"

            ' The caption is what btnMatDescuento_Click reads to choose between adding and
            ' removing, so the caption and the handler must stay in step. The caption reads "Add"
            ' only when the material has neither a discount amount nor a linked promotion.
            If Cls.OrdenMaterial.bonificacion = 0 And Cls.OrdenMaterial.promocion_linea_id = 0 Then
                btnMatDescuento.Text = "Agregar Descuento"
                btnMatDescuento.Image = My.Resources.Resources.add
            Else
                btnMatDescuento.Text = "Quitar Descuento"
                btnMatDescuento.Image = My.Resources.Resources.borrar
            End If
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The dialog is opened with Nothing, which here means creating a material; the new material
    ''' comes back in its Tag.
    ''' </summary>
    Private Sub btnAgregarMateria_Click(sender As Object, e As EventArgs) Handles btnAgregarMateria.Click
        Dim f As New Form
        f = loadForm(New DlgOrdenMaterial(Nothing), True)
        If f.ShowDialog() = DialogResult.OK Then

            Cls.OrdenMaterial = Nothing
            Cls.OrdenMaterial = f.Tag

            Cls.OrdenMaterial.EstadoFila = "N"c

            Cls.Orden.lst_OrdenMaterial.Add(Cls.OrdenMaterial)

            bgsCostoMaterial.DataSource = Cls.Orden.lst_OrdenMaterial.Where(
             Function(m) m.EstadoFila <> "D").ToList()
            bgsCostoMaterial.ResetBindings(False)

        End If
    End Sub

    ''' <summary>
    ''' When any extraordinary line of the material is "RECIBIDA", the user must confirm and hold
    ''' the "MODIFICAR MATERIAL RECIBIDO" permission. A permission the session already holds skips
    ''' the authorization dialog because of AndAlso; otherwise a dialog result other than OK cancels
    ''' the edit.
    ''' </summary>
    Private Sub btnModificarMaterial_Click(sender As Object, e As EventArgs) Handles btnModificarMaterial.Click
        Dim resolucion As Boolean = False
        If Cls.OrdenMaterial.lstOrdenExtraordinaria.Exists(Function(x) x.Orden_linea.estado = "RECIBIDA") Then
            If MessageBox.Show("El material ya fue recibido del taller. ¿Está seguro de que desea modificarlo? Se requiere autorización.", "Atención",
                        MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "MODIFICAR MATERIAL RECIBIDO", "")
                '0igual aparece si ya se autorizo para no llammar al webservices 2 veces
                If Not usuario_autorizado.EstaAutorizado("MODIFICAR MATERIAL RECIBIDO", 0) AndAlso f.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
                resolucion = True
            Else
                Exit Sub
            End If
        Else
            resolucion = True
        End If

        If resolucion Then
            Dim f As New Form
            ' The current row is read from the grid again instead of trusting Cls.OrdenMaterial.
            Cls.OrdenMaterial = CType(dgvMateriales.CurrentRow.DataBoundItem, orden_material)

            f = loadForm(New DlgOrdenMaterial(Cls.OrdenMaterial), True)
            If f.ShowDialog() = DialogResult.OK Then
                With Cls
                    .OrdenMaterial = f.Tag

                    ' Only materials already linked to an order (orden_id > 0) become "U"; a new
                    ' material keeps its "N" flag so it is still inserted as new.
                    If .OrdenMaterial.orden_id > 0 Then
                        .OrdenMaterial.EstadoFila = "U"c
                    End If

                    bgsCostoMaterial.DataSource = .Orden.lst_OrdenMaterial.Where(
                     Function(m) m.EstadoFila <> "D").ToList()
                    bgsCostoMaterial.ResetBindings(False)
                End With
            End If

        End If

    End Sub

    Private Sub btnEliminarMaterial_Click(sender As Object, e As EventArgs) Handles btnEliminarMaterial.Click
        With Cls
            ' As with products, an unsaved material is removed from the list, while a saved one is
            ' flagged "D" after an extra confirmation if it was sent to a workshop.
            If .OrdenMaterial.orden_id = 0 Then
                .Orden.lst_OrdenMaterial.Remove(.OrdenMaterial)
            Else
                ' The order-level list is checked, not the material's own lstOrdenExtraordinaria.
                If .Orden.v_lstOrdenExtraordinaria.Exists(Function(o) o.orden_material_id = .OrdenMaterial.id) Then
                    If MessageBox.Show("El material fue enviado a un taller. ¿Desea quitarlo de todos modos?", "Atención",
                      MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Exit Sub
                    End If
                End If
                .OrdenMaterial.EstadoFila = "D"c
            End If
            bgsCostoMaterial.DataSource = .Orden.lst_OrdenMaterial.Where(
             Function(m) m.EstadoFila <> "D").ToList()
            bgsCostoMaterial.ResetBindings(False)

        End With
    End Sub

    ''' <summary>
    ''' Adds or removes a promotion on the selected material, choosing by the menu caption. If the
    ''' material was received, the same confirmation and authorization as for editing apply, and
    ''' success sets resolucion so the promotion permission is not asked for again.
    ''' </summary>
    Private Sub btnMatDescuento_Click(sender As Object, e As EventArgs) Handles btnMatDescuento.Click
        Dim resolucion As Boolean = False
        If Cls.OrdenMaterial.lstOrdenExtraordinaria.Exists(Function(x) x.Orden_linea.estado = "RECIBIDA") Then
            If MessageBox.Show("El material ya fue recibido del taller. ¿Está seguro de que desea modificarlo? Se requiere autorización.", "Atención",
                        MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "MODIFICAR MATERIAL RECIBIDO", "")
                '0igual aparece si ya se autorizo para no llammar al webservices 2 veces
                If Not usuario_autorizado.EstaAutorizado("MODIFICAR MATERIAL RECIBIDO", 0) AndAlso f.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
                resolucion = True
            Else
                Exit Sub
            End If
        End If

        If btnMatDescuento.Text.ToLower.Contains("agregar") Then
            'autorizacion
            Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "AGREGAR PROMOCION A MATERIAL", "")
            '0igual aparece si ya se autorizo para no llammar al webservices 2 veces
            If resolucion OrElse usuario_autorizado.EstaAutorizado("AGREGAR PROMOCION A MATERIAL", 0) OrElse f.ShowDialog() = DialogResult.OK Then
                Dim fd As New Form
                fd = loadForm(New DlgPromocion(Me.Cls.Orden.Cliente.Entidad, Cls.OrdenMaterial.importe,
                                               ClsVariablesSesion.Instancia, "ORDEN CLIENTE"), True)
                If fd.ShowDialog() = DialogResult.OK Then
                    With Cls.OrdenMaterial
                        .PromocionLinea = fd.Tag
                        .promocion_linea_id = .PromocionLinea.id
                        ' A "PORCENTAJE" promotion applies to the material's amount; for example,
                        ' importe 2000 with descuento 15 gives a bonificacion of 300. Any other
                        ' type uses descuento as a fixed amount.
                        If .PromocionLinea.tipo = "PORCENTAJE" Then

                            .bonificacion = .importe * .PromocionLinea.descuento / 100

                        Else
                            .bonificacion = .PromocionLinea.descuento
                        End If
                    End With

                    bgsCostoMaterial.DataSource = Me.Cls.Orden.lst_OrdenMaterial.Where(
                        Function(m) m.EstadoFila <> "D").ToList()
                    bgsCostoMaterial.ResetBindings(False)
                End If
            End If
        Else
            Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "QUITAR PROMOCION A MATERIAL", "")
            '0igual aparece si ya se autorizo para no llammar al webservices 2 veces
            If resolucion OrElse usuario_autorizado.EstaAutorizado("QUITAR PROMOCION A MATERIAL", 0) OrElse f.ShowDialog() = DialogResult.OK Then
                ' All three promotion fields are reset together, so the menu caption goes back to
                ' its add state.
                With Cls.OrdenMaterial
                    .PromocionLinea = Nothing
                    .promocion_linea_id = 0
                    .bonificacion = 0
                End With
                bgsCostoMaterial.DataSource = Me.Cls.Orden.lst_OrdenMaterial.Where(
                    Function(m) m.EstadoFila <> "D").ToList()
                bgsCostoMaterial.ResetBindings(False)
            End If
        End If
    End Sub

#End Region
#Region "Selección de Prod y Forniruras"
    ''' <summary>
    ''' Each fitting-grid item is either a product ("P") or a fitting ("F"), so for a given row at
    ''' most one of the two selections is set and the other is Nothing.
    ''' </summary>
    Private Sub dgvFornituras_SelectionChanged(sender As Object, e As EventArgs) Handles dgvFornituras.SelectionChanged
        If Not IsNothing(dgvFornituras.CurrentRow) Then

            Cls.Orden_Fornitura_stk = ProductoSeleccionado()
            Cls.orden_fornitura = FornituraSeleccionada()
        Else
            Cls.Orden_Fornitura_stk = Nothing
            Cls.orden_fornitura = Nothing
        End If
    End Sub
    Public Function ProductoSeleccionado() As orden_producto_stk
        ' The check on Position covers both the no-selection value -1 and a position left past the
        ' end after the list shrinks.
        If bgsFornituras.Position <> -1 AndAlso bgsFornituras.Position < bgsFornituras.Count Then
            With bgsFornituras(bgsFornituras.Position)
                If .tipo = "P" Then
                    Return .orden_producto_stk
                End If
            End With
        End If
        Return Nothing
    End Function
    Public Function FornituraSeleccionada() As orden_fornitura
        If bgsFornituras.Position <> -1 AndAlso bgsFornituras.Position < bgsFornituras.Count Then
            With bgsFornituras(bgsFornituras.Position)
                If .tipo = "F" Then
                    Return .orden_fornitura
                End If
            End With
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Needs the "ASIGNAR FORNITURA REAL" permission, either already held or granted in the dialog.
    ''' The stock dialog is given the list built by Cls.ArmarListaProdStk, and its Tag is checked
    ''' for Nothing before the loop.
    ''' </summary>
    Private Sub btnFornituras_Click(sender As Object, e As EventArgs) Handles btnFornituras.Click

        Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "ASIGNAR FORNITURA REAL", "")
        '0igual aparece si ya se autorizo para no llammar al webservices 2 veces
        If usuario_autorizado.EstaAutorizado("ASIGNAR FORNITURA REAL", 0) OrElse f.ShowDialog() = DialogResult.OK Then

            Dim frm As Form = loadForm(New DlgProducto_Stk(True, False, "", "",
                    True, Cls.ArmarListaProdStk, "VENTA",
                    True, 0, Nothing), True)

            If frm.ShowDialog = DialogResult.OK AndAlso Not IsNothing(frm.Tag) Then
                For Each p As producto_stk In frm.Tag
                    With Cls
                        .Orden_Fornitura_stk = Nothing
                        ' Fittings go into the same list as products, tagged "FORNITURA". That
                        ' keeps them out of the product grid filter, and they are priced at the
                        ' stock item's public price.
                        .Orden_Fornitura_stk.tipo = "FORNITURA"
                        .Orden_Fornitura_stk.Producto_stk = p
                        .Orden_Fornitura_stk.producto_stk_id = Cls.Orden_Fornitura_stk.Producto_stk.id
                        .Orden_Fornitura_stk.precio_pactado = Cls.Orden_Fornitura_stk.Producto_stk.v_PrecioPublico
                        .Orden_Fornitura_stk.EstadoFila = "N"c
                        .Orden.lst_OrdenProducto_stk.Add(.Orden_Fornitura_stk)
                        ' The fitting grid is bound to the order's v_lstFornituras and rebound
                        ' after each added item.
                        bgsFornituras.DataSource = .Orden.v_lstFornituras
                        bgsFornituras.ResetBindings(False)
                    End With
                Next
            End If

        End If

    End Sub
#End Region

End Class
