''' <summary>A grid of label and text box pairs, cantCol pairs a row, to enter the values of properties.</summary>
Public Class PanelPropiedades
    Inherits TableLayoutPanel

    ''' <summary>
    ''' Each property's text box is kept by property, so Valor can read back what was typed.
    ''' </summary>
    Private ReadOnly cajas As New Dictionary(Of propiedad, TextBox)

    Public Sub New(props As List(Of propiedad), valor As Func(Of propiedad, String), cantCol As Integer, Optional soloLectura As Boolean = False)
        AutoScroll = True
        ' Each pair takes two columns, so cantCol 2 gives 4. Zero or a negative value still gives
        ' one pair per row.
        ColumnCount = Math.Max(1, cantCol) * 2
        For i = 0 To props.Count - 1
            ' A property with no value starts empty.
            Dim t As New TextBox With {.Text = If(valor(props(i)), ""), .Width = 140, .ReadOnly = soloLectura}
            cajas(props(i)) = t
            ' The label is added before its box, and the grid fills in adding order, so each box
            ' sits to the right of its label.
            Controls.Add(New Label With {.Text = props(i).nombre, .AutoSize = True, .Anchor = AnchorStyles.Left})
            Controls.Add(t)
        Next
    End Sub

    Public Function Valor(p As propiedad) As String
        ' The value is trimmed. The Dictionary indexer throws for a property that was not given to
        ' the constructor.
        Return cajas(p).Text.Trim
    End Function

End Class

