' Sets up the order form for a customer product. Each constructor seeds the shared
' ClsOrdenProducto from a customer, a budget, a customer product or an existing order, and records
' whether the customer may change and whether costs are shown. On Load it applies styles, binds
' the line grid to bgsLineas and fills the characteristics list and the price-list combo. It then
' sets visibility and lets CargarOrden push the order into the controls. Orders from another
' branch are opened with every control disabled except spcTodo's second panel, Accept and Cancel.
Imports modFunciones.FuncUtiles
Imports modEntities
Imports modVentas
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class FrmOrdenProducto
    Inherits System.Windows.Forms.Form

#Region "Declaraciones Genéricas"

    ''' <summary>
    ''' Holds the order being edited, and every method here reads or writes Cls.Orden, so each
    ''' constructor must fill it before Load runs.
    ''' </summary>
    Private Cls As New ClsOrdenProducto
    Private ClsPres As New ClsPresupuesto

    ''' <summary>
    ''' Sits between the order lines and dgvLineas, and ActualizarSource swaps its data whenever the
    ''' lines change.
    ''' </summary>
    Private bgsLineas As New BindingSource

    ''' <summary>
    ''' True only for the parameterless constructor or when the source has no customer or entity (id
    ''' 0), and CargarOrden uses it to enable btnBuscarCliente.
    ''' </summary>
    Private permitirCambioCliente As Boolean = False
    ''' <summary>
    ''' When False, VisibilidadControles disables adding lines and removes the discount, surcharge
    ''' and price entries from the line menu.
    ''' </summary>
    Private permitirCambios As Boolean = False
    ''' <summary>
    ''' When False, hides the amount, discount, subtotal and total displays plus the price-editing
    ''' buttons.
    ''' </summary>
    Private mostrarCostos As Boolean = True
    ''' <summary>
    ''' Taken from the budget or order price list at construction.
    ''' </summary>
    Private listaPrecioAutPreviaId As Integer = 0
    ''' <summary>
    ''' Taken from the customer of the source customer, budget or order at construction.
    ''' </summary>
    Private clientePrevioId As Integer = 0
    Private anchoColProp As Integer = 84
    Private cantCol As Integer = 0

#End Region

#Region "Constructores Generales"

    Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' A blank order has no customer yet, so the user must be able to pick one.
        permitirCambioCliente = True
    End Sub

    Sub New(ByVal Cliente As cliente)
        InitializeComponent()

        Cls.Orden.cliente_id = Cliente.id
        ' For example, Cliente.id = 0 keeps the customer selectable, while any real id locks it.
        permitirCambioCliente = (Cliente.id = 0)
        clientePrevioId = Cliente.id

    End Sub

    Sub New(ByVal Presupuesto As presupuesto)
        InitializeComponent()

        ' Converts the budget into the order, passing Nothing as the second argument.
        Cls.OrdenFromPresupuesto(Presupuesto, Nothing)
        permitirCambioCliente = (Presupuesto.entidad_id = 0)
        listaPrecioAutPreviaId = Presupuesto.vListaPrecio.id
        clientePrevioId = Presupuesto.Cliente.id

    End Sub

    Sub New(ByVal Presupuesto As presupuesto, ByVal mostrarImportes As Boolean)
        InitializeComponent()
        Cls.OrdenFromPresupuesto(Presupuesto, Nothing)
        permitirCambioCliente = (Presupuesto.entidad_id = 0)
        ' Lets the caller hide costs for an order built from a budget.
        mostrarCostos = mostrarImportes
        listaPrecioAutPreviaId = Presupuesto.vListaPrecio.id
        clientePrevioId = Presupuesto.Cliente.id

    End Sub

    Sub New(ByVal Cliente As cliente, ByVal ProdCliente As producto_stk)
        InitializeComponent()

        Cls.Orden.cliente_id = Cliente.id

        ' Pre-adds the given customer product as a new line of type "CLIENTE" with row state "N",
        ' the same shape btnBuscarProdCli_Click builds.
        Dim OPS As New orden_producto_stk
        OPS.Producto_stk = ProdCliente
        OPS.producto_stk_id = ProdCliente.id
        OPS.tipo = "CLIENTE"
        OPS.EstadoFila = "N"c
        Cls.Orden.lst_OrdenProducto_stk.Add(OPS)

        permitirCambioCliente = (Cliente.id = 0)
        clientePrevioId = Cliente.id
    End Sub

    Sub New(ByVal orden As modEntities.orden, ByVal mostrarCostos As Boolean)
        InitializeComponent()

        Me.Cls.Orden = orden
        Me.mostrarCostos = mostrarCostos
        ' Gives an edit-form instance a different Name from new-order instances.
        Me.Name = "FrmOrdenProductoModif"
        permitirCambioCliente = (Cls.Orden.cliente_id = 0)
        listaPrecioAutPreviaId = orden.vListaPrecio.id
        clientePrevioId = orden.Cliente.id
    End Sub

#End Region

#Region "Load Control"

    Private Sub FrmOrdenProducto_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Order matters here: the grid is bound before CargarOrden calls ActualizarSource, and the
        ' checklist is filled before CargarOrden ticks saved characteristics.
        AdecuarEstilos()

        dgvLineas.AutoGenerateColumns = False
        dgvLineas.DataSource = bgsLineas

        CargarControles()
        VisibilidadControles()

        CargarOrden()

        ' Runs the customer label's validation handler directly, passing Nothing as the event
        ' args.
        lblCliente_Validating(lblCliente, Nothing)

        If Cls.Orden.lst_Foto.Count <> 0 Then
            lblCantImagenesAdjuntadas.Text = "Cantidad de imágenes  # " & Cls.Orden.lst_Foto.Count.ToString
        End If

    End Sub

    Private Sub CargarControles()


        'Check List Boxes
        Dim itemCollection As System.Windows.Forms.CheckedListBox.ObjectCollection = clbCaracteristicas.Items
        ' Adds only active characteristics of type "ORDEN.CARACTERISTICA", sorted by orden, as
        ' plain descriptions, and CargarOrden later matches them by that text.
        Dim lstCaracteristicas = ClsEnumerados.Instancia.lstCaracteristicaActivas.FindAll(Function(x) x.tipo = "ORDEN.CARACTERISTICA").OrderBy(Function(x) x.orden).Select(Function(x) x.descripcion).ToArray
        itemCollection.AddRange(lstCaracteristicas)

        'si no hay caracteristicas, oculto el control que las contiene
        If clbCaracteristicas.Items.Count = 0 Then
            ' With no characteristics, the outer splitter grows by the inner distance (e.g. 200 +
            ' 150 = 350) and the inner first panel collapses.
            spcExtras.SplitterDistance += spcExtrasDcha.SplitterDistance
            spcExtrasDcha.Panel1Collapsed = True
        End If

        Dim LPDefecto = parametro.GetIdListaPrecioDefecto()
        Dim lstListaPrecioActivas = New List(Of lista_precio)


        'Lista de precios
        With cbxListaPrecios
            .ValueMember = "id"
            .DisplayMember = "nombre"
            .DataSource = ClsEnumerados.Instancia.lstListaPrecioActivas
            ' Precedence is the order's list, then the customer's, then the configured default,
            ' and if none is above 0 the combo keeps its own default selection.
            If Cls.Orden.vListaPrecio.id > 0 Then
                .SelectedValue = Cls.Orden.vListaPrecio.id
            ElseIf Cls.Orden.Cliente.lista_precio_id > 0 Then
                .SelectedValue = Cls.Orden.Cliente.lista_precio_id
            ElseIf cfg_Configuracion.Param_LISTA_PRECIO_DEFECTO.id > 0 Then
                .SelectedValue = cfg_Configuracion.Param_LISTA_PRECIO_DEFECTO.id
            End If
        End With

    End Sub

    Private Sub VisibilidadControles()


        ' The price-list panel is collapsed when there are no active price lists.
        spcDatos.Panel2Collapsed = (ClsEnumerados.Instancia.lstListaPrecioActivas.Count = 0)

        colImporte.Visible = mostrarCostos
        colDescuento.Visible = mostrarCostos
        colSubTotal.Visible = mostrarCostos
        lblTotal.Visible = mostrarCostos
        btnModificarPrecio.Visible = mostrarCostos
        btnDescuento.Visible = mostrarCostos
        btnRecargo.Visible = mostrarCostos

        'INHABILITACIÓN DE CONTROLES EN BASE A PERMISOS DE USUARIO

        permitirCambios = True

        If Not permitirCambios Then
            spcAgregarLinea.Enabled = False
            cmsLineas.Items.Remove(btnDescuento)
            cmsLineas.Items.Remove(btnRecargo)
            cmsLineas.Items.Remove(btnModificarPrecio)
        End If

        ' A saved order cannot switch its customer product.
        If Cls.Orden.id > 0 Then
            btnBuscarProdCli.Enabled = False
        End If

    End Sub

    Private Sub FrmOrdenProducto_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
    End Sub

#End Region

#Region "Labels"

    Private Sub CargarOrden()

        ' Disabled first and re-enabled below according to permitirCambioCliente.
        btnBuscarCliente.Enabled = False

        With Cls.Orden

            If .vListaPrecio.id > 0 Then cbxListaPrecios.SelectedValue = .vListaPrecio.id

            ' Without a product, a placeholder is shown and the buttons that need a product are
            ' disabled.
            If .vProductoCliente.id > 0 Then
                lblProductoCliente.Text = .vProductoCliente.descripcion
            Else
                lblProductoCliente.Text = "(Indique el producto)"
                btnModificarProductoCliente.Enabled = False
                btnPropiedadesProducto.Enabled = False
            End If
            btnBuscarCliente.Enabled = permitirCambioCliente

            If .id = 0 Then

                ' A new order defaults to the session branch unless one was already set.
                .sucursal_id = If(.sucursal_id = 0, ClsVariablesSesion.Instancia.Sucursal.id, .sucursal_id)
                ' Previews the number as the branch id at width 4 and ReturnLastNro(0) at width 8,
                ' joined by a dash.
                lblNroOrden.Text = CerosAIzq(.sucursal_id, 4, "0", True) & "-" & CerosAIzq(Cls.Orden.ReturnLastNro(0), 8, "0", True)
                lblFecha.Text = ClsMain.FechaHora.ToShortDateString & " " & ClsMain.FechaHora.ToShortTimeString
                ' Sets the deadline to one hour ahead, then the next line strips the minutes, e.g.
                ' 10:37 becomes 11:37 and then 11:00, with seconds left untouched.
                dtpFechaFin.Value = ClsMain.FechaHora.AddHours(1)
                dtpFechaFin.Value = dtpFechaFin.Value.AddMinutes(dtpFechaFin.Value.Minute * -1)
                ' The deadline can't be set before now.
                dtpFechaFin.MinDate = ClsMain.FechaHora

            Else

                lblNroOrden.Text = .nro_orden
                lblFecha.Text = .fecha_hora.ToShortDateString & " " & .fecha_hora.ToShortTimeString
                dtpFechaFin.Value = .fecha_compromiso
                dtpFechaFin.MinDate = .fecha_hora

                'Checks de Características
                For Each occ As modEntities.orden_caracteristica In .lst_OrdenCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "ORDEN.CARACTERISTICA")
                    ' Characteristics no longer active are absent from the list, so IndexOf
                    ' returns -1 and they are skipped.
                    Dim idxCaracteristica = clbCaracteristicas.Items.IndexOf(occ.Caracteristica.descripcion)
                    If idxCaracteristica > -1 Then clbCaracteristicas.SetItemChecked(idxCaracteristica, True)
                Next

            End If


            MostrarDatosCliente(False)
            MostrarProductoCliente()

            ' Runs after everything is loaded, so it overrides the enable states set above.
            ControlesPrespuestoDesdeOtraSucursal()

            ' CARGAR OBSERVACION
            txtObservaciones.Text = .observaciones

            txtObservacionesProv.Text = .observacion_proveedor

            ' Refreshes the grid last, after all order data is in place.
            ActualizarSource()

        End With

    End Sub

    Private Sub ControlesPrespuestoDesdeOtraSucursal()
        ' Disables every top-level control, then re-enables only the viewable panel plus Accept
        ' and Cancel.
        If Cls.Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then

            For Each ctrl As Control In Me.Controls : ctrl.Enabled = False : Next

            spcTodo.Enabled = True
            spcTodo.Panel1.Enabled = False
            spcTodo.Panel2.Enabled = True

            ' Dropping the context menu removes access to the discount and price actions on lines.
            dgvLineas.ContextMenuStrip = Nothing
            spcAgregarLinea.Enabled = False
            btnTraerPresupuesto.Enabled = False

            btnAceptar.Enabled = True
            btnCancelar.Enabled = True

        End If
    End Sub

