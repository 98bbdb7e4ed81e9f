' Sets up a work-order administration form and formats its order grid. Each constructor scopes the
' form to a product or to a client branch, hides the state filter and moves the filter controls
' left. The Load handler then styles the form, loads the date range and filters, builds the state
' menu and fills the branch list. It also drops context-menu items that the configuration does not
' support. Iniciar, RefrescarOrdenes and UbicarOrden let outside code reuse the Load and search
' handlers. After every binding, DataBindingComplete formats each row, using fonts it creates once
' and the Disposed handler releases.
Imports modEntities
Imports modFunciones
Imports modEstilos
Imports Telerik.WinControls.UI


Partial Public Class FrmAdmOrdenesProducto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by trabajaConEquipo; when True, Load swaps the product column for the equipment
    ''' column.
    ''' </summary>
    Private usaEquipo As Boolean = False
    ''' <summary>
    ''' Both fonts are built once, on the first binding, from the captured grid font. All rows share
    ''' them, and only the Disposed handler frees them.
    ''' </summary>
    Private fuenteAnulado As Font
    Private fuenteRegular As Font



#Region "Controles del formu"
    ''' <summary>
    ''' Removes the new-order entry from the add menu, and removes the add button itself if that
    ''' leaves its menu empty.
    ''' </summary>
    Public Sub New(ByVal ProductoCliente As producto_stk)
        InitializeComponent()
        desde = Cls.FirstDay(Date.MinValue)
        hasta = Cls.LastDay(Date.MinValue)

        Me.btnAgregar.DropDownItems.Remove(Me.btnOTNueva)
        If btnAgregar.DropDownItems.Count = 0 Then tsOTrabajo.Items.Remove(Me.btnAgregar)

        Cls.ProductoCliente = ProductoCliente
        colCliente.Visible = True
        colProductoCliente.Visible = False
        ' Hiding the state filter would leave a gap, so each control to its right moves left by
        ' exactly the hidden strip's width.
        tsEstados.Visible = False
        btnBuscar.Left -= tsEstados.Width
        tsOTrabajo.Left -= tsEstados.Width
        cbxSucursal.Left -= tsEstados.Width
        lblSucursal.Left -= tsEstados.Width
        chkVerOrdenAnulados.Left -= tsEstados.Width
    End Sub
    ''' <summary>
    ''' Works like the product constructor but scopes the form to a client branch, and it leaves the
    ''' product column visible.
    ''' </summary>
    Public Sub New(ByVal ClienteSucrusal As cliente_sucursal)
        InitializeComponent()
        desde = Cls.FirstDay(Date.MinValue)
        hasta = Cls.LastDay(Date.MinValue)

        Me.btnAgregar.DropDownItems.Remove(Me.btnOTNueva)
        If btnAgregar.DropDownItems.Count = 0 Then tsOTrabajo.Items.Remove(Me.btnAgregar)
        Cls.ClienteSucursal = ClienteSucrusal
        colCliente.Visible = True
        tsEstados.Visible = False
        btnBuscar.Left -= tsEstados.Width
        tsOTrabajo.Left -= tsEstados.Width
        cbxSucursal.Left -= tsEstados.Width
        lblSucursal.Left -= tsEstados.Width
        chkVerOrdenAnulados.Left -= tsEstados.Width
    End Sub
    ''' <summary>
    ''' Runs the Load setup on demand. Each run adds the state menu items and the stock-correction
    ''' menu item again, so setup should run only once per form.
    ''' </summary>
    Public Sub Iniciar()
        FrmAdmOrdenesProducto_Load(Me, Nothing)
    End Sub
    Public ReadOnly Property Pestaña As TabPage
        Get
            Return Me.tbpOTrabajos
        End Get
    End Property
    ''' <summary>
    ''' Reruns the search through the button handler; that handler gets no sender or event args.
    ''' </summary>
    Public Sub RefrescarOrdenes()
        btnBuscar_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A desde of Date.MinValue means no range was given, and the hasta argument is then ignored.
    ''' The range becomes Cls.FirstDay of the date one month ago to Cls.LastDay of tomorrow.
    ''' </summary>
    Private Sub setFechas(desde As Date, hasta As Date)
        If desde = Date.MinValue Then
            desde = Cls.FirstDay(ClsMain.FechaHoy.AddMonths(-1))
            hasta = Cls.LastDay(ClsMain.FechaHoy.AddDays(1))
        End If
        Me.dtpDesde.Value = desde
        Me.dtpHasta.Value = hasta
    End Sub

    ''' <summary>
    ''' Sets both ends of the range to the order's own date and time and sets the branch to value 0,
    ''' then searches and selects the matching row.
    ''' </summary>
    Public Sub UbicarOrden(ByVal unaOrden As orden)
        dtpDesde.Value = unaOrden.fecha_hora
        dtpHasta.Value = unaOrden.fecha_hora
        Me.cbxSucursal.SelectedValue = 0
        btnBuscar_Click(Nothing, Nothing)
        For Each f As DataGridViewRow In dgvOTrabajo.SelectedRows
            f.Selected = False
        Next
        For Each f As DataGridViewRow In dgvOTrabajo.Rows
            ' Assumes every row is bound to an orden and matches by id. If no row matches, nothing
            ' stays selected.
            If CType(f.DataBoundItem, orden).id = unaOrden.id Then
                f.Selected = True
                dgvOTrabajo.CurrentCell = f.Cells(0)
                Exit For
            End If
        Next
        ' Called directly so the detail panels follow the row picked here, even if no row matched.
        dgvOTrabajo_SelectionChanged(Nothing, Nothing)
    End Sub

#End Region
    Private Sub FrmAdmOrdenesProducto_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        If ClsVariablesSesion.Instancia.cfg.proyecto = cfg_Configuracion.cfg_proyecto.FV Then
            btnImprimeEtiqueta.Visible = True
            btnImprimeEtiqueta.Image = My.Resources.Resources.barcode
        End If

        Me.ClsEst.AplicarEstilo(Me, False)
        Me.Text = "Administrar Ordenes de Trabajo"

        Me.btnOrdDialogos.Image = My.Resources.Resources.historial
        Me.btnOrdDetalle.Image = My.Resources.Resources.pedido_total

        Me.ColocarHotKeys(False)
        ' These defaults are captured before any binding. DataBindingComplete uses them to reset
        ' state-cell colours and to build its fonts.
        colFore = dgvOTrabajo.DefaultCellStyle.ForeColor
        colBack = dgvOTrabajo.DefaultCellStyle.BackColor
        colSelFore = dgvOTrabajo.DefaultCellStyle.SelectionForeColor
        colSelBack = dgvOTrabajo.DefaultCellStyle.SelectionBackColor
        fuente = dgvOTrabajo.DefaultCellStyle.Font

        Me.btnCerrarPropiedadesProducto.Image = My.Resources.Resources.cross
        Me.btnSenia.Image = My.Resources.Resources.gastos

        trabajaConEquipo()

        'cargo los fechas 
        parametro.GetBusquedaInicialDesdeHasta(Me.dtpDesde.Value, Me.dtpHasta.Value, "Ordenes deTrabajo", 1)
        Me.colOrdTotal.Visible = mostrarCostos
        Me.colLinPrecio.Visible = mostrarCostos
        Me.colLinDescuento.Visible = mostrarCostos
        Me.colLinSubTotal.Visible = mostrarCostos


        'cargo los controles de filtros para las busquedas
        CargarControlesFiltros()

        Dim tsm As ToolStripMenuItem
        ' Adds one checkable item per order state. Every state starts checked except ENTREGADA,
        ' and each click toggles its own check.
        For Each estado As String In ClsEnumerados.Instancia.lst_Orden_Estado
            tsm = New ToolStripMenuItem
            tsm.Name = "tsmi" & estado
            tsm.Checked = estado <> "ENTREGADA"
            tsm.Text = estado
            tsm.Tag = estado
            AddHandler tsm.Click, AddressOf tsmi1ToolStripMenuItem_Click

            btnEstados.DropDownItems.Add(tsm)
        Next

        With cbxSucursal
            .ValueMember = "id"
            .DisplayMember = "nombre"
            .DataSource = ClsEnumerados.Instancia.lst_SucursalesSesionTodas(False, True, False)
            ' The list is bound first, and only then set to the session's branch, so the value can
            ' be found in the bound data.
            .SelectedValue = ClsVariablesSesion.Instancia.Sucursal.id
        End With
        cbxAjustaAncho(cbxSucursal)

        ' If the new-order entry is the only one left, the menu becomes a plain button: its text
        ' gains the entry's caption and a click opens a new order.
        If btnAgregar.DropDownItems.Count = 1 AndAlso btnAgregar.DropDownItems(0) Is btnOTNueva Then
            btnAgregar.Text &= " " & btnOTNueva.Text
            AddHandler btnAgregar.Click, AddressOf btnOTNueva_Click
            Me.btnAgregar.DropDownItems.Clear()
        End If
        ' Hides the toolbar once every item has been removed.
        If tsOTrabajo.Items.Count = 0 Then tsOTrabajo.Visible = False
        If cfg_Configuracion.Param_USA_WEBSERVICE_FOTOS = False Then btnRegenerarArchivo.Visible = False

        If usaEquipo = True Then
            Me.colProductoCliente.Visible = False
            Me.colEquipo.Visible = True
        End If

        ' hago visible la colCliente para que muestre la sucursal
        If parametro.GetValor("USA CLIENTE SUCURSAL", "0", "Si el sistema maneja sucursales para clientes") = 1 Then colClienteSucursal.Visible = True


        ' Drops the email item unless an active template has the category ORDEN DE TRABAJO. The
        ' supervised email item below follows the same rule.
        If ClsEnumerados.Instancia.lstSalutacionPlantillaActiva.Exists(Function(x) x.Salutacion_categoria.vTipoAdic = "ORDEN DE TRABAJO") = False Then cmsOTrabajo.Items.Remove(btnEnviarMailOT)

        'Esta parte habilita los items del menu flotante si es que se implementaron las plantillas de envio de mail de ordenes cerradas
        If parametro.GetValor("USA_SMS_ORDEN_SUPERVISADA", "NO", "Indica si utiliza el servicio de envios de sms. (Valors SI/NO") <> "SI" Then cmsOTrabajo.Items.Remove(btnEnviarMensajeSupervisado)
        If ClsEnumerados.Instancia.lstSalutacionPlantillaActiva.Exists(Function(x) x.Salutacion_categoria.vTipoAdic = "ORDEN DE TRABAJO SUPERVISADA") = False Then cmsOTrabajo.Items.Remove(btnEnviarMailOTSup)

        GridFinder1.Grilla = dgvOTrabajo
        ' Appended last, so it appears at the bottom of the context menu.
        cmsOTrabajo.Items.Add("Corregir Stock Asignado", Nothing, AddressOf btnCorregirStockAsignado_Click)
    End Sub

    ''' <summary>
    ''' Reads the equipment flag from the configuration record named FrmAdmOrdenesTrabajo, matched
    ''' trimmed and case-insensitively. With no record, an empty configuration is used and the flag
    ''' stays False.
    ''' </summary>
    Private Sub trabajaConEquipo()
        ' obtengo los datos particulares de la configuración de la planilla, con un altaOrden simple
        Dim fc As New formulario_configuracion
        Dim fc1 = ClsEnumerados.Instancia.lstFormularioConfiguracion.Find(Function(x) x.nombre_form.Trim().ToUpper = "FrmAdmOrdenesTrabajo".Trim.ToUpper)
        If Not fc1 Is Nothing Then
            fc = fc1
        End If
        If Not String.IsNullOrEmpty(fc.adicionales) Then
            Try
                ' Only numeric values are converted, so "1" gives True, "0" gives False, and text
                ' leaves the flag unchanged. Exceptions are swallowed and keep the previous value.
                If IsNumeric(fc.getAdicional("equipo")) = True Then usaEquipo = CBool(fc.getAdicional("equipo"))
            Catch ex As Exception

            End Try
        End If
    End Sub