''' <summary>
''' Creates or edits a product (a client's own one too): code, description, rubro, details and the
''' values of its rubro's PRODUCTO properties. Tag returns the producto, unsaved: the caller saves it.
''' </summary>
Public Class FrmProducto
    Inherits Form

    Private prod As producto
    Private soloLectura As Boolean
    Private mostrarPropiedades As Boolean
    Private txtCodigo As New TextBox With {.Left = 110, .Top = 12, .Width = 200}
    Private txtDescripcion As New TextBox With {.Left = 110, .Top = 42, .Width = 380}
    Private WithEvents cbxRubro As New ComboBox With {.Left = 110, .Top = 72, .Width = 380, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "descripcion"}
    Private txtDetalles As New TextBox With {.Left = 110, .Top = 102, .Width = 380, .Height = 50, .Multiline = True}
    Private chkStock As New CheckBox With {.Left = 110, .Top = 158, .Width = 250, .Text = "Producto con control de stock por unidad"}
    Private pnlProps As New Panel With {.Left = 12, .Top = 185, .Width = 480, .Height = 170}
    Private propsPanel As PanelPropiedades

    Public Sub New(ses As ClsVariablesSesion, esProductoCliente As Boolean, esProductoStk As Boolean, nombreFormulario As String, mostrarPropiedades As Boolean)
        ' A client's own product is kept as a unit of its own (producto_stk), so it starts as a stock product.
        Me.New(ses, New producto With {.es_producto_stk = esProductoStk OrElse esProductoCliente, .EstadoFila = "N"}, True, esProductoStk, esProductoCliente, nombreFormulario, mostrarPropiedades, False)
    End Sub

    Public Sub New(ses As ClsVariablesSesion, producto As producto, permiteModificarDescripcion As Boolean, esProductoStk As Boolean, esProductoCliente As Boolean,
                   nombreFormulario As String, mostrarPropiedades As Boolean, soloLectura As Boolean)
        If ses IsNot Nothing Then ClsVariablesSesion.Instancia = ses
        ' Without a product, a new one marked "N" is edited.
        prod = If(producto, New producto With {.EstadoFila = "N"})
        Me.soloLectura = soloLectura
        ' Properties are always shown for a client's product.
        Me.mostrarPropiedades = mostrarPropiedades OrElse esProductoCliente
        Text = If(prod.id = 0, "Nuevo producto", "Producto") & If(esProductoCliente, " del cliente", "") & If(String.IsNullOrEmpty(nombreFormulario), "", " - " & nombreFormulario)
        Size = New Size(520, 440)
        StartPosition = FormStartPosition.CenterParent
        ' In read-only mode Aceptar is disabled, so only Cancelar closes the form.
        Dim ok As New Button With {.Text = "Aceptar", .Left = 320, .Top = 365, .Enabled = Not soloLectura}
        Dim cancelar As New Button With {.Text = "Cancelar", .Left = 405, .Top = 365, .DialogResult = DialogResult.Cancel}
        AddHandler ok.Click, AddressOf Aceptar
        Controls.AddRange({New Label With {.Text = "Código", .Left = 12, .Top = 15}, txtCodigo, New Label With {.Text = "Descripción", .Left = 12, .Top = 45}, txtDescripcion,
                           New Label With {.Text = "Rubro", .Left = 12, .Top = 75}, cbxRubro, New Label With {.Text = "Detalles", .Left = 12, .Top = 105}, txtDetalles,
                           chkStock, pnlProps, ok, cancelar})
        CancelButton = cancelar
        txtCodigo.Text = prod.cod_bar
        txtDescripcion.Text = prod.descripcion
        txtDetalles.Text = prod.detalles
        chkStock.Checked = prod.es_producto_stk OrElse esProductoStk
        txtDescripcion.ReadOnly = soloLectura OrElse Not permiteModificarDescripcion
        ' A new product's code stays editable even when its description is not. An existing
        ' product's code follows the description permission.
        txtCodigo.ReadOnly = soloLectura OrElse (prod.id > 0 AndAlso Not permiteModificarDescripcion)
        cbxRubro.Enabled = Not soloLectura
        Dim rubros = EntidadBase.Lista(Of rubro)("ORDER BY t.descripcion", ClsVariablesSesion.Instancia.getConn)
        cbxRubro.DataSource = rubros
        ' If the product's rubro is not in the list, FindIndex gives -1, and Max makes it the
        ' first rubro. An empty list leaves nothing selected. Selecting raises
        ' SelectedIndexChanged, which builds the property grid, so the fields it reads are set
        ' above.
        cbxRubro.SelectedIndex = If(rubros.Count = 0, -1, Math.Max(0, rubros.FindIndex(Function(r) r.id = prod.rubro_id)))
    End Sub

    ''' <summary>Shows the PRODUCTO properties of the rubro chosen with the product's values.</summary>
    Private Sub cbxRubro_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxRubro.SelectedIndexChanged
        ' The previous rubro's grid is removed on every change.
        pnlProps.Controls.Clear()
        Dim r = TryCast(cbxRubro.SelectedItem, rubro)
        If r Is Nothing OrElse Not mostrarPropiedades Then Return
        ' Pertenece is compared in upper case, so "producto" also matches.
        Dim props = r.lst_Propiedad.FindAll(Function(p) p.pertenece.ToUpper = "PRODUCTO")
        ' Each box starts with the product's saved value for that property, or empty if there is
        ' none. The boxes are laid out two pairs per row.
        propsPanel = New PanelPropiedades(props, Function(p) prod.lst_PropiedadProducto.Find(Function(x) x.propiedad_id = p.id)?.valor, 2, soloLectura) With {.Dock = DockStyle.Fill}
        pnlProps.Controls.Add(propsPanel)
    End Sub

    Private Sub Aceptar(sender As Object, e As EventArgs)
        Dim r = TryCast(cbxRubro.SelectedItem, rubro)
        ' Both a description and a rubro are required before anything is written to prod.
        If txtDescripcion.Text.Trim = "" OrElse r Is Nothing Then
            MessageBox.Show("Indique la descripción y el rubro del producto.", "Atención")
            Return
        End If
        prod.cod_bar = txtCodigo.Text.Trim
        prod.descripcion = txtDescripcion.Text.Trim
        prod.detalles = txtDetalles.Text.Trim
        prod.rubro_id = r.id
        prod.es_producto_stk = chkStock.Checked
        ' An existing product loaded unchanged becomes "U". A new one stays "N".
        If prod.id > 0 AndAlso prod.EstadoFila = "" Then prod.EstadoFila = "U"
        If propsPanel IsNot Nothing Then
            For Each p In r.lst_Propiedad.FindAll(Function(x) x.pertenece.ToUpper = "PRODUCTO")
                Dim pp = prod.lst_PropiedadProducto.Find(Function(x) x.propiedad_id = p.id)
                If pp Is Nothing Then
                    ' A value for a property the product lacks becomes a new row marked "N",
                    ' holding prod.id, which is 0 for a new product.
                    pp = New propiedad_producto With {.producto_id = prod.id, .propiedad_id = p.id, .Propiedad = p, .EstadoFila = "N"}
                    prod.lst_PropiedadProducto.Add(pp)
                ElseIf pp.EstadoFila = "" Then
                    pp.EstadoFila = "U"
                End If
                ' Every shown property is written, even when it is empty.
                pp.valor = propsPanel.Valor(p)
            Next
        End If
        ' The product goes back unsaved, with its state marks set for the caller's save.
        Tag = prod
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class

''' <summary>
''' Enters the values of a stock unit's properties whose pertenece is in the list given (PRODUCTO
''' ones on the product, the others as the unit's latest values); Tag returns the producto_stk.
''' </summary>
Public Class FrmPropiedadesStk
    Inherits Form

    Private ps As producto_stk
    ''' <summary>
    ''' fecha is stamped on each unit value that changes.
    ''' </summary>
    Private fecha As Date
    Private panel As PanelPropiedades
    Public ReadOnly Property lstPropiedades As List(Of propiedad)

    Public Sub New(productoStk As producto_stk, pertenece As String, cantCol As Integer, fecha As Date)
        ps = productoStk
        ' Date.MinValue means that ClsMain.FechaHora is used instead.
        Me.fecha = If(fecha = Date.MinValue, ClsMain.FechaHora, fecha)
        ' "producto, stk" becomes PRODUCTO and STK. A property's pertenece must equal one of
        ' these, ignoring case.
        Dim tipos = pertenece.ToUpper.Split(","c).Select(Function(x) x.Trim).ToList
        lstPropiedades = ClsProductoExistencia.RubroDe(ps.Producto.rubro_id).lst_Propiedad.FindAll(Function(p) tipos.Contains(p.pertenece.ToUpper))
        Text = "Propiedades de " & ps.Producto.descripcion
        ' cantCol 1 gives 2 × 300 + 40 = 640 px; cantCol 3 gives 940 px.
        Size = New Size(Math.Max(2, cantCol) * 300 + 40, 400)
        StartPosition = FormStartPosition.CenterParent
        panel = New PanelPropiedades(lstPropiedades, AddressOf ValorActual, cantCol) With {.Dock = DockStyle.Fill}
        Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Dim ok As New Button With {.Text = "Aceptar"}
        Dim cancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        AddHandler ok.Click, AddressOf Aceptar
        ' With RightToLeft, Cancelar, added first, sits at the right edge and Aceptar sits to its
        ' left.
        botones.Controls.AddRange({cancelar, ok})
        Controls.AddRange({panel, botones})
        CancelButton = cancelar
    End Sub

    Private Function ValorActual(p As propiedad) As String
        ' PRODUCTO values come from the product. The others come from the unit's latest values.
        If p.pertenece.ToUpper = "PRODUCTO" Then Return ps.Producto.lst_PropiedadProducto.Find(Function(x) x.propiedad_id = p.id)?.valor
        Return ps.v_lst_UltimasPropiedadesProducto_stk.Find(Function(x) x.propiedad_id = p.id)?.valor
    End Function

    Private Sub Aceptar(sender As Object, e As EventArgs)
        For Each p In lstPropiedades
            Dim v = panel.Valor(p)
            If p.pertenece.ToUpper = "PRODUCTO" Then
                Dim pp = ps.Producto.lst_PropiedadProducto.Find(Function(x) x.propiedad_id = p.id)
                If pp Is Nothing Then
                    ' An empty value creates no row. An existing row is still updated, even to
                    ' empty.
                    If v = "" Then Continue For
                    pp = New propiedad_producto With {.producto_id = ps.producto_id, .propiedad_id = p.id, .Propiedad = p, .EstadoFila = "N"}
                    ps.Producto.lst_PropiedadProducto.Add(pp)
                End If
                pp.valor = v
            Else
                Dim pps = ps.v_lst_UltimasPropiedadesProducto_stk.Find(Function(x) x.propiedad_id = p.id)
                If pps Is Nothing Then
                    If v = "" Then Continue For
                    pps = New propiedad_producto_stk With {.producto_stk_id = ps.id, .propiedad_id = p.id, .Propiedad = p, .EstadoFila = "N"}
                    ' The current values (what the work-order save writes) and the unit's rows (what the product-order save writes).
                    ps.v_lst_UltimasPropiedadesProducto_stk.Add(pps)
                    ps.lst_PropiedadProducto_stk.Add(pps)
                End If
                ' A value set again unchanged keeps its old fecha_hora. A new row starts with no
                ' value, so a typed value differs and gets fecha.
                If pps.valor <> v Then pps.fecha_hora = fecha
                pps.valor = v
            End If
        Next
        Tag = ps
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