#End Region

#Region "Generales"

    Private Sub AdecuarEstilos()
        Dim EstiloSegunForm = New modEstilos.ClsEstilo(Nothing)

        EstiloSegunForm.AplicarEstilo(Me, False)

        EstiloSegunForm.AddHotKey(Me, btnTraerPresupuesto, "BUSCAR", "Buscar presupuestos")

        modEstilos.ClsEstilo.AplicarPropiedad(lblTotal, "ForeColor", "SEMAFORO_VERDE")
        btnPropiedadesProducto.Image = My.Resources.Resources.modif
        btnImportarFoto.Image = My.Resources.Resources.image_add
        btnModificarCliente.Image = My.Resources.Resources.client

    End Sub

    Private Sub ActualizarSource()
        ' ResetBindings(False) makes the grid reread its items without rereading the schema.
        bgsLineas.DataSource = Cls.Orden.getSourceLineasOrden(False, False)
        bgsLineas.ResetBindings(False)
    End Sub

    Private Sub btnBuscarProdCli_Click(sender As Object, e As EventArgs) Handles btnBuscarProdCli.Click

        ' A customer product can only be chosen once a customer is set.
        If Me.Cls.Orden.Cliente.id = 0 Then
            MessageBox.Show("Debe indicar el cliente primero.")
            Exit Sub
        End If

        Dim p = New FrmProductoCliente(Me.Cls.Orden.Cliente)
        If p.ShowDialog() = DialogResult.OK Then

            ' Removes any existing "CLIENTE" line so this path leaves one customer product on the
            ' order.
            Me.Cls.Orden.lst_OrdenProducto_stk.RemoveAll(Function(x) x.tipo = "CLIENTE")
            ' The dialog returns the chosen product in Tag, which is used late-bound below.
            Dim prodcliente = p.Tag

            Cls.Orden_producto_stk = New orden_producto_stk

            Cls.Orden_producto_stk.descripcion = prodcliente.descripcion
            Cls.Orden_producto_stk.Producto_stk = prodcliente
            Cls.Orden_producto_stk.producto_stk_id = prodcliente.id
            Cls.Orden_producto_stk.tipo = "CLIENTE"
            Cls.Orden_producto_stk.EstadoFila = "N"c

            Me.Cls.Orden.lst_OrdenProducto_stk.Add(Cls.Orden_producto_stk)
            ' After the product is added, PedirPropiedades is called.
            PedirPropiedades()

        End If
        ' The dialog is disposed whether or not the user confirmed it.
        p.Dispose()
        clbCaracteristicas.Select()
    End Sub


#End Region

End Class
