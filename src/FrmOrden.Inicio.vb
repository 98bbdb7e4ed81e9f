' Drives the work-order form: one constructor starts a new order for a client and the other loads
' an existing order for editing or read-only viewing. On load it binds the grids, fills the
' deposit and characteristic lists, fills the controls from `Cls.Orden` through `cargarOrden`, and
' then shows photos and client-specific buttons. All state lives in `Cls`, which holds the order
' and the line being worked on (`Orden_producto_stk`). That line is set by grid selection or by
' the add-product buttons, which ask for properties before calling `AgregarProducto`. Rows carry
' `EstadoFila` flags: "N" new, "U" update, "D" deleted.
Imports modStock
Imports modImagenes
Imports modEntities
Imports modComunicacion
Imports modFunciones
Imports modEstilos
Imports modReportes
Imports modVentas
Imports modRecursos
Imports modWebServices
Imports modWebServices.ClsFoto
Imports modPermisos
Partial Public Class FrmOrden
    Inherits System.Windows.Forms.Form

#Region "Objetos y Variables"

    Private Cls As New ClsServicios
    Private ClsCom As New modComunicacion.ClsComunicacion

    ''' <summary>
    ''' Days between the client and workshop commitment dates. It is read once per form instance,
    ''' and "3" is passed as the default text.
    ''' </summary>
    Private diferenciaClienteTaller As Integer = modEntities.parametro.GetValor("ORDEN_TRABAJO_DIFERENCIA_FECHA_CLIENTE_TALLER",
                                                               "3",
                                                               "Diferencia en días entre fechas de compromiso de Cliente y Taller",
                                                               ClsEnumerados.Acceso.Administrador)

    Private fotosPorWebService As Boolean = modEntities.parametro.GetValor("USA WEBSERVICE FOTOS", "0", "Si las fotos se guardan en un webservice en vez de la BD.")

    ''' <summary>
    ''' Each source is attached to its grid in Load, filled by `cargarOrden` only for existing
    ''' orders, and given new data when items are added.
    ''' </summary>
    Private bgsProductos As New BindingSource
    Private bgsFornituras As New BindingSource
    Private bgsTrabajos As New BindingSource
    Private bgsCostoMaterial As New BindingSource

    ''' <summary>
    ''' Only the client constructor sets this to True, so it tells a brand-new order apart from one
    ''' being edited.
    ''' </summary>
    Private esOrdenNueva As Boolean = False

