Partial Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdmOrdenesTrabajo))
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle48 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle52 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle53 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle54 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle55 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle56 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle57 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle58 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle59 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle60 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle61 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle62 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tbcOrdenes = New System.Windows.Forms.TabControl()
        Me.tbpOrdenes = New System.Windows.Forms.TabPage()
        Me.grbFiltrosAgrupados = New System.Windows.Forms.GroupBox()
        Me.flpFiltrosAgrupados = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnNuevaOrden = New System.Windows.Forms.Button()
        Me.btnEnviarTaller = New System.Windows.Forms.Button()
        Me.btnRecibirTaller = New System.Windows.Forms.Button()
        Me.btnParaEntrega_Taller = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.tsOrdAcciones = New System.Windows.Forms.ToolStrip()
        Me.btnOrdAcciones = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnOrdALogistica = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdASucursal = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdDeSucursal = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdAListas = New System.Windows.Forms.ToolStripMenuItem()
        Me.spcOrdFiltros = New System.Windows.Forms.SplitContainer()
        Me.cbxOrdTaller = New System.Windows.Forms.ComboBox()
        Me.lblComTaller = New System.Windows.Forms.Label()
        Me.cbxOrdVendedor = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnOrdDialogos = New System.Windows.Forms.Button()
        Me.btnExcelOrden = New System.Windows.Forms.Button()
        Me.spcOrdFiltrosDcha = New System.Windows.Forms.SplitContainer()
        Me.chkOrdenCaract = New System.Windows.Forms.CheckBox()
        Me.cbxOrdTipoCaracteristica = New System.Windows.Forms.ComboBox()
        Me.cbxOrdCaracteristica = New System.Windows.Forms.ComboBox()
        Me.lklOrdenSuc = New System.Windows.Forms.LinkLabel()
        Me.chkOrdenSuc = New System.Windows.Forms.CheckBox()
        Me.cbxOrdenSuc = New System.Windows.Forms.ComboBox()
        Me.flpSucursalTaller = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkST = New System.Windows.Forms.CheckBox()
        Me.cbxST = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.spcOrdenes = New System.Windows.Forms.SplitContainer()
        Me.btnVerOrden = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.lblDeSuc = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblEnSuc = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblSuspendida = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblReingresada = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblSeñada = New System.Windows.Forms.Label()
        Me.pnlNroOrden = New System.Windows.Forms.Panel()
        Me.txtNroOrden = New System.Windows.Forms.TextBox()
        Me.lblOrdCant = New System.Windows.Forms.Label()
        Me.dgvOrdenes = New System.Windows.Forms.DataGridView()
        Me.colOrdNro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdCaracteristica = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdDiasEnEstado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FechaOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdDiasParaVencerCli = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdReingresada = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdSeniada = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdAnulada = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdSucursales = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FechaTaller = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdCaracteristicaAutomatica = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DetalleOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdEstado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdPromoTaller = New System.Windows.Forms.DataGridViewImageColumn()
        Me.CostoOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdPromoCli = New System.Windows.Forms.DataGridViewImageColumn()
        Me.PrecioOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDni = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClienteOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdTelefono = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TallerOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DepositoOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FacturadaOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PagadaOrden = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colOrdFacturasTaller = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UsuarioRegistroOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ObservacionesOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AnuladaOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SeniaOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsOrdenes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnModificarOrd = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAnularOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirOrd = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprComprobanteOrd = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprOrdCliTaller = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirEnvio = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirRecepcion = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdImprimirRemito = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevaTareaOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTareaCliente = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTareaTaller = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnComunicacionOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnComClienteOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnComTallerOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnComInternaOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdServicioAgil = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdSuspension = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdNuevoPendiente = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdSituacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdNuevaSituacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdSugerencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdNuevaSugerencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdControlCalidad = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinalizarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdVencimiento = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdVenceCliente = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdVenceTaller = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCambiarCliente = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDeshacerLista = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDeshacerEstado = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEnviarMailOrdenLista = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOperacionManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCopiarDNI = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCopiarNroOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.spcOrdDerecha = New System.Windows.Forms.SplitContainer()
        Me.lblTitOrden = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.SplitObservaciones = New System.Windows.Forms.SplitContainer()
        Me.gbxObservacionTaller = New System.Windows.Forms.GroupBox()
        Me.txtObservacionTaller = New System.Windows.Forms.TextBox()
        Me.gbxObservacionCliente = New System.Windows.Forms.GroupBox()
        Me.txtObservacionCliente = New System.Windows.Forms.TextBox()
        Me.btnImagenes = New System.Windows.Forms.Button()
        Me.lblDevuelto = New System.Windows.Forms.Label()
        Me.lblPrestamo = New System.Windows.Forms.Label()
        Me.spcOrdProductos = New System.Windows.Forms.SplitContainer()
        Me.dgvProdOrden = New System.Windows.Forms.DataGridView()
        Me.codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.descripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colProdMarca = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioProd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsOrdenProducto = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnOrdProdReingresar = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgvPropiedades = New System.Windows.Forms.DataGridView()
        Me.colPropiedadDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPropiedadValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lklEnvios = New System.Windows.Forms.LinkLabel()
        Me.lklTareasOrden = New System.Windows.Forms.LinkLabel()
        Me.lblFechaCliente = New System.Windows.Forms.Label()
        Me.lblFechaTaller = New System.Windows.Forms.Label()
        Me.lblFechaOrden = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.spcOrdAbajo = New System.Windows.Forms.SplitContainer()
        Me.spcMatFor = New System.Windows.Forms.SplitContainer()
        Me.dgvMateriales = New System.Windows.Forms.DataGridView()
        Me.colMatPromo = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvFornituras = New System.Windows.Forms.DataGridView()
        Me.colForPromo = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsFornituras = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnFornituraReal = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgvTrabajosOrden = New System.Windows.Forms.DataGridView()
        Me.colTrabPromoProv = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colTrabPromoCli = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdTrabObservacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lklEntregada = New System.Windows.Forms.LinkLabel()
        Me.btnOrdBuscar = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lklIngresada = New System.Windows.Forms.LinkLabel()
        Me.lklEnviada = New System.Windows.Forms.LinkLabel()
        Me.lklNoEntregadas = New System.Windows.Forms.LinkLabel()
        Me.lklLista = New System.Windows.Forms.LinkLabel()
        Me.lklTransito = New System.Windows.Forms.LinkLabel()
        Me.lklRecibida = New System.Windows.Forms.LinkLabel()
        Me.lklLogistica = New System.Windows.Forms.LinkLabel()
        Me.dtpDesdeOrd = New System.Windows.Forms.DateTimePicker()
        Me.lblDesdeOrd = New System.Windows.Forms.Label()
        Me.dtpHastaOrd = New System.Windows.Forms.DateTimePicker()
        Me.lblHastaOrd = New System.Windows.Forms.Label()
        Me.ttp = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrOrdenT = New System.Windows.Forms.Timer(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.cmsOrdenes_Cli = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnSeniarOrden_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSeniarOrden_Cli_PruebaV = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarOrden_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSuspender_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdListaParaEntrega_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPreFacturaOrden_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrefactura_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrefacturaOtraEnt_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnReingresarOrden_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirOrden_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirOrdenCliente_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirOrdenTaller_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirAmbos_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdConstanciaRetiro_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevaTarea_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevaTareaCliente_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevaTareaTaller_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAgregarDialogo_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnServicioAgilOrden_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEstadoPendiente_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevoMotivoPendiente_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSituacion_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevaSituacion_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDeshacerLista_Cli = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsOrdenes_Prov = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnModificarOrden_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAnular_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirOrden_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirTaller_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirEnvio_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirRecepcion_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevaTarea_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevaTareaCliente_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevaTareaTaller_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAgregarDialogo_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEstadoPendiente_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevoMotivoPendiente_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSituacion_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevaSituacion_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnControlCalidad_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDeshacerLista_Prov = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbcOrdenes.SuspendLayout()
        Me.tbpOrdenes.SuspendLayout()
        Me.grbFiltrosAgrupados.SuspendLayout()
        Me.flpFiltrosAgrupados.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        Me.tsOrdAcciones.SuspendLayout()
        CType(Me.spcOrdFiltros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcOrdFiltros.Panel1.SuspendLayout()
        Me.spcOrdFiltros.Panel2.SuspendLayout()
        Me.spcOrdFiltros.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        CType(Me.spcOrdFiltrosDcha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcOrdFiltrosDcha.Panel1.SuspendLayout()
        Me.spcOrdFiltrosDcha.Panel2.SuspendLayout()
        Me.spcOrdFiltrosDcha.SuspendLayout()
        Me.flpSucursalTaller.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.spcOrdenes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcOrdenes.Panel1.SuspendLayout()
        Me.spcOrdenes.Panel2.SuspendLayout()
        Me.spcOrdenes.SuspendLayout()
        Me.pnlNroOrden.SuspendLayout()
        CType(Me.dgvOrdenes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsOrdenes.SuspendLayout()
        CType(Me.spcOrdDerecha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcOrdDerecha.Panel1.SuspendLayout()
        Me.spcOrdDerecha.Panel2.SuspendLayout()
        Me.spcOrdDerecha.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.SplitObservaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitObservaciones.Panel1.SuspendLayout()
        Me.SplitObservaciones.Panel2.SuspendLayout()
        Me.SplitObservaciones.SuspendLayout()
        Me.gbxObservacionTaller.SuspendLayout()
        Me.gbxObservacionCliente.SuspendLayout()
        CType(Me.spcOrdProductos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcOrdProductos.Panel1.SuspendLayout()
        Me.spcOrdProductos.Panel2.SuspendLayout()
        Me.spcOrdProductos.SuspendLayout()
        CType(Me.dgvProdOrden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsOrdenProducto.SuspendLayout()
        CType(Me.dgvPropiedades, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spcOrdAbajo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcOrdAbajo.Panel1.SuspendLayout()
        Me.spcOrdAbajo.Panel2.SuspendLayout()
        Me.spcOrdAbajo.SuspendLayout()
        CType(Me.spcMatFor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcMatFor.Panel1.SuspendLayout()
        Me.spcMatFor.Panel2.SuspendLayout()
        Me.spcMatFor.SuspendLayout()
        CType(Me.dgvMateriales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvFornituras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsFornituras.SuspendLayout()
        CType(Me.dgvTrabajosOrden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.cmsOrdenes_Cli.SuspendLayout()
        Me.cmsOrdenes_Prov.SuspendLayout()
        Me.SuspendLayout()
        'tbcOrdenes
        Me.tbcOrdenes.Controls.Add(Me.tbpOrdenes)
        Me.tbcOrdenes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcOrdenes.Location = New System.Drawing.Point(0, 0)
        Me.tbcOrdenes.Name = "tbcOrdenes"
        Me.tbcOrdenes.SelectedIndex = 0
        Me.tbcOrdenes.Size = New System.Drawing.Size(1268, 701)
        Me.tbcOrdenes.TabIndex = 0
        'tbpOrdenes
        Me.tbpOrdenes.Controls.Add(Me.grbFiltrosAgrupados)
        Me.tbpOrdenes.Controls.Add(Me.GroupBox2)
        Me.tbpOrdenes.Controls.Add(Me.GroupBox1)
        Me.tbpOrdenes.Location = New System.Drawing.Point(4, 22)
        Me.tbpOrdenes.Name = "tbpOrdenes"
        Me.tbpOrdenes.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOrdenes.Size = New System.Drawing.Size(1260, 675)
        Me.tbpOrdenes.TabIndex = 0
        Me.tbpOrdenes.Text = "Órdenes de Trabajo"
        Me.tbpOrdenes.UseVisualStyleBackColor = True
        'grbFiltrosAgrupados
        Me.grbFiltrosAgrupados.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbFiltrosAgrupados.Controls.Add(Me.flpFiltrosAgrupados)
        Me.grbFiltrosAgrupados.Location = New System.Drawing.Point(8, 53)
        Me.grbFiltrosAgrupados.Name = "grbFiltrosAgrupados"
        Me.grbFiltrosAgrupados.Size = New System.Drawing.Size(1244, 85)
        Me.grbFiltrosAgrupados.TabIndex = 200
        Me.grbFiltrosAgrupados.TabStop = False
        'flpFiltrosAgrupados
        Me.flpFiltrosAgrupados.Controls.Add(Me.btnNuevaOrden)
        Me.flpFiltrosAgrupados.Controls.Add(Me.btnEnviarTaller)
        Me.flpFiltrosAgrupados.Controls.Add(Me.btnRecibirTaller)
        Me.flpFiltrosAgrupados.Controls.Add(Me.btnParaEntrega_Taller)
        Me.flpFiltrosAgrupados.Controls.Add(Me.FlowLayoutPanel4)
        Me.flpFiltrosAgrupados.Controls.Add(Me.spcOrdFiltros)
        Me.flpFiltrosAgrupados.Controls.Add(Me.FlowLayoutPanel3)
        Me.flpFiltrosAgrupados.Controls.Add(Me.spcOrdFiltrosDcha)
        Me.flpFiltrosAgrupados.Controls.Add(Me.flpSucursalTaller)
        Me.flpFiltrosAgrupados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpFiltrosAgrupados.Location = New System.Drawing.Point(3, 16)
        Me.flpFiltrosAgrupados.Name = "flpFiltrosAgrupados"
        Me.flpFiltrosAgrupados.Size = New System.Drawing.Size(1238, 66)
        Me.flpFiltrosAgrupados.TabIndex = 199
        'btnNuevaOrden
        Me.btnNuevaOrden.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNuevaOrden.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNuevaOrden.Location = New System.Drawing.Point(3, 3)
        Me.btnNuevaOrden.Name = "btnNuevaOrden"
        Me.btnNuevaOrden.Size = New System.Drawing.Size(110, 23)
        Me.btnNuevaOrden.TabIndex = 192
        Me.btnNuevaOrden.Text = "Nueva Orden"
        Me.btnNuevaOrden.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNuevaOrden.UseVisualStyleBackColor = True
        'btnEnviarTaller
        Me.btnEnviarTaller.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEnviarTaller.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEnviarTaller.Location = New System.Drawing.Point(119, 3)
        Me.btnEnviarTaller.Name = "btnEnviarTaller"
        Me.btnEnviarTaller.Size = New System.Drawing.Size(122, 23)
        Me.btnEnviarTaller.TabIndex = 194
        Me.btnEnviarTaller.Text = "Enviar Órdenes"
        Me.btnEnviarTaller.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ttp.SetToolTip(Me.btnEnviarTaller, "Enviar órdenes al proveedor")
        Me.btnEnviarTaller.UseVisualStyleBackColor = True
        'btnRecibirTaller
        Me.btnRecibirTaller.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRecibirTaller.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRecibirTaller.Location = New System.Drawing.Point(247, 3)
        Me.btnRecibirTaller.Name = "btnRecibirTaller"
        Me.btnRecibirTaller.Size = New System.Drawing.Size(122, 23)
        Me.btnRecibirTaller.TabIndex = 193
        Me.btnRecibirTaller.Text = "Recibir Órdenes"
        Me.btnRecibirTaller.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ttp.SetToolTip(Me.btnRecibirTaller, "Recibir órdenes en poder del proveedor")
        Me.btnRecibirTaller.UseVisualStyleBackColor = True
        'btnParaEntrega_Taller
        Me.btnParaEntrega_Taller.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnParaEntrega_Taller.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnParaEntrega_Taller.Location = New System.Drawing.Point(375, 3)
        Me.btnParaEntrega_Taller.Name = "btnParaEntrega_Taller"
        Me.btnParaEntrega_Taller.Size = New System.Drawing.Size(117, 23)
        Me.btnParaEntrega_Taller.TabIndex = 195
        Me.btnParaEntrega_Taller.Text = "Enviar a Listas"
        Me.btnParaEntrega_Taller.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ttp.SetToolTip(Me.btnParaEntrega_Taller, "Indicar órdenes como controladas y listas para entregarse al cliente")
        Me.btnParaEntrega_Taller.UseVisualStyleBackColor = True
        'FlowLayoutPanel4
        Me.FlowLayoutPanel4.Controls.Add(Me.tsOrdAcciones)
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(498, 3)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(71, 27)
        Me.FlowLayoutPanel4.TabIndex = 197
        'tsOrdAcciones
        Me.tsOrdAcciones.Dock = System.Windows.Forms.DockStyle.None
        Me.tsOrdAcciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOrdAcciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOrdAcciones})
        Me.tsOrdAcciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOrdAcciones.Name = "tsOrdAcciones"
        Me.tsOrdAcciones.Size = New System.Drawing.Size(71, 25)
        Me.tsOrdAcciones.TabIndex = 191
        Me.tsOrdAcciones.Text = "ToolStrip1"
        'btnOrdAcciones
        Me.btnOrdAcciones.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOrdAcciones.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOrdALogistica, Me.btnOrdASucursal, Me.btnOrdDeSucursal, Me.btnOrdAListas})
        Me.btnOrdAcciones.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOrdAcciones.Image = CType(resources.GetObject("btnOrdAcciones.Image"), System.Drawing.Image)
        Me.btnOrdAcciones.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOrdAcciones.Name = "btnOrdAcciones"
        Me.btnOrdAcciones.Size = New System.Drawing.Size(68, 22)
        Me.btnOrdAcciones.Text = "Acciones"
        'btnOrdALogistica
        Me.btnOrdALogistica.Name = "btnOrdALogistica"
        Me.btnOrdALogistica.Size = New System.Drawing.Size(214, 22)
        Me.btnOrdALogistica.Text = "Enviar a Logística"
        'btnOrdASucursal
        Me.btnOrdASucursal.Name = "btnOrdASucursal"
        Me.btnOrdASucursal.Size = New System.Drawing.Size(214, 22)
        Me.btnOrdASucursal.Text = "Enviar Remito a Sucursal"
        'btnOrdDeSucursal
        Me.btnOrdDeSucursal.Name = "btnOrdDeSucursal"
        Me.btnOrdDeSucursal.Size = New System.Drawing.Size(214, 22)
        Me.btnOrdDeSucursal.Text = "Recibir Remito de Sucursal"
        'btnOrdAListas
        Me.btnOrdAListas.Name = "btnOrdAListas"
        Me.btnOrdAListas.Size = New System.Drawing.Size(214, 22)
        Me.btnOrdAListas.Text = "Enviar a Listas"
        'spcOrdFiltros
        Me.spcOrdFiltros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcOrdFiltros.Location = New System.Drawing.Point(575, 3)
        Me.spcOrdFiltros.Name = "spcOrdFiltros"
        'spcOrdFiltros.Panel1
        Me.spcOrdFiltros.Panel1.Controls.Add(Me.cbxOrdTaller)
        Me.spcOrdFiltros.Panel1.Controls.Add(Me.lblComTaller)
        'spcOrdFiltros.Panel2
        Me.spcOrdFiltros.Panel2.Controls.Add(Me.cbxOrdVendedor)
        Me.spcOrdFiltros.Panel2.Controls.Add(Me.Label6)
        Me.spcOrdFiltros.Size = New System.Drawing.Size(395, 27)
        Me.spcOrdFiltros.SplitterDistance = 141
        Me.spcOrdFiltros.SplitterWidth = 8
        Me.spcOrdFiltros.TabIndex = 189
        'cbxOrdTaller
        Me.cbxOrdTaller.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxOrdTaller.DropDownHeight = 250
        Me.cbxOrdTaller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrdTaller.DropDownWidth = 250
        Me.cbxOrdTaller.FormattingEnabled = True
        Me.cbxOrdTaller.IntegralHeight = False
        Me.cbxOrdTaller.Location = New System.Drawing.Point(48, 3)
        Me.cbxOrdTaller.Name = "cbxOrdTaller"
        Me.cbxOrdTaller.Size = New System.Drawing.Size(90, 21)
        Me.cbxOrdTaller.TabIndex = 188
        'lblComTaller
        Me.lblComTaller.AutoSize = True
        Me.lblComTaller.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComTaller.Location = New System.Drawing.Point(3, 7)
        Me.lblComTaller.Name = "lblComTaller"
        Me.lblComTaller.Size = New System.Drawing.Size(43, 13)
        Me.lblComTaller.TabIndex = 186
        Me.lblComTaller.Text = "Taller:"
        'cbxOrdVendedor
        Me.cbxOrdVendedor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxOrdVendedor.DropDownHeight = 250
        Me.cbxOrdVendedor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrdVendedor.DropDownWidth = 250
        Me.cbxOrdVendedor.FormattingEnabled = True
        Me.cbxOrdVendedor.IntegralHeight = False
        Me.cbxOrdVendedor.Location = New System.Drawing.Point(75, 3)
        Me.cbxOrdVendedor.Name = "cbxOrdVendedor"
        Me.cbxOrdVendedor.Size = New System.Drawing.Size(136, 21)
        Me.cbxOrdVendedor.TabIndex = 188
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 186
        Me.Label6.Text = "Vendedor:"
        'FlowLayoutPanel3
        Me.FlowLayoutPanel3.Controls.Add(Me.btnOrdDialogos)
        Me.FlowLayoutPanel3.Controls.Add(Me.btnExcelOrden)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(976, 3)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(70, 27)
        Me.FlowLayoutPanel3.TabIndex = 196
        'btnOrdDialogos
        Me.btnOrdDialogos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOrdDialogos.Location = New System.Drawing.Point(3, 3)
        Me.btnOrdDialogos.Name = "btnOrdDialogos"
        Me.btnOrdDialogos.Size = New System.Drawing.Size(28, 23)
        Me.btnOrdDialogos.TabIndex = 190
        Me.ttp.SetToolTip(Me.btnOrdDialogos, "Ver Diálogos")
        Me.btnOrdDialogos.UseVisualStyleBackColor = True
        'btnExcelOrden
        Me.btnExcelOrden.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExcelOrden.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExcelOrden.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnExcelOrden.Location = New System.Drawing.Point(37, 3)
        Me.btnExcelOrden.Name = "btnExcelOrden"
        Me.btnExcelOrden.Size = New System.Drawing.Size(28, 23)
        Me.btnExcelOrden.TabIndex = 182
        Me.btnExcelOrden.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExcelOrden.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnExcelOrden.UseVisualStyleBackColor = True
        'spcOrdFiltrosDcha
        Me.spcOrdFiltrosDcha.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcOrdFiltrosDcha.Location = New System.Drawing.Point(3, 36)
        Me.spcOrdFiltrosDcha.Name = "spcOrdFiltrosDcha"
        'spcOrdFiltrosDcha.Panel1
        Me.spcOrdFiltrosDcha.Panel1.Controls.Add(Me.chkOrdenCaract)
        Me.spcOrdFiltrosDcha.Panel1.Controls.Add(Me.cbxOrdTipoCaracteristica)
        Me.spcOrdFiltrosDcha.Panel1.Controls.Add(Me.cbxOrdCaracteristica)
        'spcOrdFiltrosDcha.Panel2
        Me.spcOrdFiltrosDcha.Panel2.Controls.Add(Me.lklOrdenSuc)
        Me.spcOrdFiltrosDcha.Panel2.Controls.Add(Me.chkOrdenSuc)
        Me.spcOrdFiltrosDcha.Panel2.Controls.Add(Me.cbxOrdenSuc)
        Me.spcOrdFiltrosDcha.Size = New System.Drawing.Size(489, 27)
        Me.spcOrdFiltrosDcha.SplitterDistance = 315
        Me.spcOrdFiltrosDcha.SplitterWidth = 8
        Me.spcOrdFiltrosDcha.TabIndex = 188
        'chkOrdenCaract
        Me.chkOrdenCaract.AutoSize = True
        Me.chkOrdenCaract.Location = New System.Drawing.Point(3, 5)
        Me.chkOrdenCaract.Name = "chkOrdenCaract"
        Me.chkOrdenCaract.Size = New System.Drawing.Size(72, 17)
        Me.chkOrdenCaract.TabIndex = 187
        Me.chkOrdenCaract.Text = "Filtrar por:"
        Me.chkOrdenCaract.UseVisualStyleBackColor = True
        'cbxOrdTipoCaracteristica
        Me.cbxOrdTipoCaracteristica.DropDownHeight = 200
        Me.cbxOrdTipoCaracteristica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrdTipoCaracteristica.DropDownWidth = 280
        Me.cbxOrdTipoCaracteristica.Enabled = False
        Me.cbxOrdTipoCaracteristica.FormattingEnabled = True
        Me.cbxOrdTipoCaracteristica.IntegralHeight = False
        Me.cbxOrdTipoCaracteristica.Location = New System.Drawing.Point(93, 3)
        Me.cbxOrdTipoCaracteristica.Name = "cbxOrdTipoCaracteristica"
        Me.cbxOrdTipoCaracteristica.Size = New System.Drawing.Size(104, 21)
        Me.cbxOrdTipoCaracteristica.TabIndex = 165
        'cbxOrdCaracteristica
        Me.cbxOrdCaracteristica.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxOrdCaracteristica.DropDownHeight = 200
        Me.cbxOrdCaracteristica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrdCaracteristica.DropDownWidth = 300
        Me.cbxOrdCaracteristica.Enabled = False
        Me.cbxOrdCaracteristica.FormattingEnabled = True
        Me.cbxOrdCaracteristica.IntegralHeight = False
        Me.cbxOrdCaracteristica.Location = New System.Drawing.Point(203, 3)
        Me.cbxOrdCaracteristica.Name = "cbxOrdCaracteristica"
        Me.cbxOrdCaracteristica.Size = New System.Drawing.Size(109, 21)
        Me.cbxOrdCaracteristica.TabIndex = 165
        'lklOrdenSuc
        Me.lklOrdenSuc.AutoSize = True
        Me.lklOrdenSuc.Enabled = False
        Me.lklOrdenSuc.LinkColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lklOrdenSuc.Location = New System.Drawing.Point(26, 5)
        Me.lklOrdenSuc.Name = "lklOrdenSuc"
        Me.lklOrdenSuc.Size = New System.Drawing.Size(24, 13)
        Me.lklOrdenSuc.TabIndex = 188
        Me.lklOrdenSuc.TabStop = True
        Me.lklOrdenSuc.Text = "De:"
        'chkOrdenSuc
        Me.chkOrdenSuc.AutoSize = True
        Me.chkOrdenSuc.ForeColor = System.Drawing.Color.White
        Me.chkOrdenSuc.Location = New System.Drawing.Point(5, 6)
        Me.chkOrdenSuc.Name = "chkOrdenSuc"
        Me.chkOrdenSuc.Size = New System.Drawing.Size(15, 14)
        Me.chkOrdenSuc.TabIndex = 187
        Me.chkOrdenSuc.UseVisualStyleBackColor = True
        'cbxOrdenSuc
        Me.cbxOrdenSuc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxOrdenSuc.DropDownHeight = 200
        Me.cbxOrdenSuc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrdenSuc.DropDownWidth = 280
        Me.cbxOrdenSuc.Enabled = False
        Me.cbxOrdenSuc.FormattingEnabled = True
        Me.cbxOrdenSuc.IntegralHeight = False
        Me.cbxOrdenSuc.Location = New System.Drawing.Point(60, 3)
        Me.cbxOrdenSuc.Name = "cbxOrdenSuc"
        Me.cbxOrdenSuc.Size = New System.Drawing.Size(71, 21)
        Me.cbxOrdenSuc.TabIndex = 165
        'flpSucursalTaller
        Me.flpSucursalTaller.Controls.Add(Me.chkST)
        Me.flpSucursalTaller.Controls.Add(Me.cbxST)
        Me.flpSucursalTaller.Location = New System.Drawing.Point(498, 36)
        Me.flpSucursalTaller.Name = "flpSucursalTaller"
        Me.flpSucursalTaller.Size = New System.Drawing.Size(176, 27)
        Me.flpSucursalTaller.TabIndex = 198
        'chkST
        Me.chkST.AutoSize = True
        Me.chkST.Location = New System.Drawing.Point(3, 3)
        Me.chkST.Name = "chkST"
        Me.chkST.Size = New System.Drawing.Size(45, 17)
        Me.chkST.TabIndex = 1
        Me.chkST.Text = "S/T"
        Me.ToolTip1.SetToolTip(Me.chkST, "Sucursal/Taller")
        Me.chkST.UseVisualStyleBackColor = True
        'cbxST
        Me.cbxST.Enabled = False
        Me.cbxST.FormattingEnabled = True
        Me.cbxST.Location = New System.Drawing.Point(54, 3)
        Me.cbxST.Name = "cbxST"
        Me.cbxST.Size = New System.Drawing.Size(107, 21)
        Me.cbxST.TabIndex = 0
        'GroupBox2
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.spcOrdenes)
        Me.GroupBox2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 144)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1244, 523)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ordenes"
        'spcOrdenes
        Me.spcOrdenes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcOrdenes.Location = New System.Drawing.Point(3, 17)
        Me.spcOrdenes.Name = "spcOrdenes"
        'spcOrdenes.Panel1
        Me.spcOrdenes.Panel1.Controls.Add(Me.pnlNroOrden)
        Me.spcOrdenes.Panel1.Controls.Add(Me.btnVerOrden)
        Me.spcOrdenes.Panel1.Controls.Add(Me.Label35)
        Me.spcOrdenes.Panel1.Controls.Add(Me.lblDeSuc)
        Me.spcOrdenes.Panel1.Controls.Add(Me.Label21)
        Me.spcOrdenes.Panel1.Controls.Add(Me.lblEnSuc)
        Me.spcOrdenes.Panel1.Controls.Add(Me.Label20)
        Me.spcOrdenes.Panel1.Controls.Add(Me.lblSuspendida)
        Me.spcOrdenes.Panel1.Controls.Add(Me.Label13)
        Me.spcOrdenes.Panel1.Controls.Add(Me.lblReingresada)
        Me.spcOrdenes.Panel1.Controls.Add(Me.Label14)
        Me.spcOrdenes.Panel1.Controls.Add(Me.lblSeñada)
        Me.spcOrdenes.Panel1.Controls.Add(Me.lblOrdCant)
        Me.spcOrdenes.Panel1.Controls.Add(Me.dgvOrdenes)
        'spcOrdenes.Panel2
        Me.spcOrdenes.Panel2.Controls.Add(Me.spcOrdDerecha)
        Me.spcOrdenes.Size = New System.Drawing.Size(1238, 503)
        Me.spcOrdenes.SplitterDistance = 214
        Me.spcOrdenes.SplitterWidth = 8
        Me.spcOrdenes.TabIndex = 198
        'btnVerOrden
        Me.btnVerOrden.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVerOrden.Location = New System.Drawing.Point(166, 4)
        Me.btnVerOrden.Margin = New System.Windows.Forms.Padding(4)
        Me.btnVerOrden.Name = "btnVerOrden"
        Me.btnVerOrden.Size = New System.Drawing.Size(45, 28)
        Me.btnVerOrden.TabIndex = 188
        Me.btnVerOrden.UseVisualStyleBackColor = True
        'Label35
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(417, 483)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(101, 13)
        Me.Label35.TabIndex = 186
        Me.Label35.Text = "De otra sucursal"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblDeSuc
        Me.lblDeSuc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDeSuc.BackColor = System.Drawing.Color.DarkOrange
        Me.lblDeSuc.ForeColor = System.Drawing.Color.White
        Me.lblDeSuc.Location = New System.Drawing.Point(399, 480)
        Me.lblDeSuc.Name = "lblDeSuc"
        Me.lblDeSuc.Size = New System.Drawing.Size(15, 19)
        Me.lblDeSuc.TabIndex = 186
        Me.lblDeSuc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label21
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(295, 483)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(99, 13)
        Me.Label21.TabIndex = 186
        Me.Label21.Text = "En otra sucursal"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblEnSuc
        Me.lblEnSuc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEnSuc.BackColor = System.Drawing.Color.NavajoWhite
        Me.lblEnSuc.ForeColor = System.Drawing.Color.White
        Me.lblEnSuc.Location = New System.Drawing.Point(277, 480)
        Me.lblEnSuc.Name = "lblEnSuc"
        Me.lblEnSuc.Size = New System.Drawing.Size(15, 19)
        Me.lblEnSuc.TabIndex = 186
        Me.lblEnSuc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label20
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(198, 483)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(73, 13)
        Me.Label20.TabIndex = 186
        Me.Label20.Text = "Suspendida"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblSuspendida
        Me.lblSuspendida.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSuspendida.BackColor = System.Drawing.Color.Red
        Me.lblSuspendida.ForeColor = System.Drawing.Color.White
        Me.lblSuspendida.Location = New System.Drawing.Point(180, 480)
        Me.lblSuspendida.Name = "lblSuspendida"
        Me.lblSuspendida.Size = New System.Drawing.Size(15, 19)
        Me.lblSuspendida.TabIndex = 186
        Me.lblSuspendida.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label13
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 483)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 13)
        Me.Label13.TabIndex = 187
        Me.Label13.Text = "Reingresada"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblReingresada
        Me.lblReingresada.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblReingresada.BackColor = System.Drawing.Color.Magenta
        Me.lblReingresada.ForeColor = System.Drawing.Color.White
        Me.lblReingresada.Location = New System.Drawing.Point(5, 480)
        Me.lblReingresada.Name = "lblReingresada"
        Me.lblReingresada.Size = New System.Drawing.Size(15, 19)
        Me.lblReingresada.TabIndex = 187
        Me.lblReingresada.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label14
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(125, 483)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(50, 13)
        Me.Label14.TabIndex = 185
        Me.Label14.Text = "Señada"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblSeñada
        Me.lblSeñada.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSeñada.BackColor = System.Drawing.Color.DodgerBlue
        Me.lblSeñada.ForeColor = System.Drawing.Color.White
        Me.lblSeñada.Location = New System.Drawing.Point(107, 480)
        Me.lblSeñada.Name = "lblSeñada"
        Me.lblSeñada.Size = New System.Drawing.Size(15, 19)
        Me.lblSeñada.TabIndex = 185
        Me.lblSeñada.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'pnlNroOrden
        Me.pnlNroOrden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlNroOrden.Controls.Add(Me.txtNroOrden)
        Me.pnlNroOrden.Location = New System.Drawing.Point(26, 459)
        Me.pnlNroOrden.Name = "pnlNroOrden"
        Me.pnlNroOrden.Size = New System.Drawing.Size(125, 41)
        Me.pnlNroOrden.TabIndex = 184
        'txtNroOrden
        Me.txtNroOrden.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNroOrden.Location = New System.Drawing.Point(12, 10)
        Me.txtNroOrden.Name = "txtNroOrden"
        Me.txtNroOrden.Size = New System.Drawing.Size(100, 21)
        Me.txtNroOrden.TabIndex = 0
        'lblOrdCant
        Me.lblOrdCant.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOrdCant.AutoEllipsis = True
        Me.lblOrdCant.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdCant.ForeColor = System.Drawing.Color.White
        Me.lblOrdCant.Location = New System.Drawing.Point(89, 483)
        Me.lblOrdCant.Name = "lblOrdCant"
        Me.lblOrdCant.Size = New System.Drawing.Size(122, 13)
        Me.lblOrdCant.TabIndex = 186
        Me.lblOrdCant.Text = "#"
        Me.lblOrdCant.TextAlign = System.Drawing.ContentAlignment.TopRight
        'dgvOrdenes
        Me.dgvOrdenes.AllowUserToAddRows = False
        Me.dgvOrdenes.AllowUserToDeleteRows = False
        Me.dgvOrdenes.AllowUserToOrderColumns = True
        Me.dgvOrdenes.AllowUserToResizeRows = False
        Me.dgvOrdenes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvOrdenes.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvOrdenes.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.dgvOrdenes.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrdenes.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle27
        Me.dgvOrdenes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colOrdNro, Me.colOrdCaracteristica, Me.colST, Me.colOrdDiasEnEstado, Me.FechaOrden, Me.colOrdDiasParaVencerCli, Me.colOrdReingresada, Me.colOrdSeniada, Me.colOrdAnulada, Me.colOrdSucursales, Me.FechaTaller, Me.colOrdCaracteristicaAutomatica, Me.DetalleOrden, Me.colOrdEstado, Me.colOrdPromoTaller, Me.CostoOrden, Me.colOrdPromoCli, Me.PrecioOrden, Me.colDni, Me.ClienteOrden, Me.colOrdTelefono, Me.TallerOrden, Me.DepositoOrden, Me.FacturadaOrden, Me.PagadaOrden, Me.colOrdFacturasTaller, Me.UsuarioRegistroOrden, Me.ObservacionesOrden, Me.AnuladaOrden, Me.SeniaOrden})
        Me.dgvOrdenes.ContextMenuStrip = Me.cmsOrdenes
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrdenes.DefaultCellStyle = DataGridViewCellStyle28
        Me.dgvOrdenes.Location = New System.Drawing.Point(0, 35)
        Me.dgvOrdenes.MultiSelect = False
        Me.dgvOrdenes.Name = "dgvOrdenes"
        Me.dgvOrdenes.ReadOnly = True
        Me.dgvOrdenes.RowHeadersVisible = False
        Me.dgvOrdenes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOrdenes.Size = New System.Drawing.Size(214, 442)
        Me.dgvOrdenes.TabIndex = 13
        'colOrdNro
        Me.colOrdNro.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colOrdNro.DataPropertyName = "nro_orden"
        Me.colOrdNro.HeaderText = "Numero"
        Me.colOrdNro.Name = "colOrdNro"
        Me.colOrdNro.ReadOnly = True
        Me.colOrdNro.Width = 77
        'colOrdCaracteristica
        Me.colOrdCaracteristica.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdCaracteristica.HeaderText = ""
        Me.colOrdCaracteristica.Name = "colOrdCaracteristica"
        Me.colOrdCaracteristica.ReadOnly = True
        Me.colOrdCaracteristica.ToolTipText = "Estado Pendiente"
        Me.colOrdCaracteristica.Width = 5
        'colST
        Me.colST.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        Me.colST.DataPropertyName = "v_SucursalTaller"
        Me.colST.HeaderText = ""
        Me.colST.Name = "colST"
        Me.colST.ReadOnly = True
        Me.colST.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colST.Width = 5
        'colOrdDiasEnEstado
        Me.colOrdDiasEnEstado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdDiasEnEstado.DataPropertyName = "vDiasEnEstadoActual"
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colOrdDiasEnEstado.DefaultCellStyle = DataGridViewCellStyle29
        Me.colOrdDiasEnEstado.HeaderText = ""
        Me.colOrdDiasEnEstado.Name = "colOrdDiasEnEstado"
        Me.colOrdDiasEnEstado.ReadOnly = True
        Me.colOrdDiasEnEstado.ToolTipText = "Días en Estado Actual"
        Me.colOrdDiasEnEstado.Width = 19
        'FechaOrden
        Me.FechaOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.FechaOrden.DataPropertyName = "fecha_compromiso"
        DataGridViewCellStyle30.Format = "d"
        DataGridViewCellStyle30.NullValue = Nothing
        Me.FechaOrden.DefaultCellStyle = DataGridViewCellStyle30
        Me.FechaOrden.HeaderText = "Cliente"
        Me.FechaOrden.Name = "FechaOrden"
        Me.FechaOrden.ReadOnly = True
        Me.FechaOrden.Width = 72
        'colOrdDiasParaVencerCli
        Me.colOrdDiasParaVencerCli.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdDiasParaVencerCli.DataPropertyName = "vDiasParaVencerCli"
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colOrdDiasParaVencerCli.DefaultCellStyle = DataGridViewCellStyle31
        Me.colOrdDiasParaVencerCli.HeaderText = ""
        Me.colOrdDiasParaVencerCli.Name = "colOrdDiasParaVencerCli"
        Me.colOrdDiasParaVencerCli.ReadOnly = True
        Me.colOrdDiasParaVencerCli.ToolTipText = "Días restantes para la fecha de compromiso"
        Me.colOrdDiasParaVencerCli.Width = 19
        'colOrdReingresada
        Me.colOrdReingresada.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colOrdReingresada.HeaderText = ""
        Me.colOrdReingresada.Name = "colOrdReingresada"
        Me.colOrdReingresada.ReadOnly = True
        Me.colOrdReingresada.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colOrdReingresada.Width = 7
        'colOrdSeniada
        Me.colOrdSeniada.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colOrdSeniada.HeaderText = ""
        Me.colOrdSeniada.Name = "colOrdSeniada"
        Me.colOrdSeniada.ReadOnly = True
        Me.colOrdSeniada.Width = 7
        'colOrdAnulada
        Me.colOrdAnulada.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colOrdAnulada.HeaderText = ""
        Me.colOrdAnulada.Name = "colOrdAnulada"
        Me.colOrdAnulada.ReadOnly = True
        Me.colOrdAnulada.Width = 7
        'colOrdSucursales
        Me.colOrdSucursales.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colOrdSucursales.HeaderText = ""
        Me.colOrdSucursales.Name = "colOrdSucursales"
        Me.colOrdSucursales.ReadOnly = True
        Me.colOrdSucursales.Width = 7
        'FechaTaller
        Me.FechaTaller.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.FechaTaller.DataPropertyName = "fecha_trabajo"
        DataGridViewCellStyle32.Format = "d"
        DataGridViewCellStyle32.NullValue = Nothing
        Me.FechaTaller.DefaultCellStyle = DataGridViewCellStyle32
        Me.FechaTaller.HeaderText = "Taller"
        Me.FechaTaller.Name = "FechaTaller"
        Me.FechaTaller.ReadOnly = True
        Me.FechaTaller.Width = 63
        'colOrdCaracteristicaAutomatica
        Me.colOrdCaracteristicaAutomatica.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdCaracteristicaAutomatica.HeaderText = ""
        Me.colOrdCaracteristicaAutomatica.Name = "colOrdCaracteristicaAutomatica"
        Me.colOrdCaracteristicaAutomatica.ReadOnly = True
        Me.colOrdCaracteristicaAutomatica.Width = 5
        'DetalleOrden
        Me.DetalleOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DetalleOrden.DataPropertyName = "v_productos"
        Me.DetalleOrden.HeaderText = "Detalle"
        Me.DetalleOrden.Name = "DetalleOrden"
        Me.DetalleOrden.ReadOnly = True
        Me.DetalleOrden.Width = 230
        'colOrdEstado
        Me.colOrdEstado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdEstado.DataPropertyName = "v_Estado"
        Me.colOrdEstado.HeaderText = "Ubicación"
        Me.colOrdEstado.Name = "colOrdEstado"
        Me.colOrdEstado.ReadOnly = True
        Me.colOrdEstado.Width = 86
        'colOrdPromoTaller
        Me.colOrdPromoTaller.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdPromoTaller.HeaderText = ""
        Me.colOrdPromoTaller.Name = "colOrdPromoTaller"
        Me.colOrdPromoTaller.ReadOnly = True
        Me.colOrdPromoTaller.ToolTipText = "Garantía Taller"
        Me.colOrdPromoTaller.Width = 5
        'CostoOrden
        Me.CostoOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        Me.CostoOrden.DataPropertyName = "v_costoConTalleresJC"
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.CostoOrden.DefaultCellStyle = DataGridViewCellStyle33
        Me.CostoOrden.HeaderText = ""
        Me.CostoOrden.Name = "CostoOrden"
        Me.CostoOrden.ReadOnly = True
        Me.CostoOrden.Width = 5
        'colOrdPromoCli
        Me.colOrdPromoCli.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdPromoCli.HeaderText = ""
        Me.colOrdPromoCli.Name = "colOrdPromoCli"
        Me.colOrdPromoCli.ReadOnly = True
        Me.colOrdPromoCli.ToolTipText = "Garantía Cliente"
        Me.colOrdPromoCli.Width = 5
        'PrecioOrden
        Me.PrecioOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.PrecioOrden.DataPropertyName = "v_precioTotal"
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle34.Format = "N2"
        DataGridViewCellStyle34.NullValue = Nothing
        Me.PrecioOrden.DefaultCellStyle = DataGridViewCellStyle34
        Me.PrecioOrden.HeaderText = "Precio"
        Me.PrecioOrden.Name = "PrecioOrden"
        Me.PrecioOrden.ReadOnly = True
        Me.PrecioOrden.Width = 67
        'colDni
        Me.colDni.DataPropertyName = "v_ClienteDNI"
        Me.colDni.HeaderText = "DNI"
        Me.colDni.Name = "colDni"
        Me.colDni.ReadOnly = True
        'ClienteOrden
        Me.ClienteOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ClienteOrden.DataPropertyName = "v_ClienteAyN"
        Me.ClienteOrden.HeaderText = "Cliente"
        Me.ClienteOrden.Name = "ClienteOrden"
        Me.ClienteOrden.ReadOnly = True
        Me.ClienteOrden.Width = 130
        'colOrdTelefono
        Me.colOrdTelefono.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colOrdTelefono.DataPropertyName = "vClienteTelefono"
        DataGridViewCellStyle35.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colOrdTelefono.DefaultCellStyle = DataGridViewCellStyle35
        Me.colOrdTelefono.HeaderText = "Teléfono"
        Me.colOrdTelefono.Name = "colOrdTelefono"
        Me.colOrdTelefono.ReadOnly = True
        Me.colOrdTelefono.Width = 150
        'TallerOrden
        Me.TallerOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.TallerOrden.DataPropertyName = "v_Envios"
        Me.TallerOrden.HeaderText = "Envíos"
        Me.TallerOrden.Name = "TallerOrden"
        Me.TallerOrden.ReadOnly = True
        Me.TallerOrden.Width = 130
        'DepositoOrden
        Me.DepositoOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DepositoOrden.DataPropertyName = "v_DepositoNroNombre"
        Me.DepositoOrden.HeaderText = "Depósito"
        Me.DepositoOrden.Name = "DepositoOrden"
        Me.DepositoOrden.ReadOnly = True
        'FacturadaOrden
        Me.FacturadaOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.FacturadaOrden.DataPropertyName = "v_NroFacturasCliente"
        Me.FacturadaOrden.HeaderText = "Factura Cli"
        Me.FacturadaOrden.Name = "FacturadaOrden"
        Me.FacturadaOrden.ReadOnly = True
        Me.FacturadaOrden.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FacturadaOrden.Width = 92
        'PagadaOrden
        Me.PagadaOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.PagadaOrden.DataPropertyName = "v_Pagada"
        Me.PagadaOrden.HeaderText = "Liquidada"
        Me.PagadaOrden.Name = "PagadaOrden"
        Me.PagadaOrden.ReadOnly = True
        Me.PagadaOrden.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PagadaOrden.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.PagadaOrden.Visible = False
        Me.PagadaOrden.Width = 26
        'colOrdFacturasTaller
        Me.colOrdFacturasTaller.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdFacturasTaller.DataPropertyName = "v_NroFacturasTaller"
        Me.colOrdFacturasTaller.HeaderText = "Factura Taller"
        Me.colOrdFacturasTaller.Name = "colOrdFacturasTaller"
        Me.colOrdFacturasTaller.ReadOnly = True
        Me.colOrdFacturasTaller.Width = 108
        'UsuarioRegistroOrden
        Me.UsuarioRegistroOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.UsuarioRegistroOrden.DataPropertyName = "v_UsuarioRegistro"
        Me.UsuarioRegistroOrden.HeaderText = "Registró"
        Me.UsuarioRegistroOrden.Name = "UsuarioRegistroOrden"
        Me.UsuarioRegistroOrden.ReadOnly = True
        Me.UsuarioRegistroOrden.Width = 120
        'ObservacionesOrden
        Me.ObservacionesOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ObservacionesOrden.DataPropertyName = "vObservaciones"
        Me.ObservacionesOrden.HeaderText = "Observaciones"
        Me.ObservacionesOrden.Name = "ObservacionesOrden"
        Me.ObservacionesOrden.ReadOnly = True
        Me.ObservacionesOrden.Width = 250
        'AnuladaOrden
        Me.AnuladaOrden.DataPropertyName = "anulado"
        Me.AnuladaOrden.HeaderText = "Anulada"
        Me.AnuladaOrden.Name = "AnuladaOrden"
        Me.AnuladaOrden.ReadOnly = True
        Me.AnuladaOrden.Visible = False
        'SeniaOrden
        Me.SeniaOrden.DataPropertyName = "recibo_id"
        Me.SeniaOrden.HeaderText = "Seña"
        Me.SeniaOrden.Name = "SeniaOrden"
        Me.SeniaOrden.ReadOnly = True
        Me.SeniaOrden.Visible = False
        'cmsOrdenes
        Me.cmsOrdenes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModificarOrd, Me.btnAnularOrden, Me.btnImprimirOrd, Me.btnNuevaTareaOrden, Me.btnComunicacionOrden, Me.btnOrdServicioAgil, Me.btnOrdSuspension, Me.btnOrdSituacion, Me.btnOrdSugerencia, Me.btnOrdControlCalidad, Me.btnOrdVencimiento, Me.btnCambiarCliente, Me.btnDeshacerLista, Me.btnDeshacerEstado, Me.btnEnviarMailOrdenLista, Me.btnOperacionManual, Me.ToolStripSeparator1, Me.btnCopiarDNI, Me.btnCopiarNroOrden})
        Me.cmsOrdenes.Name = "ContextMenuStrip1"
        Me.cmsOrdenes.Size = New System.Drawing.Size(198, 406)
        'btnModificarOrd
        Me.btnModificarOrd.Name = "btnModificarOrd"
        Me.btnModificarOrd.Size = New System.Drawing.Size(197, 22)
        Me.btnModificarOrd.Text = "Modificar"
        'btnAnularOrden
        Me.btnAnularOrden.Name = "btnAnularOrden"
        Me.btnAnularOrden.Size = New System.Drawing.Size(197, 22)
        Me.btnAnularOrden.Text = "Anular"
        'btnImprimirOrd
        Me.btnImprimirOrd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnImprOrden, Me.btnImprComprobanteOrd, Me.btnImprOrdCliTaller, Me.btnImprimirEnvio, Me.btnImprimirRecepcion, Me.btnOrdImprimirRemito})
        Me.btnImprimirOrd.Name = "btnImprimirOrd"
        Me.btnImprimirOrd.Size = New System.Drawing.Size(197, 22)
        Me.btnImprimirOrd.Text = "Reimprimir"
        'btnImprOrden
        Me.btnImprOrden.Name = "btnImprOrden"
        Me.btnImprOrden.Size = New System.Drawing.Size(255, 22)
        Me.btnImprOrden.Text = "Comprobante para Cliente"
        'btnImprComprobanteOrd
        Me.btnImprComprobanteOrd.Name = "btnImprComprobanteOrd"
        Me.btnImprComprobanteOrd.Size = New System.Drawing.Size(255, 22)
        Me.btnImprComprobanteOrd.Text = "Comprobante para Taller"
        'btnImprOrdCliTaller
        Me.btnImprOrdCliTaller.Name = "btnImprOrdCliTaller"
        Me.btnImprOrdCliTaller.Size = New System.Drawing.Size(255, 22)
        Me.btnImprOrdCliTaller.Text = "Comprobante para Cliente y Taller"
        'btnImprimirEnvio
        Me.btnImprimirEnvio.Name = "btnImprimirEnvio"
        Me.btnImprimirEnvio.Size = New System.Drawing.Size(255, 22)
        Me.btnImprimirEnvio.Text = "Comprobante de Envío"
        'btnImprimirRecepcion
        Me.btnImprimirRecepcion.Name = "btnImprimirRecepcion"
        Me.btnImprimirRecepcion.Size = New System.Drawing.Size(255, 22)
        Me.btnImprimirRecepcion.Text = "Comprobante de Recepcion"
        'btnOrdImprimirRemito
        Me.btnOrdImprimirRemito.Name = "btnOrdImprimirRemito"
        Me.btnOrdImprimirRemito.Size = New System.Drawing.Size(255, 22)
        Me.btnOrdImprimirRemito.Text = "Remito de Servicio"
        'btnNuevaTareaOrden
        Me.btnNuevaTareaOrden.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnTareaCliente, Me.btnTareaTaller})
        Me.btnNuevaTareaOrden.Name = "btnNuevaTareaOrden"
        Me.btnNuevaTareaOrden.Size = New System.Drawing.Size(197, 22)
        Me.btnNuevaTareaOrden.Text = "Nueva Tarea"
        'btnTareaCliente
        Me.btnTareaCliente.Name = "btnTareaCliente"
        Me.btnTareaCliente.Size = New System.Drawing.Size(166, 22)
        Me.btnTareaCliente.Text = "Tarea con Cliente"
        'btnTareaTaller
        Me.btnTareaTaller.Name = "btnTareaTaller"
        Me.btnTareaTaller.Size = New System.Drawing.Size(166, 22)
        Me.btnTareaTaller.Text = "Tarea con Taller"
        'btnComunicacionOrden
        Me.btnComunicacionOrden.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnComClienteOrden, Me.btnComTallerOrden, Me.btnComInternaOrden})
        Me.btnComunicacionOrden.Name = "btnComunicacionOrden"
        Me.btnComunicacionOrden.Size = New System.Drawing.Size(197, 22)
        Me.btnComunicacionOrden.Text = "Agregar Diálogo"
        'btnComClienteOrden
        Me.btnComClienteOrden.Name = "btnComClienteOrden"
        Me.btnComClienteOrden.Size = New System.Drawing.Size(139, 22)
        Me.btnComClienteOrden.Text = "Con Cliente"
        'btnComTallerOrden
        Me.btnComTallerOrden.Name = "btnComTallerOrden"
        Me.btnComTallerOrden.Size = New System.Drawing.Size(139, 22)
        Me.btnComTallerOrden.Text = "Con Taller"
        'btnComInternaOrden
        Me.btnComInternaOrden.Name = "btnComInternaOrden"
        Me.btnComInternaOrden.Size = New System.Drawing.Size(139, 22)
        Me.btnComInternaOrden.Text = "Con Usuario"
        'btnOrdServicioAgil
        Me.btnOrdServicioAgil.Name = "btnOrdServicioAgil"
        Me.btnOrdServicioAgil.Size = New System.Drawing.Size(197, 22)
        Me.btnOrdServicioAgil.Text = "ServicioÁgil"
        'btnOrdSuspension
        Me.btnOrdSuspension.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOrdNuevoPendiente})
        Me.btnOrdSuspension.Name = "btnOrdSuspension"
        Me.btnOrdSuspension.Size = New System.Drawing.Size(197, 22)
        Me.btnOrdSuspension.Text = "Estado Pendiente"
        'btnOrdNuevoPendiente
        Me.btnOrdNuevoPendiente.Name = "btnOrdNuevoPendiente"
        Me.btnOrdNuevoPendiente.Size = New System.Drawing.Size(150, 22)
        Me.btnOrdNuevoPendiente.Text = "Nuevo Motivo"
        'btnOrdSituacion
        Me.btnOrdSituacion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOrdNuevaSituacion})
        Me.btnOrdSituacion.Name = "btnOrdSituacion"
        Me.btnOrdSituacion.Size = New System.Drawing.Size(197, 22)
        Me.btnOrdSituacion.Text = "Situación"
        'btnOrdNuevaSituacion
        Me.btnOrdNuevaSituacion.Name = "btnOrdNuevaSituacion"
        Me.btnOrdNuevaSituacion.Size = New System.Drawing.Size(160, 22)
        Me.btnOrdNuevaSituacion.Text = "Nueva Situación"
        'btnOrdSugerencia
        Me.btnOrdSugerencia.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOrdNuevaSugerencia})
        Me.btnOrdSugerencia.Name = "btnOrdSugerencia"
        Me.btnOrdSugerencia.Size = New System.Drawing.Size(197, 22)
        Me.btnOrdSugerencia.Text = "Sugerencia"
        'btnOrdNuevaSugerencia
        Me.btnOrdNuevaSugerencia.Name = "btnOrdNuevaSugerencia"
        Me.btnOrdNuevaSugerencia.Size = New System.Drawing.Size(169, 22)
        Me.btnOrdNuevaSugerencia.Text = "Nueva Sugerencia"
        'btnOrdControlCalidad
        Me.btnOrdControlCalidad.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FinalizarToolStripMenuItem})
        Me.btnOrdControlCalidad.Name = "btnOrdControlCalidad"
        Me.btnOrdControlCalidad.Size = New System.Drawing.Size(197, 22)
        Me.btnOrdControlCalidad.Text = "Control de Calidad"
        'FinalizarToolStripMenuItem
        Me.FinalizarToolStripMenuItem.Name = "FinalizarToolStripMenuItem"
        Me.FinalizarToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.FinalizarToolStripMenuItem.Text = "Finalizar"
        'btnOrdVencimiento
        Me.btnOrdVencimiento.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOrdVenceCliente, Me.btnOrdVenceTaller})
        Me.btnOrdVencimiento.Name = "btnOrdVencimiento"
        Me.btnOrdVencimiento.Size = New System.Drawing.Size(197, 22)
        Me.btnOrdVencimiento.Text = "Aviso de Vecimiento"
        'btnOrdVenceCliente
        Me.btnOrdVenceCliente.Name = "btnOrdVenceCliente"
        Me.btnOrdVenceCliente.Size = New System.Drawing.Size(184, 22)
        Me.btnOrdVenceCliente.Text = "Compromiso Cliente"
        'btnOrdVenceTaller
        Me.btnOrdVenceTaller.Name = "btnOrdVenceTaller"
        Me.btnOrdVenceTaller.Size = New System.Drawing.Size(184, 22)
        Me.btnOrdVenceTaller.Text = "Compromiso Taller"
        'btnCambiarCliente
        Me.btnCambiarCliente.Name = "btnCambiarCliente"
        Me.btnCambiarCliente.Size = New System.Drawing.Size(197, 22)
        Me.btnCambiarCliente.Text = "Cambiar Cliente"
        'btnDeshacerLista
        Me.btnDeshacerLista.Name = "btnDeshacerLista"
        Me.btnDeshacerLista.Size = New System.Drawing.Size(197, 22)
        Me.btnDeshacerLista.Text = "Deshacer Estado ""Lista"""
        'btnDeshacerEstado
        Me.btnDeshacerEstado.Name = "btnDeshacerEstado"
        Me.btnDeshacerEstado.Size = New System.Drawing.Size(197, 22)
        Me.btnDeshacerEstado.Text = "Deshacer Estado"
        'btnEnviarMailOrdenLista
        Me.btnEnviarMailOrdenLista.Name = "btnEnviarMailOrdenLista"
        Me.btnEnviarMailOrdenLista.Size = New System.Drawing.Size(197, 22)
        Me.btnEnviarMailOrdenLista.Text = "Enviar Mail Orden Lista"
        'btnOperacionManual
        Me.btnOperacionManual.Name = "btnOperacionManual"
        Me.btnOperacionManual.Size = New System.Drawing.Size(197, 22)
        Me.btnOperacionManual.Text = "Registrar Operación"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(194, 6)
        'btnCopiarDNI
        Me.btnCopiarDNI.Name = "btnCopiarDNI"
        Me.btnCopiarDNI.Size = New System.Drawing.Size(197, 22)
        Me.btnCopiarDNI.Text = "Copiar DNI"
        'btnCopiarNroOrden
        Me.btnCopiarNroOrden.Name = "btnCopiarNroOrden"
        Me.btnCopiarNroOrden.Size = New System.Drawing.Size(197, 22)
        Me.btnCopiarNroOrden.Text = "Copiar Nro de Orden"
        'spcOrdDerecha
        Me.spcOrdDerecha.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcOrdDerecha.Location = New System.Drawing.Point(0, 0)
        Me.spcOrdDerecha.Name = "spcOrdDerecha"
        Me.spcOrdDerecha.Orientation = System.Windows.Forms.Orientation.Horizontal
        'spcOrdDerecha.Panel1
        Me.spcOrdDerecha.Panel1.Controls.Add(Me.lblTitOrden)
        Me.spcOrdDerecha.Panel1.Controls.Add(Me.Panel3)
        'spcOrdDerecha.Panel2
        Me.spcOrdDerecha.Panel2.Controls.Add(Me.spcOrdAbajo)
        Me.spcOrdDerecha.Size = New System.Drawing.Size(1016, 503)
        Me.spcOrdDerecha.SplitterDistance = 269
        Me.spcOrdDerecha.SplitterWidth = 8
        Me.spcOrdDerecha.TabIndex = 0
        'lblTitOrden
        Me.lblTitOrden.AutoSize = True
        Me.lblTitOrden.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitOrden.Location = New System.Drawing.Point(19, 4)
        Me.lblTitOrden.Name = "lblTitOrden"
        Me.lblTitOrden.Size = New System.Drawing.Size(42, 13)
        Me.lblTitOrden.TabIndex = 164
        Me.lblTitOrden.Text = "Orden"
        'Panel3
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.SplitObservaciones)
        Me.Panel3.Controls.Add(Me.btnImagenes)
        Me.Panel3.Controls.Add(Me.lblDevuelto)
        Me.Panel3.Controls.Add(Me.lblPrestamo)
        Me.Panel3.Controls.Add(Me.spcOrdProductos)
        Me.Panel3.Controls.Add(Me.lklEnvios)
        Me.Panel3.Controls.Add(Me.lklTareasOrden)
        Me.Panel3.Controls.Add(Me.lblFechaCliente)
        Me.Panel3.Controls.Add(Me.lblFechaTaller)
        Me.Panel3.Controls.Add(Me.lblFechaOrden)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Location = New System.Drawing.Point(0, 14)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1013, 258)
        Me.Panel3.TabIndex = 163
        'SplitObservaciones
        Me.SplitObservaciones.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitObservaciones.Location = New System.Drawing.Point(539, 3)
        Me.SplitObservaciones.Name = "SplitObservaciones"
        'SplitObservaciones.Panel1
        Me.SplitObservaciones.Panel1.Controls.Add(Me.gbxObservacionTaller)
        'SplitObservaciones.Panel2
        Me.SplitObservaciones.Panel2.Controls.Add(Me.gbxObservacionCliente)
        Me.SplitObservaciones.Size = New System.Drawing.Size(471, 83)
        Me.SplitObservaciones.SplitterDistance = 243
        Me.SplitObservaciones.TabIndex = 206
        'gbxObservacionTaller
        Me.gbxObservacionTaller.Controls.Add(Me.txtObservacionTaller)
        Me.gbxObservacionTaller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxObservacionTaller.Location = New System.Drawing.Point(0, 0)
        Me.gbxObservacionTaller.Name = "gbxObservacionTaller"
        Me.gbxObservacionTaller.Size = New System.Drawing.Size(243, 83)
        Me.gbxObservacionTaller.TabIndex = 0
        Me.gbxObservacionTaller.TabStop = False
        Me.gbxObservacionTaller.Text = "Observación Taller"
        'txtObservacionTaller
        Me.txtObservacionTaller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtObservacionTaller.Location = New System.Drawing.Point(3, 17)
        Me.txtObservacionTaller.Multiline = True
        Me.txtObservacionTaller.Name = "txtObservacionTaller"
        Me.txtObservacionTaller.ReadOnly = True
        Me.txtObservacionTaller.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtObservacionTaller.Size = New System.Drawing.Size(237, 63)
        Me.txtObservacionTaller.TabIndex = 0
        'gbxObservacionCliente
        Me.gbxObservacionCliente.Controls.Add(Me.txtObservacionCliente)
        Me.gbxObservacionCliente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxObservacionCliente.Location = New System.Drawing.Point(0, 0)
        Me.gbxObservacionCliente.Name = "gbxObservacionCliente"
        Me.gbxObservacionCliente.Size = New System.Drawing.Size(224, 83)
        Me.gbxObservacionCliente.TabIndex = 1
        Me.gbxObservacionCliente.TabStop = False
        Me.gbxObservacionCliente.Text = "Observación Cliente"
        'txtObservacionCliente
        Me.txtObservacionCliente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtObservacionCliente.Location = New System.Drawing.Point(3, 17)
        Me.txtObservacionCliente.Multiline = True
        Me.txtObservacionCliente.Name = "txtObservacionCliente"
        Me.txtObservacionCliente.ReadOnly = True
        Me.txtObservacionCliente.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtObservacionCliente.Size = New System.Drawing.Size(218, 63)
        Me.txtObservacionCliente.TabIndex = 1
        'btnImagenes
        Me.btnImagenes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImagenes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnImagenes.Location = New System.Drawing.Point(393, 10)
        Me.btnImagenes.Name = "btnImagenes"
        Me.btnImagenes.Size = New System.Drawing.Size(33, 23)
        Me.btnImagenes.TabIndex = 205
        Me.btnImagenes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnImagenes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ttp.SetToolTip(Me.btnImagenes, "Ver imagenes de orden de trabajo")
        Me.btnImagenes.UseVisualStyleBackColor = True
        'lblDevuelto
        Me.lblDevuelto.BackColor = System.Drawing.Color.ForestGreen
        Me.lblDevuelto.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevuelto.ForeColor = System.Drawing.Color.White
        Me.lblDevuelto.Location = New System.Drawing.Point(72, 67)
        Me.lblDevuelto.Name = "lblDevuelto"
        Me.lblDevuelto.Size = New System.Drawing.Size(60, 19)
        Me.lblDevuelto.TabIndex = 203
        Me.lblDevuelto.Text = "Devuelto"
        Me.lblDevuelto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblPrestamo
        Me.lblPrestamo.BackColor = System.Drawing.Color.Tomato
        Me.lblPrestamo.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrestamo.ForeColor = System.Drawing.Color.White
        Me.lblPrestamo.Location = New System.Drawing.Point(6, 67)
        Me.lblPrestamo.Name = "lblPrestamo"
        Me.lblPrestamo.Size = New System.Drawing.Size(60, 19)
        Me.lblPrestamo.TabIndex = 202
        Me.lblPrestamo.Text = "Préstamo"
        Me.lblPrestamo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'spcOrdProductos
        Me.spcOrdProductos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcOrdProductos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spcOrdProductos.Location = New System.Drawing.Point(2, 93)
        Me.spcOrdProductos.Name = "spcOrdProductos"
        'spcOrdProductos.Panel1
        Me.spcOrdProductos.Panel1.Controls.Add(Me.dgvProdOrden)
        'spcOrdProductos.Panel2
        Me.spcOrdProductos.Panel2.Controls.Add(Me.dgvPropiedades)
        Me.spcOrdProductos.Size = New System.Drawing.Size(1011, 165)
        Me.spcOrdProductos.SplitterDistance = 540
        Me.spcOrdProductos.SplitterWidth = 8
        Me.spcOrdProductos.TabIndex = 198
        'dgvProdOrden
        Me.dgvProdOrden.AllowUserToAddRows = False
        Me.dgvProdOrden.AllowUserToDeleteRows = False
        Me.dgvProdOrden.AllowUserToOrderColumns = True
        Me.dgvProdOrden.AllowUserToResizeRows = False
        DataGridViewCellStyle36.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle36.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle36.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvProdOrden.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle36
        Me.dgvProdOrden.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvProdOrden.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvProdOrden.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvProdOrden.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.codigo, Me.descripcion, Me.colProdMarca, Me.colPrecioProd})
        Me.dgvProdOrden.ContextMenuStrip = Me.cmsOrdenProducto
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle37.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProdOrden.DefaultCellStyle = DataGridViewCellStyle37
        Me.dgvProdOrden.Location = New System.Drawing.Point(0, 0)
        Me.dgvProdOrden.Name = "dgvProdOrden"
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle38.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvProdOrden.RowHeadersDefaultCellStyle = DataGridViewCellStyle38
        Me.dgvProdOrden.RowHeadersVisible = False
        DataGridViewCellStyle39.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvProdOrden.RowsDefaultCellStyle = DataGridViewCellStyle39
        Me.dgvProdOrden.RowTemplate.Height = 24
        Me.dgvProdOrden.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProdOrden.Size = New System.Drawing.Size(538, 163)
        Me.dgvProdOrden.TabIndex = 5
        'codigo
        Me.codigo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.codigo.DataPropertyName = "v_ProdCodBar"
        Me.codigo.HeaderText = "Código"
        Me.codigo.Name = "codigo"
        Me.codigo.ReadOnly = True
        Me.codigo.Width = 72
        'descripcion
        Me.descripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.descripcion.DataPropertyName = "v_ProdDescripcion"
        Me.descripcion.HeaderText = "Producto"
        Me.descripcion.Name = "descripcion"
        Me.descripcion.ReadOnly = True
        Me.descripcion.Width = 82
        'colProdMarca
        Me.colProdMarca.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colProdMarca.DataPropertyName = "v_ProdMarca"
        Me.colProdMarca.HeaderText = "Marca"
        Me.colProdMarca.Name = "colProdMarca"
        Me.colProdMarca.Width = 66
        'colPrecioProd
        Me.colPrecioProd.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPrecioProd.DataPropertyName = "precio_pactado"
        DataGridViewCellStyle40.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        DataGridViewCellStyle40.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle40.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.colPrecioProd.DefaultCellStyle = DataGridViewCellStyle40
        Me.colPrecioProd.HeaderText = "Precio"
        Me.colPrecioProd.Name = "colPrecioProd"
        Me.colPrecioProd.Visible = False
        'cmsOrdenProducto
        Me.cmsOrdenProducto.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOrdProdReingresar})
        Me.cmsOrdenProducto.Name = "cmsOrdenProducto"
        Me.cmsOrdenProducto.Size = New System.Drawing.Size(130, 26)
        'btnOrdProdReingresar
        Me.btnOrdProdReingresar.Name = "btnOrdProdReingresar"
        Me.btnOrdProdReingresar.Size = New System.Drawing.Size(129, 22)
        Me.btnOrdProdReingresar.Text = "Reingresar"
        'dgvPropiedades
        Me.dgvPropiedades.AllowUserToAddRows = False
        Me.dgvPropiedades.AllowUserToDeleteRows = False
        Me.dgvPropiedades.AllowUserToResizeColumns = False
        Me.dgvPropiedades.AllowUserToResizeRows = False
        Me.dgvPropiedades.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvPropiedades.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPropiedades.CausesValidation = False
        Me.dgvPropiedades.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvPropiedades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPropiedades.ColumnHeadersVisible = False
        Me.dgvPropiedades.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPropiedadDescripcion, Me.colPropiedadValor})
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle41.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle41.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle41.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle41.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle41.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle41.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPropiedades.DefaultCellStyle = DataGridViewCellStyle41
        Me.dgvPropiedades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPropiedades.Location = New System.Drawing.Point(0, 0)
        Me.dgvPropiedades.MultiSelect = False
        Me.dgvPropiedades.Name = "dgvPropiedades"
        Me.dgvPropiedades.ReadOnly = True
        Me.dgvPropiedades.RowHeadersVisible = False
        Me.dgvPropiedades.RowTemplate.Height = 17
        Me.dgvPropiedades.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPropiedades.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPropiedades.Size = New System.Drawing.Size(461, 163)
        Me.dgvPropiedades.StandardTab = True
        Me.dgvPropiedades.TabIndex = 0
        'colPropiedadDescripcion
        Me.colPropiedadDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPropiedadDescripcion.DataPropertyName = "descripcion"
        Me.colPropiedadDescripcion.HeaderText = "Propiedad"
        Me.colPropiedadDescripcion.Name = "colPropiedadDescripcion"
        Me.colPropiedadDescripcion.ReadOnly = True
        Me.colPropiedadDescripcion.Width = 5
        'colPropiedadValor
        Me.colPropiedadValor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPropiedadValor.DataPropertyName = "valor"
        Me.colPropiedadValor.HeaderText = "Valor"
        Me.colPropiedadValor.Name = "colPropiedadValor"
        Me.colPropiedadValor.ReadOnly = True
        Me.colPropiedadValor.Width = 5
        'lklEnvios
        Me.lklEnvios.ActiveLinkColor = System.Drawing.Color.IndianRed
        Me.lklEnvios.AutoSize = True
        Me.lklEnvios.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklEnvios.Location = New System.Drawing.Point(19, 10)
        Me.lklEnvios.Name = "lklEnvios"
        Me.lklEnvios.Size = New System.Drawing.Size(44, 13)
        Me.lklEnvios.TabIndex = 196
        Me.lklEnvios.TabStop = True
        Me.lklEnvios.Text = "Envíos"
        'lklTareasOrden
        Me.lklTareasOrden.ActiveLinkColor = System.Drawing.Color.IndianRed
        Me.lklTareasOrden.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lklTareasOrden.AutoSize = True
        Me.lklTareasOrden.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklTareasOrden.Location = New System.Drawing.Point(390, 67)
        Me.lklTareasOrden.Name = "lklTareasOrden"
        Me.lklTareasOrden.Size = New System.Drawing.Size(68, 13)
        Me.lklTareasOrden.TabIndex = 197
        Me.lklTareasOrden.TabStop = True
        Me.lklTareasOrden.Text = "Ver Tareas"
        'lblFechaCliente
        Me.lblFechaCliente.AutoEllipsis = True
        Me.lblFechaCliente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFechaCliente.Location = New System.Drawing.Point(212, 30)
        Me.lblFechaCliente.Name = "lblFechaCliente"
        Me.lblFechaCliente.Size = New System.Drawing.Size(76, 13)
        Me.lblFechaCliente.TabIndex = 169
        'lblFechaTaller
        Me.lblFechaTaller.AutoEllipsis = True
        Me.lblFechaTaller.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFechaTaller.Location = New System.Drawing.Point(71, 47)
        Me.lblFechaTaller.Name = "lblFechaTaller"
        Me.lblFechaTaller.Size = New System.Drawing.Size(80, 13)
        Me.lblFechaTaller.TabIndex = 170
        'lblFechaOrden
        Me.lblFechaOrden.AutoEllipsis = True
        Me.lblFechaOrden.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFechaOrden.Location = New System.Drawing.Point(71, 30)
        Me.lblFechaOrden.Name = "lblFechaOrden"
        Me.lblFechaOrden.Size = New System.Drawing.Size(80, 13)
        Me.lblFechaOrden.TabIndex = 171
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(19, 30)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(47, 13)
        Me.Label19.TabIndex = 166
        Me.Label19.Text = "Orden:"
        'Label32
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Red
        Me.Label32.Location = New System.Drawing.Point(157, 30)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(52, 13)
        Me.Label32.TabIndex = 167
        Me.Label32.Text = "Cliente:"
        'Label33
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Red
        Me.Label33.Location = New System.Drawing.Point(23, 47)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(43, 13)
        Me.Label33.TabIndex = 168
        Me.Label33.Text = "Taller:"
        'spcOrdAbajo
        Me.spcOrdAbajo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcOrdAbajo.Location = New System.Drawing.Point(0, 0)
        Me.spcOrdAbajo.Name = "spcOrdAbajo"
        Me.spcOrdAbajo.Orientation = System.Windows.Forms.Orientation.Horizontal
        'spcOrdAbajo.Panel1
        Me.spcOrdAbajo.Panel1.Controls.Add(Me.spcMatFor)
        'spcOrdAbajo.Panel2
        Me.spcOrdAbajo.Panel2.Controls.Add(Me.dgvTrabajosOrden)
        Me.spcOrdAbajo.Size = New System.Drawing.Size(1016, 226)
        Me.spcOrdAbajo.SplitterDistance = 94
        Me.spcOrdAbajo.SplitterWidth = 8
        Me.spcOrdAbajo.TabIndex = 0
        'spcMatFor
        Me.spcMatFor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMatFor.Location = New System.Drawing.Point(0, 0)
        Me.spcMatFor.Name = "spcMatFor"
        'spcMatFor.Panel1
        Me.spcMatFor.Panel1.Controls.Add(Me.dgvMateriales)
        'spcMatFor.Panel2
        Me.spcMatFor.Panel2.Controls.Add(Me.dgvFornituras)
        Me.spcMatFor.Size = New System.Drawing.Size(1016, 94)
        Me.spcMatFor.SplitterDistance = 541
        Me.spcMatFor.SplitterWidth = 8
        Me.spcMatFor.TabIndex = 0
        'dgvMateriales
        Me.dgvMateriales.AllowUserToAddRows = False
        Me.dgvMateriales.AllowUserToDeleteRows = False
        Me.dgvMateriales.AllowUserToOrderColumns = True
        Me.dgvMateriales.AllowUserToResizeRows = False
        DataGridViewCellStyle42.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle42.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle42.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle42.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle42.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvMateriales.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle42
        Me.dgvMateriales.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvMateriales.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMateriales.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colMatPromo, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18})
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle43.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle43.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle43.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle43.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle43.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle43.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMateriales.DefaultCellStyle = DataGridViewCellStyle43
        Me.dgvMateriales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMateriales.Location = New System.Drawing.Point(0, 0)
        Me.dgvMateriales.Name = "dgvMateriales"
        Me.dgvMateriales.ReadOnly = True
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle44.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle44.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle44.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMateriales.RowHeadersDefaultCellStyle = DataGridViewCellStyle44
        Me.dgvMateriales.RowHeadersVisible = False
        DataGridViewCellStyle45.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle45.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle45.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle45.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle45.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvMateriales.RowsDefaultCellStyle = DataGridViewCellStyle45
        Me.dgvMateriales.RowTemplate.Height = 24
        Me.dgvMateriales.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMateriales.Size = New System.Drawing.Size(541, 94)
        Me.dgvMateriales.TabIndex = 2
        'colMatPromo
        Me.colMatPromo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colMatPromo.HeaderText = ""
        Me.colMatPromo.Name = "colMatPromo"
        Me.colMatPromo.ReadOnly = True
        Me.colMatPromo.ToolTipText = "Garantía"
        Me.colMatPromo.Width = 20
        'DataGridViewTextBoxColumn13
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "v_Material"
        Me.DataGridViewTextBoxColumn13.HeaderText = "Material"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.Width = 77
        'DataGridViewTextBoxColumn14
        Me.DataGridViewTextBoxColumn14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "pertenece"
        Me.DataGridViewTextBoxColumn14.HeaderText = "Propiedad"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        Me.DataGridViewTextBoxColumn14.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn14.Width = 89
        'DataGridViewTextBoxColumn15
        Me.DataGridViewTextBoxColumn15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "cantidad"
        Me.DataGridViewTextBoxColumn15.HeaderText = "Gramos"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        Me.DataGridViewTextBoxColumn15.Width = 77
        'DataGridViewTextBoxColumn16
        Me.DataGridViewTextBoxColumn16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "vCotizacion"
        DataGridViewCellStyle46.Format = "C2"
        DataGridViewCellStyle46.NullValue = Nothing
        Me.DataGridViewTextBoxColumn16.DefaultCellStyle = DataGridViewCellStyle46
        Me.DataGridViewTextBoxColumn16.HeaderText = "P. Unit"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        Me.DataGridViewTextBoxColumn16.Visible = False
        'DataGridViewTextBoxColumn17
        Me.DataGridViewTextBoxColumn17.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn17.DataPropertyName = "bonificacion"
        DataGridViewCellStyle47.Format = "C2"
        DataGridViewCellStyle47.NullValue = Nothing
        Me.DataGridViewTextBoxColumn17.DefaultCellStyle = DataGridViewCellStyle47
        Me.DataGridViewTextBoxColumn17.HeaderText = "Desc"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        Me.DataGridViewTextBoxColumn17.Visible = False
        'DataGridViewTextBoxColumn18
        Me.DataGridViewTextBoxColumn18.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn18.DataPropertyName = "vSubTotal"
        DataGridViewCellStyle48.Format = "C2"
        DataGridViewCellStyle48.NullValue = Nothing
        Me.DataGridViewTextBoxColumn18.DefaultCellStyle = DataGridViewCellStyle48
        Me.DataGridViewTextBoxColumn18.HeaderText = "SubTotal"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        Me.DataGridViewTextBoxColumn18.Width = 81
        'dgvFornituras
        Me.dgvFornituras.AllowUserToAddRows = False
        Me.dgvFornituras.AllowUserToDeleteRows = False
        Me.dgvFornituras.AllowUserToOrderColumns = True
        Me.dgvFornituras.AllowUserToResizeRows = False
        DataGridViewCellStyle49.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle49.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle49.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle49.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle49.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvFornituras.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle49
        Me.dgvFornituras.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvFornituras.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvFornituras.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colForPromo, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn23})
        Me.dgvFornituras.ContextMenuStrip = Me.cmsFornituras
        DataGridViewCellStyle50.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle50.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle50.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle50.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle50.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle50.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle50.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFornituras.DefaultCellStyle = DataGridViewCellStyle50
        Me.dgvFornituras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFornituras.Location = New System.Drawing.Point(0, 0)
        Me.dgvFornituras.Name = "dgvFornituras"
        Me.dgvFornituras.ReadOnly = True
        DataGridViewCellStyle51.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle51.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle51.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle51.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle51.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle51.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle51.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFornituras.RowHeadersDefaultCellStyle = DataGridViewCellStyle51
        Me.dgvFornituras.RowHeadersVisible = False
        DataGridViewCellStyle52.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle52.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle52.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle52.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle52.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvFornituras.RowsDefaultCellStyle = DataGridViewCellStyle52
        Me.dgvFornituras.RowTemplate.Height = 24
        Me.dgvFornituras.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFornituras.Size = New System.Drawing.Size(467, 94)
        Me.dgvFornituras.TabIndex = 2
        'colForPromo
        Me.colForPromo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colForPromo.HeaderText = ""
        Me.colForPromo.Name = "colForPromo"
        Me.colForPromo.ReadOnly = True
        Me.colForPromo.ToolTipText = "Garantía"
        Me.colForPromo.Width = 20
        'DataGridViewTextBoxColumn19
        Me.DataGridViewTextBoxColumn19.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn19.DataPropertyName = "v_ProdCodBar"
        Me.DataGridViewTextBoxColumn19.HeaderText = "Código"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.ReadOnly = True
        Me.DataGridViewTextBoxColumn19.Width = 72
        'DataGridViewTextBoxColumn20
        Me.DataGridViewTextBoxColumn20.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn20.DataPropertyName = "v_ProdDescripcion"
        Me.DataGridViewTextBoxColumn20.HeaderText = "Fornitura"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.ReadOnly = True
        Me.DataGridViewTextBoxColumn20.Width = 83
        'DataGridViewTextBoxColumn21
        Me.DataGridViewTextBoxColumn21.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn21.DataPropertyName = "precio_pactado"
        DataGridViewCellStyle53.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        DataGridViewCellStyle53.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle53.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle53.Format = "C2"
        DataGridViewCellStyle53.NullValue = Nothing
        DataGridViewCellStyle53.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle53.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DataGridViewTextBoxColumn21.DefaultCellStyle = DataGridViewCellStyle53
        Me.DataGridViewTextBoxColumn21.HeaderText = "Precio"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.ReadOnly = True
        Me.DataGridViewTextBoxColumn21.Visible = False
        'DataGridViewTextBoxColumn22
        Me.DataGridViewTextBoxColumn22.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn22.DataPropertyName = "bonificacion"
        DataGridViewCellStyle54.Format = "C2"
        DataGridViewCellStyle54.NullValue = Nothing
        Me.DataGridViewTextBoxColumn22.DefaultCellStyle = DataGridViewCellStyle54
        Me.DataGridViewTextBoxColumn22.HeaderText = "Desc"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.ReadOnly = True
        Me.DataGridViewTextBoxColumn22.Visible = False
        'DataGridViewTextBoxColumn23
        Me.DataGridViewTextBoxColumn23.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn23.DataPropertyName = "vSubTotal"
        DataGridViewCellStyle55.Format = "C2"
        DataGridViewCellStyle55.NullValue = Nothing
        Me.DataGridViewTextBoxColumn23.DefaultCellStyle = DataGridViewCellStyle55
        Me.DataGridViewTextBoxColumn23.HeaderText = "SubTotal"
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        Me.DataGridViewTextBoxColumn23.ReadOnly = True
        Me.DataGridViewTextBoxColumn23.Width = 81
        'cmsFornituras
        Me.cmsFornituras.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFornituraReal})
        Me.cmsFornituras.Name = "cmsFornituras"
        Me.cmsFornituras.Size = New System.Drawing.Size(148, 26)
        'btnFornituraReal
        Me.btnFornituraReal.Name = "btnFornituraReal"
        Me.btnFornituraReal.Size = New System.Drawing.Size(147, 22)
        Me.btnFornituraReal.Text = "Fornitura Real"
        'dgvTrabajosOrden
        Me.dgvTrabajosOrden.AllowUserToAddRows = False
        Me.dgvTrabajosOrden.AllowUserToDeleteRows = False
        Me.dgvTrabajosOrden.AllowUserToOrderColumns = True
        Me.dgvTrabajosOrden.AllowUserToResizeRows = False
        DataGridViewCellStyle56.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle56.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle56.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle56.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle56.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvTrabajosOrden.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle56
        Me.dgvTrabajosOrden.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvTrabajosOrden.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTrabajosOrden.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTrabPromoProv, Me.colTrabPromoCli, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn31, Me.colOrdTrabObservacion})
        DataGridViewCellStyle57.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle57.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle57.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle57.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle57.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle57.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle57.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTrabajosOrden.DefaultCellStyle = DataGridViewCellStyle57
        Me.dgvTrabajosOrden.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTrabajosOrden.Location = New System.Drawing.Point(0, 0)
        Me.dgvTrabajosOrden.Name = "dgvTrabajosOrden"
        Me.dgvTrabajosOrden.ReadOnly = True
        DataGridViewCellStyle58.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle58.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle58.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle58.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle58.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle58.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle58.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTrabajosOrden.RowHeadersDefaultCellStyle = DataGridViewCellStyle58
        Me.dgvTrabajosOrden.RowHeadersVisible = False
        DataGridViewCellStyle59.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle59.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle59.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle59.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle59.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvTrabajosOrden.RowsDefaultCellStyle = DataGridViewCellStyle59
        Me.dgvTrabajosOrden.RowTemplate.Height = 24
        Me.dgvTrabajosOrden.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrabajosOrden.Size = New System.Drawing.Size(1016, 124)
        Me.dgvTrabajosOrden.TabIndex = 2
        'colTrabPromoProv
        Me.colTrabPromoProv.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colTrabPromoProv.HeaderText = ""
        Me.colTrabPromoProv.Name = "colTrabPromoProv"
        Me.colTrabPromoProv.ReadOnly = True
        Me.colTrabPromoProv.ToolTipText = "Garantía Taller"
        Me.colTrabPromoProv.Width = 20
        'colTrabPromoCli
        Me.colTrabPromoCli.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colTrabPromoCli.HeaderText = ""
        Me.colTrabPromoCli.Name = "colTrabPromoCli"
        Me.colTrabPromoCli.ReadOnly = True
        Me.colTrabPromoCli.ToolTipText = "Garantía Cliente"
        Me.colTrabPromoCli.Width = 20
        'DataGridViewTextBoxColumn24
        Me.DataGridViewTextBoxColumn24.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn24.DataPropertyName = "v_codigoTrab"
        Me.DataGridViewTextBoxColumn24.HeaderText = "Código"
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        Me.DataGridViewTextBoxColumn24.ReadOnly = True
        Me.DataGridViewTextBoxColumn24.Width = 72
        'DataGridViewTextBoxColumn25
        Me.DataGridViewTextBoxColumn25.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn25.DataPropertyName = "v_TrabajoObservacion"
        Me.DataGridViewTextBoxColumn25.HeaderText = "Trabajo"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.ReadOnly = True
        Me.DataGridViewTextBoxColumn25.Width = 75
        'DataGridViewTextBoxColumn26
        Me.DataGridViewTextBoxColumn26.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn26.DataPropertyName = "v_costoPesosJC"
        Me.DataGridViewTextBoxColumn26.HeaderText = "Costo"
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        Me.DataGridViewTextBoxColumn26.ReadOnly = True
        Me.DataGridViewTextBoxColumn26.Visible = False
        'DataGridViewTextBoxColumn27
        Me.DataGridViewTextBoxColumn27.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn27.DataPropertyName = "vBonificacionProveedorJC"
        Me.DataGridViewTextBoxColumn27.HeaderText = "Desc Prov"
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        Me.DataGridViewTextBoxColumn27.ReadOnly = True
        Me.DataGridViewTextBoxColumn27.Visible = False
        'DataGridViewTextBoxColumn28
        Me.DataGridViewTextBoxColumn28.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn28.DataPropertyName = "vSubTotalCostoJC"
        Me.DataGridViewTextBoxColumn28.HeaderText = "Costo Final"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.ReadOnly = True
        Me.DataGridViewTextBoxColumn28.Width = 95
        'DataGridViewTextBoxColumn29
        Me.DataGridViewTextBoxColumn29.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn29.DataPropertyName = "precio_pactado"
        DataGridViewCellStyle60.Format = "C2"
        DataGridViewCellStyle60.NullValue = Nothing
        Me.DataGridViewTextBoxColumn29.DefaultCellStyle = DataGridViewCellStyle60
        Me.DataGridViewTextBoxColumn29.HeaderText = "Precio"
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        Me.DataGridViewTextBoxColumn29.ReadOnly = True
        Me.DataGridViewTextBoxColumn29.Visible = False
        'DataGridViewTextBoxColumn30
        Me.DataGridViewTextBoxColumn30.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn30.DataPropertyName = "bonificacion_cliente"
        DataGridViewCellStyle61.Format = "C2"
        DataGridViewCellStyle61.NullValue = Nothing
        Me.DataGridViewTextBoxColumn30.DefaultCellStyle = DataGridViewCellStyle61
        Me.DataGridViewTextBoxColumn30.HeaderText = "Desc Cli"
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        Me.DataGridViewTextBoxColumn30.ReadOnly = True
        Me.DataGridViewTextBoxColumn30.Visible = False
        'DataGridViewTextBoxColumn31
        Me.DataGridViewTextBoxColumn31.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn31.DataPropertyName = "vSubTotalPrecio"
        DataGridViewCellStyle62.Format = "C2"
        DataGridViewCellStyle62.NullValue = Nothing
        Me.DataGridViewTextBoxColumn31.DefaultCellStyle = DataGridViewCellStyle62
        Me.DataGridViewTextBoxColumn31.HeaderText = "Precio Final"
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.ReadOnly = True
        Me.DataGridViewTextBoxColumn31.Width = 97
        'colOrdTrabObservacion
        Me.colOrdTrabObservacion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdTrabObservacion.DataPropertyName = "observacion"
        Me.colOrdTrabObservacion.HeaderText = "Observaciones"
        Me.colOrdTrabObservacion.Name = "colOrdTrabObservacion"
        Me.colOrdTrabObservacion.ReadOnly = True
        Me.colOrdTrabObservacion.Width = 116
        'GroupBox1
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanel2)
        Me.GroupBox1.Controls.Add(Me.lklEntregada)
        Me.GroupBox1.Controls.Add(Me.btnOrdBuscar)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.lklIngresada)
        Me.GroupBox1.Controls.Add(Me.lklEnviada)
        Me.GroupBox1.Controls.Add(Me.lklNoEntregadas)
        Me.GroupBox1.Controls.Add(Me.lklLista)
        Me.GroupBox1.Controls.Add(Me.lklTransito)
        Me.GroupBox1.Controls.Add(Me.lklRecibida)
        Me.GroupBox1.Controls.Add(Me.lklLogistica)
        Me.GroupBox1.Controls.Add(Me.dtpDesdeOrd)
        Me.GroupBox1.Controls.Add(Me.lblDesdeOrd)
        Me.GroupBox1.Controls.Add(Me.dtpHastaOrd)
        Me.GroupBox1.Controls.Add(Me.lblHastaOrd)
        Me.GroupBox1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1244, 48)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Buscar"
        'FlowLayoutPanel2
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(3, 54)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(1241, 32)
        Me.FlowLayoutPanel2.TabIndex = 24
        'lklEntregada
        Me.lklEntregada.ActiveLinkColor = System.Drawing.Color.SteelBlue
        Me.lklEntregada.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lklEntregada.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklEntregada.Location = New System.Drawing.Point(491, 17)
        Me.lklEntregada.Name = "lklEntregada"
        Me.lklEntregada.Size = New System.Drawing.Size(102, 27)
        Me.lklEntregada.TabIndex = 193
        Me.lklEntregada.TabStop = True
        Me.lklEntregada.Tag = """ENTREGADA"""
        Me.lklEntregada.Text = "Entregadas"
        Me.lklEntregada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ttp.SetToolTip(Me.lklEntregada, "Órdenes que ya fueron entregadas al cliente")
        Me.lklEntregada.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        'btnOrdBuscar
        Me.btnOrdBuscar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrdBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnOrdBuscar.Location = New System.Drawing.Point(959, 14)
        Me.btnOrdBuscar.Name = "btnOrdBuscar"
        Me.btnOrdBuscar.Size = New System.Drawing.Size(30, 26)
        Me.btnOrdBuscar.TabIndex = 206
        Me.btnOrdBuscar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOrdBuscar.UseVisualStyleBackColor = True
        'Label36
        Me.Label36.AutoSize = True
        Me.Label36.ForeColor = System.Drawing.Color.White
        Me.Label36.Location = New System.Drawing.Point(593, 19)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(12, 13)
        Me.Label36.TabIndex = 192
        Me.Label36.Text = "|"
        'Label31
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.Color.White
        Me.Label31.Location = New System.Drawing.Point(481, 19)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(12, 13)
        Me.Label31.TabIndex = 192
        Me.Label31.Text = "|"
        'Label30
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.Color.White
        Me.Label30.Location = New System.Drawing.Point(411, 19)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(12, 13)
        Me.Label30.TabIndex = 192
        Me.Label30.Text = "|"
        'Label29
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.Color.White
        Me.Label29.Location = New System.Drawing.Point(316, 19)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(12, 13)
        Me.Label29.TabIndex = 192
        Me.Label29.Text = "|"
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(225, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 192
        Me.Label7.Text = "|"
        'Label28
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(108, 19)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(12, 13)
        Me.Label28.TabIndex = 192
        Me.Label28.Text = "|"
        'lklIngresada
        Me.lklIngresada.ActiveLinkColor = System.Drawing.Color.SteelBlue
        Me.lklIngresada.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lklIngresada.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklIngresada.Location = New System.Drawing.Point(4, 17)
        Me.lklIngresada.Name = "lklIngresada"
        Me.lklIngresada.Size = New System.Drawing.Size(105, 27)
        Me.lklIngresada.TabIndex = 194
        Me.lklIngresada.TabStop = True
        Me.lklIngresada.Tag = """INGRESADA"",""REINGRESADA"""
        Me.lklIngresada.Text = "Ingresadas"
        Me.lklIngresada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ttp.SetToolTip(Me.lklIngresada, "Órdenes recién tomadas de los clientes")
        Me.lklIngresada.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        'lklEnviada
        Me.lklEnviada.ActiveLinkColor = System.Drawing.Color.SteelBlue
        Me.lklEnviada.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lklEnviada.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklEnviada.Location = New System.Drawing.Point(235, 17)
        Me.lklEnviada.Name = "lklEnviada"
        Me.lklEnviada.Size = New System.Drawing.Size(81, 27)
        Me.lklEnviada.TabIndex = 193
        Me.lklEnviada.TabStop = True
        Me.lklEnviada.Tag = """ENVIADA"""
        Me.lklEnviada.Text = "Enviadas"
        Me.lklEnviada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ttp.SetToolTip(Me.lklEnviada, "Órdenes que fueron enviadas a un taller o una sucursal")
        Me.lklEnviada.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        'lklNoEntregadas
        Me.lklNoEntregadas.ActiveLinkColor = System.Drawing.Color.SteelBlue
        Me.lklNoEntregadas.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lklNoEntregadas.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklNoEntregadas.Location = New System.Drawing.Point(604, 17)
        Me.lklNoEntregadas.Name = "lklNoEntregadas"
        Me.lklNoEntregadas.Size = New System.Drawing.Size(58, 27)
        Me.lklNoEntregadas.TabIndex = 193
        Me.lklNoEntregadas.TabStop = True
        Me.lklNoEntregadas.Tag = ""
        Me.lklNoEntregadas.Text = "Todas"
        Me.lklNoEntregadas.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ttp.SetToolTip(Me.lklNoEntregadas, "Todas las órdenes que no fueron entregadas aún")
        Me.lklNoEntregadas.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        'lklLista
        Me.lklLista.ActiveLinkColor = System.Drawing.Color.SteelBlue
        Me.lklLista.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lklLista.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklLista.Location = New System.Drawing.Point(422, 17)
        Me.lklLista.Name = "lklLista"
        Me.lklLista.Size = New System.Drawing.Size(60, 27)
        Me.lklLista.TabIndex = 193
        Me.lklLista.TabStop = True
        Me.lklLista.Tag = """LISTA PARA ENTREGA"""
        Me.lklLista.Text = "Listas"
        Me.lklLista.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ttp.SetToolTip(Me.lklLista, "Órdenes que están listas para entregarse al cliente")
        Me.lklLista.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        'lklTransito
        Me.lklTransito.ActiveLinkColor = System.Drawing.Color.SteelBlue
        Me.lklTransito.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lklTransito.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lklTransito.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklTransito.Location = New System.Drawing.Point(1161, 17)
        Me.lklTransito.Name = "lklTransito"
        Me.lklTransito.Size = New System.Drawing.Size(79, 27)
        Me.lklTransito.TabIndex = 193
        Me.lklTransito.TabStop = True
        Me.lklTransito.Tag = """TRANSITO"""
        Me.lklTransito.Text = "Tránsito"
        Me.lklTransito.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ttp.SetToolTip(Me.lklTransito, "Órdenes de otra sucursal que actualmente están aquí")
        Me.lklTransito.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        'lklRecibida
        Me.lklRecibida.ActiveLinkColor = System.Drawing.Color.SteelBlue
        Me.lklRecibida.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lklRecibida.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklRecibida.Location = New System.Drawing.Point(326, 17)
        Me.lklRecibida.Name = "lklRecibida"
        Me.lklRecibida.Size = New System.Drawing.Size(85, 27)
        Me.lklRecibida.TabIndex = 193
        Me.lklRecibida.TabStop = True
        Me.lklRecibida.Tag = """RECIBIDA"""
        Me.lklRecibida.Text = "Recibidas"
        Me.lklRecibida.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ttp.SetToolTip(Me.lklRecibida, "Órdenes que fueron recibidas de un taller o una sucursal")
        Me.lklRecibida.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        'lklLogistica
        Me.lklLogistica.ActiveLinkColor = System.Drawing.Color.SteelBlue
        Me.lklLogistica.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lklLogistica.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.lklLogistica.Location = New System.Drawing.Point(118, 17)
        Me.lklLogistica.Name = "lklLogistica"
        Me.lklLogistica.Size = New System.Drawing.Size(107, 27)
        Me.lklLogistica.TabIndex = 193
        Me.lklLogistica.TabStop = True
        Me.lklLogistica.Tag = """EN LOGISTICA"""
        Me.lklLogistica.Text = "En Logística"
        Me.lklLogistica.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ttp.SetToolTip(Me.lklLogistica, "Órdenes que ingresaron y necesitan control de calidad")
        Me.lklLogistica.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        'dtpDesdeOrd
        Me.dtpDesdeOrd.CalendarFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDesdeOrd.CustomFormat = "dd/MM/yyyy hh:mm:ss tt"
        Me.dtpDesdeOrd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDesdeOrd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDesdeOrd.Location = New System.Drawing.Point(719, 16)
        Me.dtpDesdeOrd.MinDate = New Date(2011, 1, 1, 0, 0, 0, 0)
        Me.dtpDesdeOrd.Name = "dtpDesdeOrd"
        Me.dtpDesdeOrd.Size = New System.Drawing.Size(95, 21)
        Me.dtpDesdeOrd.TabIndex = 183
        Me.dtpDesdeOrd.Value = New Date(2011, 7, 20, 10, 27, 6, 0)
        'lblDesdeOrd
        Me.lblDesdeOrd.AutoSize = True
        Me.lblDesdeOrd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesdeOrd.Location = New System.Drawing.Point(670, 20)
        Me.lblDesdeOrd.Name = "lblDesdeOrd"
        Me.lblDesdeOrd.Size = New System.Drawing.Size(48, 13)
        Me.lblDesdeOrd.TabIndex = 186
        Me.lblDesdeOrd.Text = "Desde:"
        'dtpHastaOrd
        Me.dtpHastaOrd.CalendarFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpHastaOrd.CustomFormat = "dd/MM/yyyy hh:mm:ss tt"
        Me.dtpHastaOrd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpHastaOrd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpHastaOrd.Location = New System.Drawing.Point(860, 16)
        Me.dtpHastaOrd.Name = "dtpHastaOrd"
        Me.dtpHastaOrd.Size = New System.Drawing.Size(95, 21)
        Me.dtpHastaOrd.TabIndex = 184
        'lblHastaOrd
        Me.lblHastaOrd.AutoSize = True
        Me.lblHastaOrd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHastaOrd.Location = New System.Drawing.Point(815, 20)
        Me.lblHastaOrd.Name = "lblHastaOrd"
        Me.lblHastaOrd.Size = New System.Drawing.Size(44, 13)
        Me.lblHastaOrd.TabIndex = 185
        Me.lblHastaOrd.Text = "Hasta:"
        'tmrOrdenT
        Me.tmrOrdenT.Interval = 5000
        'cmsOrdenes_Cli
        Me.cmsOrdenes_Cli.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSeniarOrden_Cli, Me.btnSeniarOrden_Cli_PruebaV, Me.btnModificarOrden_Cli, Me.btnSuspender_Cli, Me.btnOrdListaParaEntrega_Cli, Me.btnPreFacturaOrden_Cli, Me.btnReingresarOrden_Cli, Me.btnImprimirOrden_Cli, Me.btnNuevaTarea_Cli, Me.btnAgregarDialogo_Cli, Me.btnServicioAgilOrden_Cli, Me.btnEstadoPendiente_Cli, Me.btnSituacion_Cli, Me.btnDeshacerLista_Cli})
        Me.cmsOrdenes_Cli.Name = "cmsOrdenes"
        Me.cmsOrdenes_Cli.Size = New System.Drawing.Size(198, 312)
        'btnSeniarOrden_Cli
        Me.btnSeniarOrden_Cli.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSeniarOrden_Cli.Name = "btnSeniarOrden_Cli"
        Me.btnSeniarOrden_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnSeniarOrden_Cli.Text = "Señar Servicio"
        'btnSeniarOrden_Cli_PruebaV
        Me.btnSeniarOrden_Cli_PruebaV.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSeniarOrden_Cli_PruebaV.Name = "btnSeniarOrden_Cli_PruebaV"
        Me.btnSeniarOrden_Cli_PruebaV.Size = New System.Drawing.Size(197, 22)
        Me.btnSeniarOrden_Cli_PruebaV.Text = "Señar Servicio (Prueba)"
        'btnModificarOrden_Cli
        Me.btnModificarOrden_Cli.Name = "btnModificarOrden_Cli"
        Me.btnModificarOrden_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnModificarOrden_Cli.Text = "Modificar"
        'btnSuspender_Cli
        Me.btnSuspender_Cli.Name = "btnSuspender_Cli"
        Me.btnSuspender_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnSuspender_Cli.Text = "Suspender Servicio"
        'btnOrdListaParaEntrega_Cli
        Me.btnOrdListaParaEntrega_Cli.Name = "btnOrdListaParaEntrega_Cli"
        Me.btnOrdListaParaEntrega_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnOrdListaParaEntrega_Cli.Text = "Lista para Entrega"
        'btnPreFacturaOrden_Cli
        Me.btnPreFacturaOrden_Cli.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrefactura_Cli, Me.btnPrefacturaOtraEnt_Cli})
        Me.btnPreFacturaOrden_Cli.Name = "btnPreFacturaOrden_Cli"
        Me.btnPreFacturaOrden_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnPreFacturaOrden_Cli.Text = "Prefactura"
        'btnPrefactura_Cli
        Me.btnPrefactura_Cli.Name = "btnPrefactura_Cli"
        Me.btnPrefactura_Cli.Size = New System.Drawing.Size(160, 22)
        Me.btnPrefactura_Cli.Text = "Para el cliente"
        'btnPrefacturaOtraEnt_Cli
        Me.btnPrefacturaOtraEnt_Cli.Name = "btnPrefacturaOtraEnt_Cli"
        Me.btnPrefacturaOtraEnt_Cli.Size = New System.Drawing.Size(160, 22)
        Me.btnPrefacturaOtraEnt_Cli.Text = "Para otro cliente"
        'btnReingresarOrden_Cli
        Me.btnReingresarOrden_Cli.Name = "btnReingresarOrden_Cli"
        Me.btnReingresarOrden_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnReingresarOrden_Cli.Text = "Reingresar"
        'btnImprimirOrden_Cli
        Me.btnImprimirOrden_Cli.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnImprimirOrdenCliente_Cli, Me.btnImprimirOrdenTaller_Cli, Me.btnImprimirAmbos_Cli, Me.btnOrdConstanciaRetiro_Cli})
        Me.btnImprimirOrden_Cli.Name = "btnImprimirOrden_Cli"
        Me.btnImprimirOrden_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnImprimirOrden_Cli.Text = "Imprimir"
        'btnImprimirOrdenCliente_Cli
        Me.btnImprimirOrdenCliente_Cli.Name = "btnImprimirOrdenCliente_Cli"
        Me.btnImprimirOrdenCliente_Cli.Size = New System.Drawing.Size(229, 22)
        Me.btnImprimirOrdenCliente_Cli.Text = "Comprobante Cliente"
        'btnImprimirOrdenTaller_Cli
        Me.btnImprimirOrdenTaller_Cli.Name = "btnImprimirOrdenTaller_Cli"
        Me.btnImprimirOrdenTaller_Cli.Size = New System.Drawing.Size(229, 22)
        Me.btnImprimirOrdenTaller_Cli.Text = "Comprobante Taller"
        'btnImprimirAmbos_Cli
        Me.btnImprimirAmbos_Cli.Name = "btnImprimirAmbos_Cli"
        Me.btnImprimirAmbos_Cli.Size = New System.Drawing.Size(229, 22)
        Me.btnImprimirAmbos_Cli.Text = "Comprobante Cliente y Taller"
        'btnOrdConstanciaRetiro_Cli
        Me.btnOrdConstanciaRetiro_Cli.Name = "btnOrdConstanciaRetiro_Cli"
        Me.btnOrdConstanciaRetiro_Cli.Size = New System.Drawing.Size(229, 22)
        Me.btnOrdConstanciaRetiro_Cli.Text = "Constancia de Retiro"
        'btnNuevaTarea_Cli
        Me.btnNuevaTarea_Cli.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNuevaTareaCliente_Cli, Me.btnNuevaTareaTaller_Cli})
        Me.btnNuevaTarea_Cli.Name = "btnNuevaTarea_Cli"
        Me.btnNuevaTarea_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnNuevaTarea_Cli.Text = "Nueva Tarea"
        'btnNuevaTareaCliente_Cli
        Me.btnNuevaTareaCliente_Cli.Name = "btnNuevaTareaCliente_Cli"
        Me.btnNuevaTareaCliente_Cli.Size = New System.Drawing.Size(166, 22)
        Me.btnNuevaTareaCliente_Cli.Text = "Tarea con Cliente"
        'btnNuevaTareaTaller_Cli
        Me.btnNuevaTareaTaller_Cli.Name = "btnNuevaTareaTaller_Cli"
        Me.btnNuevaTareaTaller_Cli.Size = New System.Drawing.Size(166, 22)
        Me.btnNuevaTareaTaller_Cli.Text = "Tarea con Taller"
        'btnAgregarDialogo_Cli
        Me.btnAgregarDialogo_Cli.Name = "btnAgregarDialogo_Cli"
        Me.btnAgregarDialogo_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnAgregarDialogo_Cli.Text = "Agregar Diálogo"
        'btnServicioAgilOrden_Cli
        Me.btnServicioAgilOrden_Cli.Name = "btnServicioAgilOrden_Cli"
        Me.btnServicioAgilOrden_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnServicioAgilOrden_Cli.Text = "Servicio Ágil"
        'btnEstadoPendiente_Cli
        Me.btnEstadoPendiente_Cli.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNuevoMotivoPendiente_Cli})
        Me.btnEstadoPendiente_Cli.Name = "btnEstadoPendiente_Cli"
        Me.btnEstadoPendiente_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnEstadoPendiente_Cli.Text = "Estado Pendiente"
        'btnNuevoMotivoPendiente_Cli
        Me.btnNuevoMotivoPendiente_Cli.Name = "btnNuevoMotivoPendiente_Cli"
        Me.btnNuevoMotivoPendiente_Cli.Size = New System.Drawing.Size(150, 22)
        Me.btnNuevoMotivoPendiente_Cli.Text = "Nuevo Motivo"
        'btnSituacion_Cli
        Me.btnSituacion_Cli.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNuevaSituacion_Cli})
        Me.btnSituacion_Cli.Name = "btnSituacion_Cli"
        Me.btnSituacion_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnSituacion_Cli.Text = "Situación"
        'btnNuevaSituacion_Cli
        Me.btnNuevaSituacion_Cli.Name = "btnNuevaSituacion_Cli"
        Me.btnNuevaSituacion_Cli.Size = New System.Drawing.Size(160, 22)
        Me.btnNuevaSituacion_Cli.Text = "Nueva Situación"
        'btnDeshacerLista_Cli
        Me.btnDeshacerLista_Cli.Name = "btnDeshacerLista_Cli"
        Me.btnDeshacerLista_Cli.Size = New System.Drawing.Size(197, 22)
        Me.btnDeshacerLista_Cli.Text = "Deshacer Estado ""Lista"""
        'cmsOrdenes_Prov
        Me.cmsOrdenes_Prov.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModificarOrden_Prov, Me.btnAnular_Prov, Me.btnImprimirOrden_Prov, Me.btnNuevaTarea_Prov, Me.btnAgregarDialogo_Prov, Me.btnEstadoPendiente_Prov, Me.btnSituacion_Prov, Me.btnControlCalidad_Prov, Me.btnDeshacerLista_Prov})
        Me.cmsOrdenes_Prov.Name = "cmsOrdenes"
        Me.cmsOrdenes_Prov.Size = New System.Drawing.Size(198, 202)
        'btnModificarOrden_Prov
        Me.btnModificarOrden_Prov.Name = "btnModificarOrden_Prov"
        Me.btnModificarOrden_Prov.Size = New System.Drawing.Size(197, 22)
        Me.btnModificarOrden_Prov.Text = "Modificar Orden"
        'btnAnular_Prov
        Me.btnAnular_Prov.Name = "btnAnular_Prov"
        Me.btnAnular_Prov.Size = New System.Drawing.Size(197, 22)
        Me.btnAnular_Prov.Text = "Anular"
        'btnImprimirOrden_Prov
        Me.btnImprimirOrden_Prov.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnImprimirTaller_Prov, Me.btnImprimirEnvio_Prov, Me.btnImprimirRecepcion_Prov})
        Me.btnImprimirOrden_Prov.Name = "btnImprimirOrden_Prov"
        Me.btnImprimirOrden_Prov.Size = New System.Drawing.Size(197, 22)
        Me.btnImprimirOrden_Prov.Text = "Reimprimir"
        'btnImprimirTaller_Prov
        Me.btnImprimirTaller_Prov.Name = "btnImprimirTaller_Prov"
        Me.btnImprimirTaller_Prov.Size = New System.Drawing.Size(255, 22)
        Me.btnImprimirTaller_Prov.Text = "Comprobante de Orden paraTaller"
        'btnImprimirEnvio_Prov
        Me.btnImprimirEnvio_Prov.Name = "btnImprimirEnvio_Prov"
        Me.btnImprimirEnvio_Prov.Size = New System.Drawing.Size(255, 22)
        Me.btnImprimirEnvio_Prov.Text = "Comprobante de Envío"
        'btnImprimirRecepcion_Prov
        Me.btnImprimirRecepcion_Prov.Name = "btnImprimirRecepcion_Prov"
        Me.btnImprimirRecepcion_Prov.Size = New System.Drawing.Size(255, 22)
        Me.btnImprimirRecepcion_Prov.Text = "Comprobante de Recepción"
        'btnNuevaTarea_Prov
        Me.btnNuevaTarea_Prov.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNuevaTareaCliente_Prov, Me.btnNuevaTareaTaller_Prov})
        Me.btnNuevaTarea_Prov.Name = "btnNuevaTarea_Prov"
        Me.btnNuevaTarea_Prov.Size = New System.Drawing.Size(197, 22)
        Me.btnNuevaTarea_Prov.Text = "Nueva Tarea"
        'btnNuevaTareaCliente_Prov
        Me.btnNuevaTareaCliente_Prov.Name = "btnNuevaTareaCliente_Prov"
        Me.btnNuevaTareaCliente_Prov.Size = New System.Drawing.Size(166, 22)
        Me.btnNuevaTareaCliente_Prov.Text = "Tarea con Taller"
        'btnNuevaTareaTaller_Prov
        Me.btnNuevaTareaTaller_Prov.Name = "btnNuevaTareaTaller_Prov"
        Me.btnNuevaTareaTaller_Prov.Size = New System.Drawing.Size(166, 22)
        Me.btnNuevaTareaTaller_Prov.Text = "Tarea con Cliente"
        'btnAgregarDialogo_Prov
        Me.btnAgregarDialogo_Prov.Name = "btnAgregarDialogo_Prov"
        Me.btnAgregarDialogo_Prov.Size = New System.Drawing.Size(197, 22)
        Me.btnAgregarDialogo_Prov.Text = "Agregar Diálogo"
        'btnEstadoPendiente_Prov
        Me.btnEstadoPendiente_Prov.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNuevoMotivoPendiente_Prov})
        Me.btnEstadoPendiente_Prov.Name = "btnEstadoPendiente_Prov"
        Me.btnEstadoPendiente_Prov.Size = New System.Drawing.Size(197, 22)
        Me.btnEstadoPendiente_Prov.Text = "Estado Pendiente"
        'btnNuevoMotivoPendiente_Prov
        Me.btnNuevoMotivoPendiente_Prov.Name = "btnNuevoMotivoPendiente_Prov"
        Me.btnNuevoMotivoPendiente_Prov.Size = New System.Drawing.Size(150, 22)
        Me.btnNuevoMotivoPendiente_Prov.Text = "Nuevo Motivo"
        'btnSituacion_Prov
        Me.btnSituacion_Prov.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNuevaSituacion_Prov})
        Me.btnSituacion_Prov.Name = "btnSituacion_Prov"
        Me.btnSituacion_Prov.Size = New System.Drawing.Size(197, 22)
        Me.btnSituacion_Prov.Text = "Situación"
        'btnNuevaSituacion_Prov
        Me.btnNuevaSituacion_Prov.Name = "btnNuevaSituacion_Prov"
        Me.btnNuevaSituacion_Prov.Size = New System.Drawing.Size(160, 22)
        Me.btnNuevaSituacion_Prov.Text = "Nueva Situación"
        'btnControlCalidad_Prov
        Me.btnControlCalidad_Prov.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem14})
        Me.btnControlCalidad_Prov.Name = "btnControlCalidad_Prov"
        Me.btnControlCalidad_Prov.Size = New System.Drawing.Size(197, 22)
        Me.btnControlCalidad_Prov.Text = "Control de Calidad"
        'ToolStripMenuItem14
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(117, 22)
        Me.ToolStripMenuItem14.Text = "Finalizar"
        'btnDeshacerLista_Prov
        Me.btnDeshacerLista_Prov.Name = "btnDeshacerLista_Prov"
        Me.btnDeshacerLista_Prov.Size = New System.Drawing.Size(197, 22)
        Me.btnDeshacerLista_Prov.Text = "Deshacer Estado ""Lista"""
        'FrmAdmOrdenesTrabajo
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1268, 701)
        Me.Controls.Add(Me.tbcOrdenes)
        Me.Name = "FrmAdmOrdenesTrabajo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Órdenes de Trabajo"
        Me.tbcOrdenes.ResumeLayout(False)
        Me.tbpOrdenes.ResumeLayout(False)
        Me.grbFiltrosAgrupados.ResumeLayout(False)
        Me.flpFiltrosAgrupados.ResumeLayout(False)
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.FlowLayoutPanel4.PerformLayout()
        Me.tsOrdAcciones.ResumeLayout(False)
        Me.tsOrdAcciones.PerformLayout()
        Me.spcOrdFiltros.Panel1.ResumeLayout(False)
        Me.spcOrdFiltros.Panel1.PerformLayout()
        Me.spcOrdFiltros.Panel2.ResumeLayout(False)
        Me.spcOrdFiltros.Panel2.PerformLayout()
        CType(Me.spcOrdFiltros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcOrdFiltros.ResumeLayout(False)
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.spcOrdFiltrosDcha.Panel1.ResumeLayout(False)
        Me.spcOrdFiltrosDcha.Panel1.PerformLayout()
        Me.spcOrdFiltrosDcha.Panel2.ResumeLayout(False)
        Me.spcOrdFiltrosDcha.Panel2.PerformLayout()
        CType(Me.spcOrdFiltrosDcha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcOrdFiltrosDcha.ResumeLayout(False)
        Me.flpSucursalTaller.ResumeLayout(False)
        Me.flpSucursalTaller.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.spcOrdenes.Panel1.ResumeLayout(False)
        Me.spcOrdenes.Panel1.PerformLayout()
        Me.spcOrdenes.Panel2.ResumeLayout(False)
        CType(Me.spcOrdenes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcOrdenes.ResumeLayout(False)
        Me.pnlNroOrden.ResumeLayout(False)
        Me.pnlNroOrden.PerformLayout()
        CType(Me.dgvOrdenes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsOrdenes.ResumeLayout(False)
        Me.spcOrdDerecha.Panel1.ResumeLayout(False)
        Me.spcOrdDerecha.Panel1.PerformLayout()
        Me.spcOrdDerecha.Panel2.ResumeLayout(False)
        CType(Me.spcOrdDerecha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcOrdDerecha.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.SplitObservaciones.Panel1.ResumeLayout(False)
        Me.SplitObservaciones.Panel2.ResumeLayout(False)
        CType(Me.SplitObservaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitObservaciones.ResumeLayout(False)
        Me.gbxObservacionTaller.ResumeLayout(False)
        Me.gbxObservacionTaller.PerformLayout()
        Me.gbxObservacionCliente.ResumeLayout(False)
        Me.gbxObservacionCliente.PerformLayout()
        Me.spcOrdProductos.Panel1.ResumeLayout(False)
        Me.spcOrdProductos.Panel2.ResumeLayout(False)
        CType(Me.spcOrdProductos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcOrdProductos.ResumeLayout(False)
        CType(Me.dgvProdOrden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsOrdenProducto.ResumeLayout(False)
        CType(Me.dgvPropiedades, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcOrdAbajo.Panel1.ResumeLayout(False)
        Me.spcOrdAbajo.Panel2.ResumeLayout(False)
        CType(Me.spcOrdAbajo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcOrdAbajo.ResumeLayout(False)
        Me.spcMatFor.Panel1.ResumeLayout(False)
        Me.spcMatFor.Panel2.ResumeLayout(False)
        CType(Me.spcMatFor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcMatFor.ResumeLayout(False)
        CType(Me.dgvMateriales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvFornituras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsFornituras.ResumeLayout(False)
        CType(Me.dgvTrabajosOrden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.cmsOrdenes_Cli.ResumeLayout(False)
        Me.cmsOrdenes_Prov.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
