Partial Class FrmAdmOrdenesProducto
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdmOrdenesProducto))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tbcPestanias = New System.Windows.Forms.TabControl()
        Me.tbpOTrabajos = New System.Windows.Forms.TabPage()
        Me.GridFinder1 = New modTesoreria.GridFinder()
        Me.btnVerFotos = New System.Windows.Forms.Button()
        Me.btnOrdDetalle = New System.Windows.Forms.Button()
        Me.btnOrdDialogos = New System.Windows.Forms.Button()
        Me.spcOTs = New System.Windows.Forms.SplitContainer()
        Me.gbxOTrabajos = New System.Windows.Forms.GroupBox()
        Me.pnlDatosProducto = New System.Windows.Forms.Panel()
        Me.lblTitPropiedadesProducto = New System.Windows.Forms.Label()
        Me.btnCerrarPropiedadesProducto = New System.Windows.Forms.Button()
        Me.dgvOTrabajo = New System.Windows.Forms.DataGridView()
        Me.cmsOTrabajo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnSenia = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificar = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDeshacerEstado = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAnular = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSuperusuario = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnLiberarStockBloqueado = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnIniciarServicio = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnIndicarMecanico = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFinalizarServicio = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSupervisarServicio = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOrdServicioAgil = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOpcionesFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdFacturaOtroCli = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnGenerarPresupuesto = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVerPropiedades = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdAdvertencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOrdNuevaAdvertencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnImprimirOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimeEtiqueta = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRegenerarArchivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEnviarMailOTSup = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEnviarMensajeSupervisado = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEnviarMailOT = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbxPresupLinea = New System.Windows.Forms.GroupBox()
        Me.dgvOTrabLinea = New System.Windows.Forms.DataGridView()
        Me.colLinImagenes = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colCantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPresupuesto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUsuario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLinPrecio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLinDescuento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLinSubTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdenTrabajo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdenProducto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLstOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLstOT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsOrdenLinea = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnQuitarMecanico = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAsignarStock = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnGarantias = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.spcBuscar = New System.Windows.Forms.SplitContainer()
        Me.chkVerOrdenAnulados = New System.Windows.Forms.CheckBox()
        Me.cbxSucursal = New System.Windows.Forms.ComboBox()
        Me.lblSucursal = New System.Windows.Forms.Label()
        Me.tsEstados = New System.Windows.Forms.ToolStrip()
        Me.btnEstados = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpHasta = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpDesde = New System.Windows.Forms.DateTimePicker()
        Me.tsOTrabajo = New System.Windows.Forms.ToolStrip()
        Me.btnAgregar = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnOTNueva = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkOrdenCaract = New System.Windows.Forms.CheckBox()
        Me.cbxOrdTipoCaracteristica = New System.Windows.Forms.ComboBox()
        Me.cbxOrdCaracteristica = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttp = New System.Windows.Forms.ToolTip(Me.components)
        Me.colOrdImagenes = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colEstado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCompromiso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdNro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdSucursal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVehiculo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEquipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colClienteSucursal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colListaPrecio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdUsuario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdFactura = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDiagnostico = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbcPestanias.SuspendLayout()
        Me.tbpOTrabajos.SuspendLayout()
        CType(Me.spcOTs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcOTs.Panel1.SuspendLayout()
        Me.spcOTs.Panel2.SuspendLayout()
        Me.spcOTs.SuspendLayout()
        Me.gbxOTrabajos.SuspendLayout()
        Me.pnlDatosProducto.SuspendLayout()
        CType(Me.dgvOTrabajo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsOTrabajo.SuspendLayout()
        Me.gbxPresupLinea.SuspendLayout()
        CType(Me.dgvOTrabLinea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsOrdenLinea.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.spcBuscar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcBuscar.Panel1.SuspendLayout()
        Me.spcBuscar.Panel2.SuspendLayout()
        Me.spcBuscar.SuspendLayout()
        Me.tsEstados.SuspendLayout()
        Me.tsOTrabajo.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcPestanias
        '
        Me.tbcPestanias.Controls.Add(Me.tbpOTrabajos)
        Me.tbcPestanias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcPestanias.Location = New System.Drawing.Point(0, 0)
        Me.tbcPestanias.Name = "tbcPestanias"
        Me.tbcPestanias.SelectedIndex = 0
        Me.tbcPestanias.Size = New System.Drawing.Size(775, 561)
        Me.tbcPestanias.TabIndex = 0
        '
        'tbpOTrabajos
        '
        Me.tbpOTrabajos.Controls.Add(Me.GridFinder1)
        Me.tbpOTrabajos.Controls.Add(Me.btnVerFotos)
        Me.tbpOTrabajos.Controls.Add(Me.btnOrdDetalle)
        Me.tbpOTrabajos.Controls.Add(Me.btnOrdDialogos)
        Me.tbpOTrabajos.Controls.Add(Me.spcOTs)
        Me.tbpOTrabajos.Controls.Add(Me.GroupBox1)
        Me.tbpOTrabajos.Location = New System.Drawing.Point(4, 22)
        Me.tbpOTrabajos.Name = "tbpOTrabajos"
        Me.tbpOTrabajos.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOTrabajos.Size = New System.Drawing.Size(767, 535)
        Me.tbpOTrabajos.TabIndex = 0
        Me.tbpOTrabajos.Text = "Órdenes de Trabajo"
        Me.tbpOTrabajos.UseVisualStyleBackColor = True
        '
        'GridFinder1
        '
        Me.GridFinder1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridFinder1.Location = New System.Drawing.Point(504, 59)
        Me.GridFinder1.Name = "GridFinder1"
        Me.GridFinder1.Size = New System.Drawing.Size(252, 52)
        Me.GridFinder1.TabIndex = 18
        '
        'btnVerFotos
        '
        Me.btnVerFotos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVerFotos.Image = CType(resources.GetObject("btnVerFotos.Image"), System.Drawing.Image)
        Me.btnVerFotos.Location = New System.Drawing.Point(697, 112)
        Me.btnVerFotos.Name = "btnVerFotos"
        Me.btnVerFotos.Size = New System.Drawing.Size(28, 28)
        Me.btnVerFotos.TabIndex = 205
        Me.btnVerFotos.UseVisualStyleBackColor = True
        '
        'btnOrdDetalle
        '
        Me.btnOrdDetalle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOrdDetalle.Location = New System.Drawing.Point(663, 112)
        Me.btnOrdDetalle.Name = "btnOrdDetalle"
        Me.btnOrdDetalle.Size = New System.Drawing.Size(28, 28)
        Me.btnOrdDetalle.TabIndex = 203
        Me.ttp.SetToolTip(Me.btnOrdDetalle, "Ver información de la Orden")
        Me.btnOrdDetalle.UseVisualStyleBackColor = True
        '
        'btnOrdDialogos
        '
        Me.btnOrdDialogos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOrdDialogos.Location = New System.Drawing.Point(731, 112)
        Me.btnOrdDialogos.Name = "btnOrdDialogos"
        Me.btnOrdDialogos.Size = New System.Drawing.Size(28, 28)
        Me.btnOrdDialogos.TabIndex = 203
        Me.ToolTip1.SetToolTip(Me.btnOrdDialogos, "Detalle de Orden de Trabajo")
        Me.btnOrdDialogos.UseVisualStyleBackColor = True
        '
        'spcOTs
        '
        Me.spcOTs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcOTs.Location = New System.Drawing.Point(0, 138)
        Me.spcOTs.Name = "spcOTs"
        Me.spcOTs.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcOTs.Panel1
        '
        Me.spcOTs.Panel1.Controls.Add(Me.gbxOTrabajos)
        '
        'spcOTs.Panel2
        '
        Me.spcOTs.Panel2.Controls.Add(Me.gbxPresupLinea)
        Me.spcOTs.Size = New System.Drawing.Size(759, 389)
        Me.spcOTs.SplitterDistance = 189
        Me.spcOTs.SplitterWidth = 8
        Me.spcOTs.TabIndex = 66
        '
        'gbxOTrabajos
        '
        Me.gbxOTrabajos.Controls.Add(Me.pnlDatosProducto)
        Me.gbxOTrabajos.Controls.Add(Me.dgvOTrabajo)
        Me.gbxOTrabajos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxOTrabajos.Location = New System.Drawing.Point(0, 0)
        Me.gbxOTrabajos.Name = "gbxOTrabajos"
        Me.gbxOTrabajos.Size = New System.Drawing.Size(759, 189)
        Me.gbxOTrabajos.TabIndex = 1
        Me.gbxOTrabajos.TabStop = False
        Me.gbxOTrabajos.Text = "Órdenes de Trabajo"
        '
        'pnlDatosProducto
        '
        Me.pnlDatosProducto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDatosProducto.AutoScroll = True
        Me.pnlDatosProducto.Controls.Add(Me.lblTitPropiedadesProducto)
        Me.pnlDatosProducto.Controls.Add(Me.btnCerrarPropiedadesProducto)
        Me.pnlDatosProducto.Location = New System.Drawing.Point(464, 52)
        Me.pnlDatosProducto.Name = "pnlDatosProducto"
        Me.pnlDatosProducto.Size = New System.Drawing.Size(255, 125)
        Me.pnlDatosProducto.TabIndex = 17
        Me.pnlDatosProducto.Visible = False
        '
        'lblTitPropiedadesProducto
        '
        Me.lblTitPropiedadesProducto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitPropiedadesProducto.AutoSize = True
        Me.lblTitPropiedadesProducto.Location = New System.Drawing.Point(55, 38)
        Me.lblTitPropiedadesProducto.Name = "lblTitPropiedadesProducto"
        Me.lblTitPropiedadesProducto.Size = New System.Drawing.Size(135, 13)
        Me.lblTitPropiedadesProducto.TabIndex = 7
        Me.lblTitPropiedadesProducto.Text = "(Propiedades del Producto)"
        '
        'btnCerrarPropiedadesProducto
        '
        Me.btnCerrarPropiedadesProducto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCerrarPropiedadesProducto.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCerrarPropiedadesProducto.ForeColor = System.Drawing.Color.Black
        Me.btnCerrarPropiedadesProducto.Location = New System.Drawing.Point(229, -1)
        Me.btnCerrarPropiedadesProducto.Name = "btnCerrarPropiedadesProducto"
        Me.btnCerrarPropiedadesProducto.Size = New System.Drawing.Size(26, 26)
        Me.btnCerrarPropiedadesProducto.TabIndex = 7
        Me.btnCerrarPropiedadesProducto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnCerrarPropiedadesProducto, "Modificar Propiedades del Producto")
        Me.btnCerrarPropiedadesProducto.UseVisualStyleBackColor = True
        '
        'dgvOTrabajo
        '
        Me.dgvOTrabajo.AllowUserToAddRows = False
        Me.dgvOTrabajo.AllowUserToDeleteRows = False
        Me.dgvOTrabajo.AllowUserToOrderColumns = True
        Me.dgvOTrabajo.AllowUserToResizeRows = False
        Me.dgvOTrabajo.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvOTrabajo.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvOTrabajo.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.dgvOTrabajo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvOTrabajo.ColumnHeadersHeight = 29
        Me.dgvOTrabajo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colOrdImagenes, Me.colEstado, Me.colFecha, Me.colCompromiso, Me.colOrdNro, Me.colOrdSucursal, Me.colVehiculo, Me.colEquipo, Me.colCliente, Me.colClienteSucursal, Me.colListaPrecio, Me.colOrdTotal, Me.colOrdUsuario, Me.colOrdFactura, Me.DataGridViewTextBoxColumn33, Me.colDiagnostico})
        Me.dgvOTrabajo.ContextMenuStrip = Me.cmsOTrabajo
        Me.dgvOTrabajo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOTrabajo.Location = New System.Drawing.Point(3, 16)
        Me.dgvOTrabajo.Name = "dgvOTrabajo"
        Me.dgvOTrabajo.ReadOnly = True
        Me.dgvOTrabajo.RowHeadersVisible = False
        Me.dgvOTrabajo.RowHeadersWidth = 51
        Me.dgvOTrabajo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOTrabajo.Size = New System.Drawing.Size(753, 170)
        Me.dgvOTrabajo.TabIndex = 16
        '
        'cmsOTrabajo
        '
        Me.cmsOTrabajo.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsOTrabajo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSenia, Me.btnModificar, Me.btnDeshacerEstado, Me.btnAnular, Me.btnSuperusuario, Me.ToolStripSeparator2, Me.btnIniciarServicio, Me.btnIndicarMecanico, Me.btnFinalizarServicio, Me.btnSupervisarServicio, Me.ToolStripSeparator4, Me.btnOrdServicioAgil, Me.ToolStripSeparator1, Me.btnOpcionesFactura, Me.ToolStripSeparator5, Me.btnGenerarPresupuesto, Me.btnVerPropiedades, Me.btnOrdAdvertencia, Me.ToolStripSeparator3, Me.btnImprimirOrden, Me.btnImprimeEtiqueta, Me.btnRegenerarArchivo, Me.btnEnviarMailOTSup, Me.btnEnviarMensajeSupervisado, Me.btnEnviarMailOT})
        Me.cmsOTrabajo.Name = "cmsReimprimirPresup"
        Me.cmsOTrabajo.Size = New System.Drawing.Size(245, 554)
        '
        'btnSenia
        '
        Me.btnSenia.Name = "btnSenia"
        Me.btnSenia.Size = New System.Drawing.Size(244, 26)
        Me.btnSenia.Text = "Registrar Seña"
        '
        'btnModificar
        '
        Me.btnModificar.Image = CType(resources.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(244, 26)
        Me.btnModificar.Text = "Modificar"
        '
        'btnDeshacerEstado
        '
        Me.btnDeshacerEstado.Image = CType(resources.GetObject("btnDeshacerEstado.Image"), System.Drawing.Image)
        Me.btnDeshacerEstado.Name = "btnDeshacerEstado"
        Me.btnDeshacerEstado.Size = New System.Drawing.Size(244, 26)
        Me.btnDeshacerEstado.Text = "Volver a Estado Anterior"
        '
        'btnAnular
        '
        Me.btnAnular.Image = CType(resources.GetObject("btnAnular.Image"), System.Drawing.Image)
        Me.btnAnular.Name = "btnAnular"
        Me.btnAnular.Size = New System.Drawing.Size(244, 26)
        Me.btnAnular.Text = "Anular"
        '
        'btnSuperusuario
        '
        Me.btnSuperusuario.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnLiberarStockBloqueado})
        Me.btnSuperusuario.Name = "btnSuperusuario"
        Me.btnSuperusuario.Size = New System.Drawing.Size(244, 26)
        Me.btnSuperusuario.Text = "Funciones para Superusuario"
        '
        'btnLiberarStockBloqueado
        '
        Me.btnLiberarStockBloqueado.Name = "btnLiberarStockBloqueado"
        Me.btnLiberarStockBloqueado.Size = New System.Drawing.Size(202, 22)
        Me.btnLiberarStockBloqueado.Text = "Liberar Stock Bloqueado"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(241, 6)
        '
        'btnIniciarServicio
        '
        Me.btnIniciarServicio.Name = "btnIniciarServicio"
        Me.btnIniciarServicio.Size = New System.Drawing.Size(244, 26)
        Me.btnIniciarServicio.Tag = "INICIAR SERVICIO"
        Me.btnIniciarServicio.Text = "Iniciar Servicio"
        '
        'btnIndicarMecanico
        '
        Me.btnIndicarMecanico.Image = CType(resources.GetObject("btnIndicarMecanico.Image"), System.Drawing.Image)
        Me.btnIndicarMecanico.Name = "btnIndicarMecanico"
        Me.btnIndicarMecanico.Size = New System.Drawing.Size(244, 26)
        Me.btnIndicarMecanico.Tag = "ASIGNAR RESPONSABLE"
        Me.btnIndicarMecanico.Text = "Indicar/Modificar Responsables"
        '
        'btnFinalizarServicio
        '
        Me.btnFinalizarServicio.Name = "btnFinalizarServicio"
        Me.btnFinalizarServicio.Size = New System.Drawing.Size(244, 26)
        Me.btnFinalizarServicio.Tag = "FINALIZAR SERVICIO"
        Me.btnFinalizarServicio.Text = "Finalizar Servicio"
        '
        'btnSupervisarServicio
        '
        Me.btnSupervisarServicio.Name = "btnSupervisarServicio"
        Me.btnSupervisarServicio.Size = New System.Drawing.Size(244, 26)
        Me.btnSupervisarServicio.Text = "Supervisar Servicio"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(241, 6)
        '
        'btnOrdServicioAgil
        '
        Me.btnOrdServicioAgil.Name = "btnOrdServicioAgil"
        Me.btnOrdServicioAgil.Size = New System.Drawing.Size(244, 26)
        Me.btnOrdServicioAgil.Text = "Servicio Ágil"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(241, 6)
        '
        'btnOpcionesFactura
        '
        Me.btnOpcionesFactura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOrdFactura, Me.btnOrdFacturaOtroCli})
        Me.btnOpcionesFactura.Name = "btnOpcionesFactura"
        Me.btnOpcionesFactura.Size = New System.Drawing.Size(244, 26)
        Me.btnOpcionesFactura.Text = "Prefactura"
        '
        'btnOrdFactura
        '
        Me.btnOrdFactura.Name = "btnOrdFactura"
        Me.btnOrdFactura.Size = New System.Drawing.Size(200, 22)
        Me.btnOrdFactura.Text = "Prefactura"
        '
        'btnOrdFacturaOtroCli
        '
        Me.btnOrdFacturaOtroCli.Name = "btnOrdFacturaOtroCli"
        Me.btnOrdFacturaOtroCli.Size = New System.Drawing.Size(200, 22)
        Me.btnOrdFacturaOtroCli.Text = "Prefactura a otro cliente"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(241, 6)
        '
        'btnGenerarPresupuesto
        '
        Me.btnGenerarPresupuesto.Name = "btnGenerarPresupuesto"
        Me.btnGenerarPresupuesto.Size = New System.Drawing.Size(244, 26)
        Me.btnGenerarPresupuesto.Text = "Presupuesto desde OT"
        Me.btnGenerarPresupuesto.ToolTipText = "Permite generar un presupuesto a paritr de la OT, solo a modo de cargar los datos" &
    " ya de la orden, sin que quede ninguna relacion entre ambas."
        '
        'btnVerPropiedades
        '
        Me.btnVerPropiedades.Name = "btnVerPropiedades"
        Me.btnVerPropiedades.Size = New System.Drawing.Size(244, 26)
        Me.btnVerPropiedades.Text = "Ver Propiedades"
        '
        'btnOrdAdvertencia
        '
        Me.btnOrdAdvertencia.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOrdNuevaAdvertencia})
        Me.btnOrdAdvertencia.Name = "btnOrdAdvertencia"
        Me.btnOrdAdvertencia.Size = New System.Drawing.Size(244, 26)
        Me.btnOrdAdvertencia.Text = "Advertencias"
        '
        'btnOrdNuevaAdvertencia
        '
        Me.btnOrdNuevaAdvertencia.Name = "btnOrdNuevaAdvertencia"
        Me.btnOrdNuevaAdvertencia.Size = New System.Drawing.Size(174, 22)
        Me.btnOrdNuevaAdvertencia.Text = "Nueva Advertencia"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(241, 6)
        '
        'btnImprimirOrden
        '
        Me.btnImprimirOrden.Name = "btnImprimirOrden"
        Me.btnImprimirOrden.Size = New System.Drawing.Size(244, 26)
        Me.btnImprimirOrden.Text = "Imprimir Comprobante OT"
        '
        'btnImprimeEtiqueta
        '
        Me.btnImprimeEtiqueta.Name = "btnImprimeEtiqueta"
        Me.btnImprimeEtiqueta.Size = New System.Drawing.Size(244, 26)
        Me.btnImprimeEtiqueta.Text = "Imprimir Etiqueta de OT"
        Me.btnImprimeEtiqueta.Visible = False
        '
        'btnRegenerarArchivo
        '
        Me.btnRegenerarArchivo.Name = "btnRegenerarArchivo"
        Me.btnRegenerarArchivo.Size = New System.Drawing.Size(244, 26)
        Me.btnRegenerarArchivo.Text = "Regenerar Archivo PDF"
        Me.btnRegenerarArchivo.ToolTipText = "Se regenera el archivo PDF"
        '
        'btnEnviarMailOTSup
        '
        Me.btnEnviarMailOTSup.Image = CType(resources.GetObject("btnEnviarMailOTSup.Image"), System.Drawing.Image)
        Me.btnEnviarMailOTSup.Name = "btnEnviarMailOTSup"
        Me.btnEnviarMailOTSup.Size = New System.Drawing.Size(244, 26)
        Me.btnEnviarMailOTSup.Text = "Reenviar Mail OT Supervisada"
        '
        'btnEnviarMensajeSupervisado
        '
        Me.btnEnviarMensajeSupervisado.Image = CType(resources.GetObject("btnEnviarMensajeSupervisado.Image"), System.Drawing.Image)
        Me.btnEnviarMensajeSupervisado.Name = "btnEnviarMensajeSupervisado"
        Me.btnEnviarMensajeSupervisado.Size = New System.Drawing.Size(244, 26)
        Me.btnEnviarMensajeSupervisado.Text = "Reenviar SMS OT Supervisada"
        '
        'btnEnviarMailOT
        '
        Me.btnEnviarMailOT.Image = CType(resources.GetObject("btnEnviarMailOT.Image"), System.Drawing.Image)
        Me.btnEnviarMailOT.Name = "btnEnviarMailOT"
        Me.btnEnviarMailOT.Size = New System.Drawing.Size(244, 26)
        Me.btnEnviarMailOT.Text = "Enviar por Mail"
        '
        'gbxPresupLinea
        '
        Me.gbxPresupLinea.Controls.Add(Me.dgvOTrabLinea)
        Me.gbxPresupLinea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxPresupLinea.Location = New System.Drawing.Point(0, 0)
        Me.gbxPresupLinea.Name = "gbxPresupLinea"
        Me.gbxPresupLinea.Size = New System.Drawing.Size(759, 192)
        Me.gbxPresupLinea.TabIndex = 1
        Me.gbxPresupLinea.TabStop = False
        Me.gbxPresupLinea.Text = "Detalle de la Orden"
        '
        'dgvOTrabLinea
        '
        Me.dgvOTrabLinea.AllowUserToAddRows = False
        Me.dgvOTrabLinea.AllowUserToDeleteRows = False
        Me.dgvOTrabLinea.AllowUserToOrderColumns = True
        Me.dgvOTrabLinea.AllowUserToResizeRows = False
        Me.dgvOTrabLinea.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.dgvOTrabLinea.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvOTrabLinea.ColumnHeadersHeight = 29
        Me.dgvOTrabLinea.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colLinImagenes, Me.colCantidad, Me.colCodigo, Me.colDescripcion, Me.colPresupuesto, Me.colUsuario, Me.colLinPrecio, Me.colLinDescuento, Me.colLinSubTotal, Me.colOrdenTrabajo, Me.colOrdenProducto, Me.colLstOP, Me.colLstOT})
        Me.dgvOTrabLinea.ContextMenuStrip = Me.cmsOrdenLinea
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(36, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOTrabLinea.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOTrabLinea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOTrabLinea.Location = New System.Drawing.Point(3, 16)
        Me.dgvOTrabLinea.MultiSelect = False
        Me.dgvOTrabLinea.Name = "dgvOTrabLinea"
        Me.dgvOTrabLinea.ReadOnly = True
        Me.dgvOTrabLinea.RowHeadersVisible = False
        Me.dgvOTrabLinea.RowHeadersWidth = 51
        Me.dgvOTrabLinea.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOTrabLinea.Size = New System.Drawing.Size(753, 173)
        Me.dgvOTrabLinea.TabIndex = 9
        '
        'colLinImagenes
        '
        Me.colLinImagenes.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colLinImagenes.HeaderText = ""
        Me.colLinImagenes.MinimumWidth = 6
        Me.colLinImagenes.Name = "colLinImagenes"
        Me.colLinImagenes.ReadOnly = True
        Me.colLinImagenes.Width = 6
        '
        'colCantidad
        '
        Me.colCantidad.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCantidad.DataPropertyName = "cantidad"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.colCantidad.DefaultCellStyle = DataGridViewCellStyle2
        Me.colCantidad.HeaderText = "#"
        Me.colCantidad.MinimumWidth = 6
        Me.colCantidad.Name = "colCantidad"
        Me.colCantidad.ReadOnly = True
        Me.colCantidad.Width = 39
        '
        'colCodigo
        '
        Me.colCodigo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colCodigo.DataPropertyName = "codigo"
        Me.colCodigo.HeaderText = "Código"
        Me.colCodigo.MinimumWidth = 6
        Me.colCodigo.Name = "colCodigo"
        Me.colCodigo.ReadOnly = True
        Me.colCodigo.Width = 65
        '
        'colDescripcion
        '
        Me.colDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colDescripcion.DataPropertyName = "vDescripcionCompleta"
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDescripcion.DefaultCellStyle = DataGridViewCellStyle3
        Me.colDescripcion.HeaderText = "Descripción"
        Me.colDescripcion.MinimumWidth = 6
        Me.colDescripcion.Name = "colDescripcion"
        Me.colDescripcion.ReadOnly = True
        Me.colDescripcion.Width = 88
        '
        'colPresupuesto
        '
        Me.colPresupuesto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPresupuesto.DataPropertyName = "vNroPresupuesto"
        Me.colPresupuesto.HeaderText = "Presupuesto"
        Me.colPresupuesto.MinimumWidth = 6
        Me.colPresupuesto.Name = "colPresupuesto"
        Me.colPresupuesto.ReadOnly = True
        Me.colPresupuesto.Width = 91
        '
        'colUsuario
        '
        Me.colUsuario.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colUsuario.DataPropertyName = "vUsuarios"
        Me.colUsuario.HeaderText = "Responsable"
        Me.colUsuario.MinimumWidth = 6
        Me.colUsuario.Name = "colUsuario"
        Me.colUsuario.ReadOnly = True
        Me.colUsuario.Width = 94
        '
        'colLinPrecio
        '
        Me.colLinPrecio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colLinPrecio.DataPropertyName = "precio"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "C2"
        Me.colLinPrecio.DefaultCellStyle = DataGridViewCellStyle4
        Me.colLinPrecio.HeaderText = "P.U. c/IVA"
        Me.colLinPrecio.MinimumWidth = 6
        Me.colLinPrecio.Name = "colLinPrecio"
        Me.colLinPrecio.ReadOnly = True
        Me.colLinPrecio.Width = 84
        '
        'colLinDescuento
        '
        Me.colLinDescuento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colLinDescuento.DataPropertyName = "vDescuentoMostrar"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "C2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.colLinDescuento.DefaultCellStyle = DataGridViewCellStyle5
        Me.colLinDescuento.HeaderText = "Desc/Rec"
        Me.colLinDescuento.MinimumWidth = 6
        Me.colLinDescuento.Name = "colLinDescuento"
        Me.colLinDescuento.ReadOnly = True
        Me.colLinDescuento.Width = 82
        '
        'colLinSubTotal
        '
        Me.colLinSubTotal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colLinSubTotal.DataPropertyName = "vTotalLinea"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "C2"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.colLinSubTotal.DefaultCellStyle = DataGridViewCellStyle6
        Me.colLinSubTotal.HeaderText = "Sub Total"
        Me.colLinSubTotal.MinimumWidth = 6
        Me.colLinSubTotal.Name = "colLinSubTotal"
        Me.colLinSubTotal.ReadOnly = True
        Me.colLinSubTotal.Width = 78
        '
        'colOrdenTrabajo
        '
        Me.colOrdenTrabajo.DataPropertyName = "OrdenTrabajo"
        Me.colOrdenTrabajo.HeaderText = "orden_trabajo"
        Me.colOrdenTrabajo.MinimumWidth = 6
        Me.colOrdenTrabajo.Name = "colOrdenTrabajo"
        Me.colOrdenTrabajo.ReadOnly = True
        Me.colOrdenTrabajo.Visible = False
        Me.colOrdenTrabajo.Width = 125
        '
        'colOrdenProducto
        '
        Me.colOrdenProducto.DataPropertyName = "OrdenProducto"
        Me.colOrdenProducto.HeaderText = "orden_producto"
        Me.colOrdenProducto.MinimumWidth = 6
        Me.colOrdenProducto.Name = "colOrdenProducto"
        Me.colOrdenProducto.ReadOnly = True
        Me.colOrdenProducto.Visible = False
        Me.colOrdenProducto.Width = 125
        '
        'colLstOP
        '
        Me.colLstOP.DataPropertyName = "lstOP"
        Me.colLstOP.HeaderText = "lstOP"
        Me.colLstOP.MinimumWidth = 6
        Me.colLstOP.Name = "colLstOP"
        Me.colLstOP.ReadOnly = True
        Me.colLstOP.Visible = False
        Me.colLstOP.Width = 125
        '
        'colLstOT
        '
        Me.colLstOT.DataPropertyName = "lstOT"
        Me.colLstOT.HeaderText = "lstOT"
        Me.colLstOT.MinimumWidth = 6
        Me.colLstOT.Name = "colLstOT"
        Me.colLstOT.ReadOnly = True
        Me.colLstOT.Visible = False
        Me.colLstOT.Width = 125
        '
        'cmsOrdenLinea
        '
        Me.cmsOrdenLinea.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsOrdenLinea.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnQuitarMecanico, Me.btnAsignarStock, Me.btnGarantias})
        Me.cmsOrdenLinea.Name = "cmsOrdenLinea"
        Me.cmsOrdenLinea.Size = New System.Drawing.Size(219, 82)
        '
        'btnQuitarMecanico
        '
        Me.btnQuitarMecanico.Image = CType(resources.GetObject("btnQuitarMecanico.Image"), System.Drawing.Image)
        Me.btnQuitarMecanico.Name = "btnQuitarMecanico"
        Me.btnQuitarMecanico.Size = New System.Drawing.Size(218, 26)
        Me.btnQuitarMecanico.Text = "Quitar Responsable"
        '
        'btnAsignarStock
        '
        Me.btnAsignarStock.Image = CType(resources.GetObject("btnAsignarStock.Image"), System.Drawing.Image)
        Me.btnAsignarStock.Name = "btnAsignarStock"
        Me.btnAsignarStock.Size = New System.Drawing.Size(218, 26)
        Me.btnAsignarStock.Tag = "AGREGAR PRODUCTO_STK A ORDEN"
        Me.btnAsignarStock.Text = "Asignar Producto de Stock"
        '
        'btnGarantias
        '
        Me.btnGarantias.Image = CType(resources.GetObject("btnGarantias.Image"), System.Drawing.Image)
        Me.btnGarantias.Name = "btnGarantias"
        Me.btnGarantias.Size = New System.Drawing.Size(218, 26)
        Me.btnGarantias.Text = "Garantías"
        Me.btnGarantias.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.spcBuscar)
        Me.GroupBox1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(36, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(751, 104)
        Me.GroupBox1.TabIndex = 65
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Buscar"
        '
        'spcBuscar
        '
        Me.spcBuscar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcBuscar.Location = New System.Drawing.Point(3, 17)
        Me.spcBuscar.Name = "spcBuscar"
        Me.spcBuscar.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcBuscar.Panel1
        '
        Me.spcBuscar.Panel1.Controls.Add(Me.chkVerOrdenAnulados)
        Me.spcBuscar.Panel1.Controls.Add(Me.cbxSucursal)
        Me.spcBuscar.Panel1.Controls.Add(Me.lblSucursal)
        Me.spcBuscar.Panel1.Controls.Add(Me.tsEstados)
        Me.spcBuscar.Panel1.Controls.Add(Me.btnBuscar)
        Me.spcBuscar.Panel1.Controls.Add(Me.Label1)
        Me.spcBuscar.Panel1.Controls.Add(Me.dtpHasta)
        Me.spcBuscar.Panel1.Controls.Add(Me.Label2)
        Me.spcBuscar.Panel1.Controls.Add(Me.dtpDesde)
        Me.spcBuscar.Panel1.Controls.Add(Me.tsOTrabajo)
        '
        'spcBuscar.Panel2
        '
        Me.spcBuscar.Panel2.Controls.Add(Me.chkOrdenCaract)
        Me.spcBuscar.Panel2.Controls.Add(Me.cbxOrdTipoCaracteristica)
        Me.spcBuscar.Panel2.Controls.Add(Me.cbxOrdCaracteristica)
        Me.spcBuscar.Size = New System.Drawing.Size(745, 84)
        Me.spcBuscar.SplitterDistance = 36
        Me.spcBuscar.SplitterWidth = 8
        Me.spcBuscar.TabIndex = 194
        '
        'chkVerOrdenAnulados
        '
        Me.chkVerOrdenAnulados.AutoSize = True
        Me.chkVerOrdenAnulados.Location = New System.Drawing.Point(391, 7)
        Me.chkVerOrdenAnulados.Name = "chkVerOrdenAnulados"
        Me.chkVerOrdenAnulados.Size = New System.Drawing.Size(78, 17)
        Me.chkVerOrdenAnulados.TabIndex = 204
        Me.chkVerOrdenAnulados.Text = "Anulados"
        Me.ToolTip1.SetToolTip(Me.chkVerOrdenAnulados, "Ver ordenes anuladas")
        Me.chkVerOrdenAnulados.UseVisualStyleBackColor = True
        '
        'cbxSucursal
        '
        Me.cbxSucursal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSucursal.FormattingEnabled = True
        Me.cbxSucursal.Location = New System.Drawing.Point(506, 3)
        Me.cbxSucursal.Name = "cbxSucursal"
        Me.cbxSucursal.Size = New System.Drawing.Size(104, 21)
        Me.cbxSucursal.TabIndex = 202
        '
        'lblSucursal
        '
        Me.lblSucursal.AutoSize = True
        Me.lblSucursal.ForeColor = System.Drawing.Color.Black
        Me.lblSucursal.Location = New System.Drawing.Point(467, 9)
        Me.lblSucursal.Name = "lblSucursal"
        Me.lblSucursal.Size = New System.Drawing.Size(37, 13)
        Me.lblSucursal.TabIndex = 201
        Me.lblSucursal.Text = "Suc.:"
        '
        'tsEstados
        '
        Me.tsEstados.Dock = System.Windows.Forms.DockStyle.None
        Me.tsEstados.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsEstados.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEstados})
        Me.tsEstados.Location = New System.Drawing.Point(314, 3)
        Me.tsEstados.Name = "tsEstados"
        Me.tsEstados.Size = New System.Drawing.Size(72, 25)
        Me.tsEstados.TabIndex = 200
        Me.tsEstados.Text = "ToolStrip1"
        '
        'btnEstados
        '
        Me.btnEstados.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEstados.Image = CType(resources.GetObject("btnEstados.Image"), System.Drawing.Image)
        Me.btnEstados.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEstados.Name = "btnEstados"
        Me.btnEstados.Size = New System.Drawing.Size(60, 22)
        Me.btnEstados.Text = "Estados"
        '
        'btnBuscar
        '
        Me.btnBuscar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(616, 1)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(28, 28)
        Me.btnBuscar.TabIndex = 199
        Me.btnBuscar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnBuscar, "Refrescar (F3)")
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(163, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 197
        Me.Label1.Text = "Hasta:"
        '
        'dtpHasta
        '
        Me.dtpHasta.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpHasta.Location = New System.Drawing.Point(213, 5)
        Me.dtpHasta.Name = "dtpHasta"
        Me.dtpHasta.Size = New System.Drawing.Size(98, 21)
        Me.dtpHasta.TabIndex = 196
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(4, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 195
        Me.Label2.Text = "Desde:"
        '
        'dtpDesde
        '
        Me.dtpDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDesde.Location = New System.Drawing.Point(58, 5)
        Me.dtpDesde.Name = "dtpDesde"
        Me.dtpDesde.Size = New System.Drawing.Size(98, 21)
        Me.dtpDesde.TabIndex = 194
        '
        'tsOTrabajo
        '
        Me.tsOTrabajo.Dock = System.Windows.Forms.DockStyle.None
        Me.tsOTrabajo.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsOTrabajo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAgregar})
        Me.tsOTrabajo.Location = New System.Drawing.Point(649, 1)
        Me.tsOTrabajo.Name = "tsOTrabajo"
        Me.tsOTrabajo.Size = New System.Drawing.Size(94, 27)
        Me.tsOTrabajo.TabIndex = 198
        Me.tsOTrabajo.Text = "ToolStrip1"
        '
        'btnAgregar
        '
        Me.btnAgregar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOTNueva})
        Me.btnAgregar.Image = CType(resources.GetObject("btnAgregar.Image"), System.Drawing.Image)
        Me.btnAgregar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAgregar.Name = "btnAgregar"
        Me.btnAgregar.Size = New System.Drawing.Size(82, 24)
        Me.btnAgregar.Text = "Agregar"
        '
        'btnOTNueva
        '
        Me.btnOTNueva.Name = "btnOTNueva"
        Me.btnOTNueva.Size = New System.Drawing.Size(164, 22)
        Me.btnOTNueva.Text = "Orden de Trabajo"
        '
        'chkOrdenCaract
        '
        Me.chkOrdenCaract.AutoSize = True
        Me.chkOrdenCaract.Location = New System.Drawing.Point(7, 4)
        Me.chkOrdenCaract.Name = "chkOrdenCaract"
        Me.chkOrdenCaract.Size = New System.Drawing.Size(87, 17)
        Me.chkOrdenCaract.TabIndex = 190
        Me.chkOrdenCaract.Text = "Filtrar por:"
        Me.chkOrdenCaract.UseVisualStyleBackColor = True
        '
        'cbxOrdTipoCaracteristica
        '
        Me.cbxOrdTipoCaracteristica.DropDownHeight = 200
        Me.cbxOrdTipoCaracteristica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrdTipoCaracteristica.DropDownWidth = 280
        Me.cbxOrdTipoCaracteristica.Enabled = False
        Me.cbxOrdTipoCaracteristica.FormattingEnabled = True
        Me.cbxOrdTipoCaracteristica.IntegralHeight = False
        Me.cbxOrdTipoCaracteristica.Location = New System.Drawing.Point(97, 2)
        Me.cbxOrdTipoCaracteristica.Name = "cbxOrdTipoCaracteristica"
        Me.cbxOrdTipoCaracteristica.Size = New System.Drawing.Size(214, 21)
        Me.cbxOrdTipoCaracteristica.TabIndex = 188
        '
        'cbxOrdCaracteristica
        '
        Me.cbxOrdCaracteristica.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxOrdCaracteristica.DropDownHeight = 200
        Me.cbxOrdCaracteristica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrdCaracteristica.DropDownWidth = 300
        Me.cbxOrdCaracteristica.Enabled = False
        Me.cbxOrdCaracteristica.FormattingEnabled = True
        Me.cbxOrdCaracteristica.IntegralHeight = False
        Me.cbxOrdCaracteristica.Location = New System.Drawing.Point(317, 2)
        Me.cbxOrdCaracteristica.Name = "cbxOrdCaracteristica"
        Me.cbxOrdCaracteristica.Size = New System.Drawing.Size(167, 21)
        Me.cbxOrdCaracteristica.TabIndex = 189
        '
        'colOrdImagenes
        '
        Me.colOrdImagenes.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdImagenes.HeaderText = ""
        Me.colOrdImagenes.MinimumWidth = 6
        Me.colOrdImagenes.Name = "colOrdImagenes"
        Me.colOrdImagenes.ReadOnly = True
        Me.colOrdImagenes.Width = 6
        '
        'colEstado
        '
        Me.colEstado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colEstado.DataPropertyName = "v_Estado"
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colEstado.DefaultCellStyle = DataGridViewCellStyle7
        Me.colEstado.HeaderText = "Estado"
        Me.colEstado.MinimumWidth = 6
        Me.colEstado.Name = "colEstado"
        Me.colEstado.ReadOnly = True
        Me.colEstado.Width = 65
        '
        'colFecha
        '
        Me.colFecha.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colFecha.DataPropertyName = "fecha_hora"
        DataGridViewCellStyle8.Format = "g"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.colFecha.DefaultCellStyle = DataGridViewCellStyle8
        Me.colFecha.HeaderText = "Fecha"
        Me.colFecha.MinimumWidth = 6
        Me.colFecha.Name = "colFecha"
        Me.colFecha.ReadOnly = True
        Me.colFecha.Width = 62
        '
        'colCompromiso
        '
        Me.colCompromiso.DataPropertyName = "fecha_compromiso"
        DataGridViewCellStyle9.Format = "d"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.colCompromiso.DefaultCellStyle = DataGridViewCellStyle9
        Me.colCompromiso.HeaderText = "Compromiso"
        Me.colCompromiso.MinimumWidth = 6
        Me.colCompromiso.Name = "colCompromiso"
        Me.colCompromiso.ReadOnly = True
        Me.colCompromiso.Width = 89
        '
        'colOrdNro
        '
        Me.colOrdNro.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colOrdNro.DataPropertyName = "nro_orden"
        Me.colOrdNro.HeaderText = "Número"
        Me.colOrdNro.MinimumWidth = 6
        Me.colOrdNro.Name = "colOrdNro"
        Me.colOrdNro.ReadOnly = True
        Me.colOrdNro.Width = 69
        '
        'colOrdSucursal
        '
        Me.colOrdSucursal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdSucursal.DataPropertyName = "vSucursal"
        Me.colOrdSucursal.HeaderText = "Sucursal"
        Me.colOrdSucursal.MinimumWidth = 6
        Me.colOrdSucursal.Name = "colOrdSucursal"
        Me.colOrdSucursal.ReadOnly = True
        Me.colOrdSucursal.Width = 73
        '
        'colVehiculo
        '
        Me.colVehiculo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colVehiculo.DataPropertyName = "vProductoClienteFullStr"
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colVehiculo.DefaultCellStyle = DataGridViewCellStyle10
        Me.colVehiculo.HeaderText = "Producto"
        Me.colVehiculo.MinimumWidth = 6
        Me.colVehiculo.Name = "colVehiculo"
        Me.colVehiculo.ReadOnly = True
        Me.colVehiculo.Width = 220
        '
        'colEquipo
        '
        Me.colEquipo.DataPropertyName = "vEquipo"
        Me.colEquipo.HeaderText = "Equipo"
        Me.colEquipo.MinimumWidth = 6
        Me.colEquipo.Name = "colEquipo"
        Me.colEquipo.ReadOnly = True
        Me.colEquipo.Visible = False
        Me.colEquipo.Width = 65
        '
        'colCliente
        '
        Me.colCliente.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCliente.DataPropertyName = "v_ClienteAyN"
        Me.colCliente.HeaderText = "Cliente"
        Me.colCliente.MinimumWidth = 6
        Me.colCliente.Name = "colCliente"
        Me.colCliente.ReadOnly = True
        Me.colCliente.Width = 64
        '
        'colClienteSucursal
        '
        Me.colClienteSucursal.DataPropertyName = "vClienteSucursal"
        Me.colClienteSucursal.HeaderText = "Cliente Sucursal"
        Me.colClienteSucursal.MinimumWidth = 6
        Me.colClienteSucursal.Name = "colClienteSucursal"
        Me.colClienteSucursal.ReadOnly = True
        Me.colClienteSucursal.Visible = False
        Me.colClienteSucursal.Width = 108
        '
        'colListaPrecio
        '
        Me.colListaPrecio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colListaPrecio.DataPropertyName = "vListaPrecioNombre"
        Me.colListaPrecio.HeaderText = "Lista de Precios"
        Me.colListaPrecio.Name = "colListaPrecio"
        Me.colListaPrecio.ReadOnly = True
        Me.colListaPrecio.Width = 107
        '
        'colOrdTotal
        '
        Me.colOrdTotal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdTotal.DataPropertyName = "v_precioTotal"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "C2"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.colOrdTotal.DefaultCellStyle = DataGridViewCellStyle11
        Me.colOrdTotal.HeaderText = "Total"
        Me.colOrdTotal.MinimumWidth = 6
        Me.colOrdTotal.Name = "colOrdTotal"
        Me.colOrdTotal.ReadOnly = True
        Me.colOrdTotal.Width = 56
        '
        'colOrdUsuario
        '
        Me.colOrdUsuario.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdUsuario.DataPropertyName = "v_UsuarioRegistro"
        Me.colOrdUsuario.HeaderText = "Vendedor"
        Me.colOrdUsuario.MinimumWidth = 6
        Me.colOrdUsuario.Name = "colOrdUsuario"
        Me.colOrdUsuario.ReadOnly = True
        Me.colOrdUsuario.Width = 78
        '
        'colOrdFactura
        '
        Me.colOrdFactura.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdFactura.DataPropertyName = "v_NroFacturasCliente"
        Me.colOrdFactura.HeaderText = "Factura"
        Me.colOrdFactura.MinimumWidth = 6
        Me.colOrdFactura.Name = "colOrdFactura"
        Me.colOrdFactura.ReadOnly = True
        Me.colOrdFactura.Width = 68
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn33.DataPropertyName = "observaciones"
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn33.DefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewTextBoxColumn33.HeaderText = "Observaciones"
        Me.DataGridViewTextBoxColumn33.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        Me.DataGridViewTextBoxColumn33.ReadOnly = True
        Me.DataGridViewTextBoxColumn33.Visible = False
        Me.DataGridViewTextBoxColumn33.Width = 600
        '
        'colDiagnostico
        '
        Me.colDiagnostico.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colDiagnostico.DataPropertyName = "observacion_proveedor"
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDiagnostico.DefaultCellStyle = DataGridViewCellStyle13
        Me.colDiagnostico.HeaderText = "Diagnóstico"
        Me.colDiagnostico.Name = "colDiagnostico"
        Me.colDiagnostico.ReadOnly = True
        Me.colDiagnostico.Visible = False
        Me.colDiagnostico.Width = 600
        '
        'FrmAdmOrdenesProducto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(775, 561)
        Me.Controls.Add(Me.tbcPestanias)
        Me.KeyPreview = True
        Me.Name = "FrmAdmOrdenesProducto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Órdenes de Trabajo"
        Me.tbcPestanias.ResumeLayout(False)
        Me.tbpOTrabajos.ResumeLayout(False)
        Me.spcOTs.Panel1.ResumeLayout(False)
        Me.spcOTs.Panel2.ResumeLayout(False)
        CType(Me.spcOTs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcOTs.ResumeLayout(False)
        Me.gbxOTrabajos.ResumeLayout(False)
        Me.pnlDatosProducto.ResumeLayout(False)
        Me.pnlDatosProducto.PerformLayout()
        CType(Me.dgvOTrabajo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsOTrabajo.ResumeLayout(False)
        Me.gbxPresupLinea.ResumeLayout(False)
        CType(Me.dgvOTrabLinea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsOrdenLinea.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.spcBuscar.Panel1.ResumeLayout(False)
        Me.spcBuscar.Panel1.PerformLayout()
        Me.spcBuscar.Panel2.ResumeLayout(False)
        Me.spcBuscar.Panel2.PerformLayout()
        CType(Me.spcBuscar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcBuscar.ResumeLayout(False)
        Me.tsEstados.ResumeLayout(False)
        Me.tsEstados.PerformLayout()
        Me.tsOTrabajo.ResumeLayout(False)
        Me.tsOTrabajo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