#End Region

    ''' <summary>
    ''' Starts a new order in state "N". Both the client and branch objects and their ids are set,
    ''' so the object and its key agree. A given communication is linked as an existing record
    ''' ("U"); without one, the line's communication is marked as new ("N").
    ''' </summary>
    Public Sub New(cli As cliente, Optional com As comunicacion = Nothing)
        InitializeComponent()
        With Cls.Orden
            .EstadoFila = "N"
            .Cliente = cli
            .cliente_id = cli.id
            .Sucursal = ClsVariablesSesion.Instancia.Sucursal
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            With Cls.OrdenLinea
                If com IsNot Nothing Then
                    .Comunicacion_Linea.Comunicacion = com
                    .Comunicacion_Linea.Comunicacion.id = com.id
                    .Comunicacion_Linea.Comunicacion.EstadoFila = "U"
                Else
                    .Comunicacion_Linea.Comunicacion.EstadoFila = "N"
                End If
            End With
        End With
        esOrdenNueva = True
    End Sub

    ''' <summary>
    ''' Marks the order and its product, work and material rows as "U" so they are saved as updates.
    ''' The deposit can only change while the order is still "INGRESADA".
    ''' </summary>
    Public Sub New(orden As orden, Optional soloLectura As Boolean = False)
        InitializeComponent()
        Cls.Orden = orden
        With Cls.Orden
            .EstadoFila = "U"
            For Each ops In .lst_OrdenProducto_stk
                ops.EstadoFila = "U"
            Next
            For Each ot In .lst_OrdenTrabajo
                ot.EstadoFila = "U"
            Next
            For Each mat In .lst_OrdenMaterial
                mat.EstadoFila = "U"
            Next
        End With
        If Cls.Orden.v_Estado <> "INGRESADA" Then cbxDepositoOrden.Enabled = False

        ' Read-only mode is also applied again at the end of Load, because Load re-enables
        ' `gbxDatos` and `txtNroOrden`.
        If soloLectura Then modEstilos.ClsEstilo.HacerSoloLectura(Me)

        Me.soloLectura = soloLectura
    End Sub

    Private Sub FrmOrden_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Must be captured before `cargarOrden`, which stores it as `fecha_hora` for new orders.
        fechaInicial = ClsMain.FechaHora

        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)

        ' With automatic columns off, the grids show only their designer columns.
        dgvProdOrden.AutoGenerateColumns = False
        dgvProdOrden.DataSource = bgsProductos
        dgvFornituras.AutoGenerateColumns = False
        dgvFornituras.DataSource = bgsFornituras
        dgvTrabajosOrden.AutoGenerateColumns = False
        dgvTrabajosOrden.DataSource = bgsTrabajos
        dgvMateriales.AutoGenerateColumns = False
        dgvMateriales.DataSource = bgsCostoMaterial

        With cbxDepositoOrden
            .DisplayMember = "nombre"
            .ValueMember = "id"
            ' New orders (id 0) and orders still "INGRESADA" may pick any deposit valid for that
            ' state. Other orders show only their current deposit, and the list is locked.
            If Cls.Orden.v_Estado = "INGRESADA" Or Cls.Orden.id = 0 Then
                .DataSource = Cls.DepositosSegunEstado("INGRESADA", Nothing, 0)
            Else
                Dim depositos As New List(Of modEntities.deposito)
                depositos.Add(Cls.Orden.v_Deposito)
                .DataSource = depositos
                .Enabled = False
            End If
        End With

        ' Lists active "CARACTERISTICA ORDEN" characteristics by description, sorted by their
        ' `orden` field. Other code finds items by description text, and `IndexOf` returns the
        ' first match, so duplicate descriptions would always resolve to the first.
        clbCaracteristicas.Items.AddRange((From car As caracteristica In ClsEnumerados.Instancia.lstCaracteristicaActivas.FindAll(Function(y) y.tipo = "CARACTERISTICA ORDEN")
                                          Order By car.orden Select car.descripcion).ToArray)

        Cls.Orden.v_Taller = Nothing

        cargarOrden()

        With Cls.Orden
            ' Photos are requested for the order's photo list before `CargarFotos` displays them.
            modWebServices.ClsFoto.GetWsFotos(.lst_Foto, True)
        End With

        CargarFotos()

        gbxDatos.Enabled = True
        txtNroOrden.Enabled = True
        ControlesAdicionales()

        If soloLectura Then modEstilos.ClsEstilo.HacerSoloLectura(Me)

    End Sub

    Private Sub FrmOrden_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The timer starts only once the form is visible, so it does not run during loading.
        tmrUsoOrden.Enabled = True
    End Sub

    Private Sub cargarOrden()
        With Cls.Orden
            nudDiasVenceCli.Value = .vAdicDiasVenceCli
            nudDiasVenceTaller.Value = .vAdicDiasVenceTaller
            ToolTip1.SetToolTip(nudDiasVenceCli, "Compromiso Cliente")
            ToolTip1.SetToolTip(nudDiasVenceTaller, "Compromiso Taller")
            If .EstadoFila = "N" Or .id = 0 Then
                Text = "Nueva Orden de Trabajo del cliente: " + Cls.Orden.Cliente.AyN

                ' The order number is the branch label and the sequence text joined by a hyphen,
                ' built from the next number that `ReturnLastNro` gives.
                lblSuc.Text = CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 4, "0", True)
                txtNroOrden.Text = CerosAIzq(.ReturnLastNro(0), 8, "0", True)

                .nro_orden = lblSuc.Text + "-" + txtNroOrden.Text

                ' A new order cannot be promised or worked on before today.
                dtpCliente.Value = modEntities.ClsMain.FechaHoy
                dtpCliente.MinDate = modEntities.ClsMain.FechaHoy
                dtpTrabajo.MinDate = modEntities.ClsMain.FechaHoy
                .fecha_hora = fechaInicial
            Else
                Text = "Modificar Orden de Trabajo del cliente: " + Cls.Orden.Cliente.AyN

                ' Splits at the last hyphen. For example, "0012-00000345" gives "0012" and
                ' "00000345". A number with no hyphen makes `LastIndexOf` return -1, and
                ' `Substring(0, -1)` then throws.
                lblSuc.Text = .nro_orden.Substring(0, .nro_orden.LastIndexOf("-"))
                txtNroOrden.Text = .nro_orden.Substring(.nro_orden.LastIndexOf("-") + 1)

                ' Re-checks saved characteristics by matching their description text against the
                ' checklist; descriptions not in the active list are ignored.
                For Each oc In .lst_OrdenCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "CARACTERISTICA ORDEN")
                    Dim pos = clbCaracteristicas.Items.IndexOf(oc.Caracteristica.descripcion)
                    If pos > -1 Then
                        clbCaracteristicas.SetItemChecked(pos, True)
                    End If
                Next

                dtpCliente.Value = .fecha_compromiso
                dtpTrabajo.Value = .fecha_trabajo
                ' Existing orders keep dates back to their creation day selectable, instead of
                ' today.
                dtpCliente.MinDate = .fecha_hora.Date
                dtpTrabajo.MinDate = .fecha_hora.Date
                txtObservaciones.Text = .observaciones
                txtObservacionProveedor.Text = .observacion_proveedor

                ' Only lines whose `tipo` contains "PRODUCTO" in any letter case are shown, such
                ' as "PRODUCTO_STK" and "PRODUCTO_PRESTAMO". `FindAll` returns a new list, so rows
                ' added to the order later appear only after the grid is rebound.
                bgsProductos.DataSource = .lst_OrdenProducto_stk.FindAll(Function(ps) ps.tipo.ToUpper.Contains("PRODUCTO"))
                bgsProductos.ResetBindings(False)
                bgsFornituras.DataSource = .v_lstFornituras
                bgsFornituras.ResetBindings(False)
                bgsTrabajos.DataSource = .lst_OrdenTrabajo
                bgsTrabajos.ResetBindings(False)
                bgsCostoMaterial.DataSource = .lst_OrdenMaterial
                bgsCostoMaterial.ResetBindings(False)

            End If
        End With
    End Sub
    Private Sub ControlesAdicionales()
        ' When the client belongs to the same entity as the branch, the stock button takes the
        ' client-product button's place. The history, loan and client-product buttons are then
        ' hidden.
        If Cls.Orden.Cliente.entidad_id = ClsVariablesSesion.Instancia.Sucursal.entidad_id Then
            btnProductoDeStock.Left = btnProdCliente.Left
            btnProductoDeStock.Visible = True
            btnProdCliente.Visible = False
            btnAnteriores.Visible = False
            btnProdPrestamo.Visible = False
        Else
            btnProductoDeStock.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps `Cls.Orden_producto_stk` on the selected row, which the context menu below relies on.
    ''' Properties are read at the session's date and time.
    ''' </summary>
    Private Sub dgvProdOrden_SelectionChanged(sender As Object, e As EventArgs) Handles dgvProdOrden.SelectionChanged
        If dgvProdOrden.CurrentRow IsNot Nothing Then
            Cls.Orden_producto_stk = CType(dgvProdOrden.CurrentRow.DataBoundItem, orden_producto_stk)
            dgvPropiedades.DataSource = Cls.getPropiedadesProdOrden(ClsVariablesSesion.Instancia.FechaHora)
        Else
            Cls.Orden_producto_stk = Nothing
            dgvPropiedades.DataSource = Nothing
        End If
    End Sub

    Private Sub cmsProducto_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsProducto.Opening
        If dgvProdOrden.CurrentRow IsNot Nothing Then
            Dim modificacionOFacturado As Boolean = False

            With Cls.Orden_producto_stk
                ' The question-editing option is on when the stock item has no movements, when its
                ' last movement is not `propio`, or when its last own movement has an invoice of
                ' type "VENTA".
                If .Producto_stk.lst_Movimiento.Count = 0 Then
                    modificacionOFacturado = True 'No tiene movimiento
                Else
                    If Not .Producto_stk.vUltimoMovimiento.propio Then
                        'Última movimiento Ajeno
                        modificacionOFacturado = True
                    Else
                        'Ultimo movimiento Propio
                        modificacionOFacturado = .Producto_stk.vUltimoMovimiento.factura_id > 0 AndAlso .Producto_stk.vUltimoMovimiento.Factura.tipo_factura = "VENTA" 'Si se facturó la venta
                    End If
                End If
            End With

            ' The product itself can only be edited while it has not been saved (id 0).
            btnModificarProd.Enabled = Cls.Orden_producto_stk.Producto.id = 0
            btnModifPreguntas.Enabled = modificacionOFacturado

            If Cls.Orden_producto_stk.Producto_stk.externo Then
                btnModifPropProd.Enabled = True
            Else
                btnModifPropProd.Enabled = False
            End If
        Else
            ' With no row selected there is no line to act on, so the menu does not open.
            e.Cancel = True
        End If
    End Sub
    Private Sub btnAnteriores_Click(sender As Object, e As EventArgs) Handles btnAnteriores.Click
        ' The dialog receives the stock items already on the order, skipping lines marked "D". On
        ' OK, the chosen stock item comes back in `Tag`.
        Dim frmHistorial As Form = ClsPermisos.loadForm(New DlgHistorialProdCliente(Cls.Orden.Cliente, (From ops In Cls.Orden.lst_OrdenProducto_stk Where ops.EstadoFila <> "D" Select ops.Producto_stk).ToList, False), True)

        If frmHistorial.ShowDialog = DialogResult.OK Then
            Dim dlgHistorial As DlgHistorialProdCliente = CType(frmHistorial, DlgHistorialProdCliente)
            Cls.Orden_producto_stk = Nothing
            Cls.Orden_producto_stk.Producto_stk = CType(dlgHistorial.Tag, producto_stk)
            Cls.Orden_producto_stk.producto_stk_id = dlgHistorial.Tag.id
            Cls.Orden_producto_stk.precio_pactado = 0

            If dlgHistorial.OrdenProductoSeleccionado IsNot Nothing Then
                If MessageBox.Show("¿La orden a ingresar es un RETORNO de la orden seleccionada?", "Atención", MessageBoxButtons.YesNo) = DialogResult.Yes Then

                    ' Records the earlier order's id on the new line as the related order, and
                    ' then ticks the characteristic marked with the "retorno" identifier if it is
                    ' in the checklist.
                    Cls.Orden_producto_stk.setAdicional(orden_producto_stk.vNombreAdicOrdenRelacionada, CStr(dlgHistorial.OrdenProductoSeleccionado.orden_id))

                    Dim caracteristica = ClsEnumerados.Instancia.lstCaracteristicaActivas.Find(Function(x) x.tipo = "CARACTERISTICA ORDEN" And x.getAdicional(modEntities.caracteristica.vIdentificadorAdic) = "retorno")

                    If caracteristica IsNot Nothing Then
                        Dim posRetorno = Me.clbCaracteristicas.Items.IndexOf(caracteristica.descripcion)
                        If posRetorno > -1 Then Me.clbCaracteristicas.SetItemChecked(posRetorno, True)
                    End If

                    ' The earlier order's work rows are taken over as new rows: id and `orden_id`
                    ' are reset to 0, the state is set to "N", and they are attached to this
                    ' order. Each fornitura linked to the work price adds a new fornitura row.
                    For Each ot In dlgHistorial.OrdenProductoSeleccionado.Orden.lst_OrdenTrabajo
                        ot.id = 0
                        ot.EstadoFila = "N"
                        ot.orden_id = 0
                        ot.Orden = Cls.Orden

                        Cls.Orden.lst_OrdenTrabajo.Add(ot)

                        For Each tf In ot.Trabajo_precio.lst_trabajo_fornitura
                            Cls.orden_fornitura = Nothing
                            Cls.orden_fornitura.fornitura_id = tf.fornitura_id
                            Cls.orden_fornitura.EstadoFila = "N"
                            Cls.Orden.lst_OrdenFornitura.Add(Cls.orden_fornitura)
                        Next
                    Next
                    bgsFornituras.DataSource = Cls.Orden.v_lstFornituras
                    bgsFornituras.ResetBindings(False)
                    ' Rows marked "D" are left out of the work grid.
                    bgsTrabajos.DataSource = (From x As modEntities.orden_trabajo In Cls.Orden.lst_OrdenTrabajo Where x.EstadoFila <> "D").ToList
                    bgsTrabajos.ResetBindings(False)
                End If
            End If

            Cls.Orden_producto_stk.Producto_stk.EstadoFila = "U"

            ' Both prompts must return True, first the product, stock and state properties and
            ' then the questions, before the line is added. Cancelling either one drops the item.
            If solicitarPropiedadesStk("PRODUCTO,PRODUCTO_STK,ESTADO", 3) Then
                If solicitarPropiedadesStk("PREGUNTA", 1) Then AgregarProducto("PRODUCTO_STK")
            End If

        End If
    End Sub

    Private Sub btnProdPrestamo_Click(sender As Object, e As EventArgs) Handles btnProdPrestamo.Click

        Dim cerrarDespuesDeInsertar As Boolean = True
        Dim nombreInicio As String = ""
        Dim nroInicioCadena As String = ""

        ' Opens the stock picker in "PRESTAMO" mode with modifier permission. The stock items
        ' already on the order, except deleted lines, are passed in.
        Dim dlgProdStk As New DlgProducto_Stk(cerrarDespuesDeInsertar,
                                              nombreInicio,
                                              nroInicioCadena,
                                              (From ops In Cls.Orden.lst_OrdenProducto_stk Where ops.EstadoFila <> "D" Select ops.Producto_stk).ToList,
                                              "PRESTAMO",
                                              ClsEnumerados.PermisoDeposito.Modificador)

        With ClsPermisos.loadForm(dlgProdStk, True)
            If .ShowDialog = DialogResult.OK Then
                ' Each selected stock item becomes its own line with price 0. A failed property
                ' prompt skips only that item, and the loop goes on. Unlike the history path, no
                ' question prompt is asked.
                For Each ps In CType(.Tag, List(Of modEntities.producto_stk))
                    Cls.Orden_producto_stk = Nothing
                    Cls.Orden_producto_stk.Producto_stk = CType(ps, producto_stk)
                    Cls.Orden_producto_stk.producto_stk_id = ps.id
                    Cls.Orden_producto_stk.precio_pactado = 0

                    With Cls.Orden_producto_stk
                        If solicitarPropiedadesStk("PRODUCTO,PRODUCTO_STK,ESTADO", 3) Then AgregarProducto("PRODUCTO_PRESTAMO")
                    End With

                Next
            End If
        End With
    End Sub

End Class