#Region "Colores"
    ''' <summary>
    ''' Calls the tab-change handler with the tab control that holds the orders page, so the initial
    ''' tab gets its setup when the form first appears.
    ''' </summary>
    Private Sub FrmAdmOrdenesProducto_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        tbcPestanias_SelectedIndexChanged(Me.tbpOTrabajos.Parent, New EventArgs)
    End Sub
#End Region

    Private Sub FrmAdmOrdenesProducto_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If fuenteAnulado IsNot Nothing Then fuenteAnulado.Dispose()
        If fuenteRegular IsNot Nothing Then fuenteRegular.Dispose()
    End Sub

    ''' <summary>
    ''' The state items toggle their own check mark here rather than relying on automatic checking.
    ''' </summary>
    Private Sub tsmi1ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        With CType(sender, ToolStripMenuItem)
            .Checked = Not .Checked
        End With
    End Sub


    ''' <summary>
    ''' The price-list column shows only if some order in Cls.lst_Orden has a price list with id
    ''' above zero.
    ''' </summary>
    Private Sub dgvOTrabajo_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvOTrabajo.DataBindingComplete
        Me.colListaPrecio.Visible = Cls.lst_Orden.Exists(Function(x) x.vListaPrecio.id > 0)
        If fuenteAnulado Is Nothing Then fuenteAnulado = New Font(fuente.FontFamily, fuente.Size, FontStyle.Strikeout)
        If fuenteRegular Is Nothing Then fuenteRegular = New Font(fuente.FontFamily, fuente.Size, FontStyle.Regular)

        For Each f As DataGridViewRow In dgvOTrabajo.Rows
            Dim ord As orden = CType(f.DataBoundItem, orden)

            Dim imgs As New List(Of Image)
            ' The icon tooltip is rebuilt by appending lines, so it must start empty on every
            ' binding.
            f.Cells(colOrdImagenes.Index).ToolTipText = ""

            If ord.anulado Then
                ' A font made from the captured base font is used, so annulled rows are struck out
                ' without changing the grid default.
                f.DefaultCellStyle.Font = fuenteAnulado
            Else
                f.DefaultCellStyle.Font = fuenteRegular
            End If

            ' A state with a matching characteristic colours the state cell and adds its icon.
            ' Otherwise the cell gets the captured default colours back.
            Dim car = ClsEnumerados.Instancia.lstCaracteristica.Find(Function(x) x.id = ord.caracteristica_estado)
            If Not car Is Nothing Then
                Dim col As Color = ClsEstilo.getColor(car.color)
                f.Cells(colEstado.Index).Style.ForeColor = col
                f.Cells(colEstado.Index).Style.SelectionForeColor = col
                If car.vImagen(True, False) IsNot Nothing Then imgs.Add(car.vImagen(True, False))
                f.Cells(colOrdImagenes.Index).ToolTipText &= "Orden " & ord.v_Estado & vbCrLf
            Else
                f.Cells(colEstado.Index).Style.ForeColor = colFore
                f.Cells(colEstado.Index).Style.SelectionForeColor = colSelFore
            End If


            ' The state cell's tooltip shows the time of the order's last line in the short
            ' general date-time format.
            f.Cells(colEstado.Index).ToolTipText = ord.vUltimaLinea.fechahora.ToString("g")

            If ord.vVehiculoEstado.id > 0 Then
                imgs.Add(My.Resources.Resources.vuelta_al_auto)
                f.Cells(colOrdImagenes.Index).ToolTipText &= "Vuelta al Auto: " & ord.vVehiculoEstado.fechahora.ToShortDateString() & vbCrLf
            End If

            If ord.vEquipoEstado.id > 0 Then
                imgs.Add(My.Resources.Resources.equipo_aire)
                f.Cells(colOrdImagenes.Index).ToolTipText &= "Estado del Equipo: " & ord.vEquipoEstado.fechahora.ToShortDateString() & vbCrLf
            End If

            ' imprimo las caracteristicas
            For Each c As orden_caracteristica In ord.lst_OrdenCaracteristica.FindAll(Function(x) x.fin = CDate("1900-01-01 00:00:00")).OrderBy(Function(x) x.inicio).ToList()
                If c.Caracteristica.vImagen(True, False) IsNot Nothing Then imgs.Add(c.Caracteristica.vImagen(True, False))
                f.Cells(colOrdImagenes.Index).ToolTipText &= c.inicio.ToString("g") & " " & c.Caracteristica.descripcion & IIf(c.observacion_inicio.Trim().Length = 0, "", ": " & c.observacion_inicio.Trim()) & vbCrLf
            Next

            ' Jobs are grouped by characteristic id, so a characteristic shared by three jobs adds
            ' one icon and one tooltip line, not three.
            For Each c In ord.lst_OrdenTrabajo.Where(Function(x) x.Trabajo_precio.vCaracteristica.id > 0).GroupBy(Function(x) x.Trabajo_precio.vCaracteristica.id, Function(id, a) New With {.id = id, .Group = a}) _
                        .Select(Function(x) x.Group.First().Trabajo_precio.vCaracteristica).ToList()
                If c.vImagen(True, False) IsNot Nothing Then imgs.Add(c.vImagen(True, False))
                f.Cells(colOrdImagenes.Index).ToolTipText &= c.descripcion & vbCrLf
            Next

            ' Busco los datos en aOrdenCaracteristica
            Dim aLineas = ord.lst_OrdenCaracteristica.FindAll(Function(x) x.Caracteristica.tipo = "ORDEN.SMS_ENVIADO" Or x.Caracteristica.tipo = "ORDEN.SMS_RESPONDIDO")
            For Each lin In aLineas.OrderBy(Function(x) x.inicio).ToList()
                If lin.Caracteristica.vImagen(True, False) IsNot Nothing Then imgs.Add(lin.Caracteristica.vImagen(True, False))
                f.Cells(colOrdImagenes.Index).ToolTipText &= lin.inicio.ToString("g") & " " & lin.Caracteristica.descripcion & IIf(lin.observacion_inicio.Trim().Length = 0, "", ": " & lin.observacion_inicio.Trim()) & vbCrLf
            Next

            ' UnirImagenes merges the collected icons into one cell image, and an order with no
            ' icons gets the empty image.
            If imgs.Count > 0 Then
                f.Cells(colOrdImagenes.Index).Value = UnirImagenes(imgs, 1)
            Else
                f.Cells(colOrdImagenes.Index).Value = My.Resources.Resources.vacio
            End If

        Next
    End Sub

End Class
