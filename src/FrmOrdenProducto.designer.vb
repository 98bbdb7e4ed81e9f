Imports System.ComponentModel
Partial Class FrmOrdenProducto
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOrdenProducto))
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.spcTodo = New System.Windows.Forms.SplitContainer()
        Me.spcExtras = New System.Windows.Forms.SplitContainer()
        Me.pnlDatosProducto = New System.Windows.Forms.Panel()
        Me.lblTitPropiedadesProducto = New System.Windows.Forms.Label()
        Me.btnPropiedadesProducto = New System.Windows.Forms.Button()
        Me.spcExtrasDcha = New System.Windows.Forms.SplitContainer()
        Me.clbCaracteristicas = New System.Windows.Forms.CheckedListBox()
        Me.FotosPanel = New System.Windows.Forms.Panel()
        Me.lblCantImagenesAdjuntadas = New System.Windows.Forms.Label()
        Me.btnImportarFoto = New System.Windows.Forms.Button()
        Me.gbxPresup = New System.Windows.Forms.GroupBox()
        Me.lblNroOrden = New System.Windows.Forms.Label()
        Me.dtpFechaFin = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblFecha = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gbxDatos = New System.Windows.Forms.GroupBox()
        Me.spcDatos = New System.Windows.Forms.SplitContainer()
        Me.btnModificarCliente = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnModificarProductoCliente = New System.Windows.Forms.Button()
        Me.lblCliente = New System.Windows.Forms.Label()
        Me.btnBuscarProdCli = New System.Windows.Forms.Button()
        Me.lblProductoCliente = New System.Windows.Forms.Label()
        Me.btnBuscarCliente = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnAutorizarLP = New System.Windows.Forms.Button()
        Me.cbxListaPrecios = New System.Windows.Forms.ComboBox()
        Me.lblListaPrecios = New System.Windows.Forms.Label()
        Me.spcLineasObs = New System.Windows.Forms.SplitContainer()
        Me.dgvLineas = New System.Windows.Forms.DataGridView()
        Me.colProd = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colAnulado = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colCantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colImporte = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescuento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSubTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdenTrabajo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdenProducto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLstOT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLstOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsLineas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnModificarDescripcion = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnProductoStk = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarPrecio = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDescuento = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRecargo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnQuitarPromo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnQuitar = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAnularTrabajo = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.spcAgregarLineaPadre = New System.Windows.Forms.SplitContainer()
        Me.btnTraerPresupuesto = New System.Windows.Forms.Button()
        Me.spcAgregarLinea = New System.Windows.Forms.SplitContainer()
        Me.txtTrabajo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBuscarTrabajos = New System.Windows.Forms.Button()
        Me.btnAgregarDescuentos = New System.Windows.Forms.Button()
        Me.txtProducto = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnBuscarProductoStk = New System.Windows.Forms.Button()
        Me.spcObservaciones = New System.Windows.Forms.SplitContainer()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtObservaciones = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtObservacionesProv = New System.Windows.Forms.TextBox()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tmrPresupuestos = New System.Windows.Forms.Timer(Me.components)
        Me.erpWarning = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTodo.Panel1.SuspendLayout()
        Me.spcTodo.Panel2.SuspendLayout()
        Me.spcTodo.SuspendLayout()
        CType(Me.spcExtras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcExtras.Panel1.SuspendLayout()
        Me.spcExtras.Panel2.SuspendLayout()
        Me.spcExtras.SuspendLayout()
        Me.pnlDatosProducto.SuspendLayout()
        CType(Me.spcExtrasDcha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcExtrasDcha.Panel1.SuspendLayout()
        Me.spcExtrasDcha.Panel2.SuspendLayout()
        Me.spcExtrasDcha.SuspendLayout()
        Me.FotosPanel.SuspendLayout()
        Me.gbxPresup.SuspendLayout()
        Me.gbxDatos.SuspendLayout()
        CType(Me.spcDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcDatos.Panel1.SuspendLayout()
        Me.spcDatos.Panel2.SuspendLayout()
        Me.spcDatos.SuspendLayout()
        CType(Me.spcLineasObs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcLineasObs.Panel1.SuspendLayout()
        Me.spcLineasObs.Panel2.SuspendLayout()
        Me.spcLineasObs.SuspendLayout()
        CType(Me.dgvLineas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsLineas.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.spcAgregarLineaPadre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcAgregarLineaPadre.Panel1.SuspendLayout()
        Me.spcAgregarLineaPadre.Panel2.SuspendLayout()
        Me.spcAgregarLineaPadre.SuspendLayout()
        CType(Me.spcAgregarLinea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcAgregarLinea.Panel1.SuspendLayout()
        Me.spcAgregarLinea.Panel2.SuspendLayout()
        Me.spcAgregarLinea.SuspendLayout()
        CType(Me.spcObservaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcObservaciones.Panel1.SuspendLayout()
        Me.spcObservaciones.Panel2.SuspendLayout()
        Me.spcObservaciones.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.erpWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spcTodo
        '
        Me.spcTodo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcTodo.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcTodo.Location = New System.Drawing.Point(0, 0)
        Me.spcTodo.Name = "spcTodo"
        Me.spcTodo.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcTodo.Panel1
        '
        Me.spcTodo.Panel1.Controls.Add(Me.spcExtras)
        Me.spcTodo.Panel1.Controls.Add(Me.gbxPresup)
        Me.spcTodo.Panel1.Controls.Add(Me.gbxDatos)
        '
        'spcTodo.Panel2
        '
        Me.spcTodo.Panel2.Controls.Add(Me.spcLineasObs)
        Me.spcTodo.Size = New System.Drawing.Size(714, 531)
        Me.spcTodo.SplitterDistance = 200
        Me.spcTodo.SplitterWidth = 8
        Me.spcTodo.TabIndex = 0
        '
        'spcExtras
        '
        Me.spcExtras.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcExtras.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.spcExtras.Location = New System.Drawing.Point(12, 110)
        Me.spcExtras.Name = "spcExtras"
        '
        'spcExtras.Panel1
        '
        Me.spcExtras.Panel1.Controls.Add(Me.pnlDatosProducto)
        '
        'spcExtras.Panel2
        '
        Me.spcExtras.Panel2.Controls.Add(Me.spcExtrasDcha)
        Me.spcExtras.Size = New System.Drawing.Size(690, 87)
        Me.spcExtras.SplitterDistance = 324
        Me.spcExtras.SplitterWidth = 8
        Me.spcExtras.TabIndex = 5
        '
        'pnlDatosProducto
        '
        Me.pnlDatosProducto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDatosProducto.AutoScroll = True
        Me.pnlDatosProducto.Controls.Add(Me.lblTitPropiedadesProducto)
        Me.pnlDatosProducto.Controls.Add(Me.btnPropiedadesProducto)
        Me.pnlDatosProducto.Location = New System.Drawing.Point(3, 4)
        Me.pnlDatosProducto.Name = "pnlDatosProducto"
        Me.pnlDatosProducto.Size = New System.Drawing.Size(314, 76)
        Me.pnlDatosProducto.TabIndex = 8
        '
        'lblTitPropiedadesProducto
        '
        Me.lblTitPropiedadesProducto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitPropiedadesProducto.AutoSize = True
        Me.lblTitPropiedadesProducto.Location = New System.Drawing.Point(26, 17)
        Me.lblTitPropiedadesProducto.Name = "lblTitPropiedadesProducto"
        Me.lblTitPropiedadesProducto.Size = New System.Drawing.Size(135, 13)
        Me.lblTitPropiedadesProducto.TabIndex = 7
        Me.lblTitPropiedadesProducto.Text = "(Propiedades del Producto)"
        '
        'btnPropiedadesProducto
        '
        Me.btnPropiedadesProducto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPropiedadesProducto.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPropiedadesProducto.ForeColor = System.Drawing.Color.Black
        Me.btnPropiedadesProducto.Location = New System.Drawing.Point(288, -1)
        Me.btnPropiedadesProducto.Name = "btnPropiedadesProducto"
        Me.btnPropiedadesProducto.Size = New System.Drawing.Size(26, 26)
        Me.btnPropiedadesProducto.TabIndex = 7
        Me.btnPropiedadesProducto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnPropiedadesProducto, "Modificar Propiedades del Producto")
        Me.btnPropiedadesProducto.UseVisualStyleBackColor = True
        '
        'spcExtrasDcha
        '
        Me.spcExtrasDcha.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.spcExtrasDcha.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcExtrasDcha.Location = New System.Drawing.Point(0, 0)
        Me.spcExtrasDcha.Name = "spcExtrasDcha"
        '
        'spcExtrasDcha.Panel1
        '
        Me.spcExtrasDcha.Panel1.Controls.Add(Me.clbCaracteristicas)
        '
        'spcExtrasDcha.Panel2
        '
        Me.spcExtrasDcha.Panel2.Controls.Add(Me.FotosPanel)
        Me.spcExtrasDcha.Size = New System.Drawing.Size(358, 87)
        Me.spcExtrasDcha.SplitterDistance = 123
        Me.spcExtrasDcha.SplitterWidth = 8
        Me.spcExtrasDcha.TabIndex = 0
        '
        'clbCaracteristicas
        '
        Me.clbCaracteristicas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbCaracteristicas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.clbCaracteristicas.CheckOnClick = True
        Me.clbCaracteristicas.FormattingEnabled = True
        Me.clbCaracteristicas.Location = New System.Drawing.Point(3, 3)
        Me.clbCaracteristicas.Name = "clbCaracteristicas"
        Me.clbCaracteristicas.Size = New System.Drawing.Size(113, 75)
        Me.clbCaracteristicas.TabIndex = 180
        '
        'FotosPanel
        '
        Me.FotosPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FotosPanel.AutoScroll = True
        Me.FotosPanel.Controls.Add(Me.lblCantImagenesAdjuntadas)
        Me.FotosPanel.Controls.Add(Me.btnImportarFoto)
        Me.FotosPanel.Location = New System.Drawing.Point(3, 3)
        Me.FotosPanel.Name = "FotosPanel"
        Me.FotosPanel.Size = New System.Drawing.Size(210, 80)
        Me.FotosPanel.TabIndex = 181
        '
        'lblCantImagenesAdjuntadas
        '
        Me.lblCantImagenesAdjuntadas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCantImagenesAdjuntadas.AutoEllipsis = True
        Me.lblCantImagenesAdjuntadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCantImagenesAdjuntadas.Location = New System.Drawing.Point(3, 64)
        Me.lblCantImagenesAdjuntadas.Name = "lblCantImagenesAdjuntadas"
        Me.lblCantImagenesAdjuntadas.Size = New System.Drawing.Size(204, 13)
        Me.lblCantImagenesAdjuntadas.TabIndex = 49
        Me.lblCantImagenesAdjuntadas.Text = "Cantidad de imágenes  # 0"
        Me.lblCantImagenesAdjuntadas.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnImportarFoto
        '
        Me.btnImportarFoto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportarFoto.Location = New System.Drawing.Point(181, 0)
        Me.btnImportarFoto.Name = "btnImportarFoto"
        Me.btnImportarFoto.Size = New System.Drawing.Size(26, 26)
        Me.btnImportarFoto.TabIndex = 48
        Me.btnImportarFoto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnImportarFoto, "Administrar Imágenes")
        Me.btnImportarFoto.UseVisualStyleBackColor = True
        '
        'gbxPresup
        '
        Me.gbxPresup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxPresup.Controls.Add(Me.lblNroOrden)
        Me.gbxPresup.Controls.Add(Me.dtpFechaFin)
        Me.gbxPresup.Controls.Add(Me.Label8)
        Me.gbxPresup.Controls.Add(Me.lblFecha)
        Me.gbxPresup.Controls.Add(Me.Label5)
        Me.gbxPresup.Controls.Add(Me.Label6)
        Me.gbxPresup.Location = New System.Drawing.Point(503, 7)
        Me.gbxPresup.Name = "gbxPresup"
        Me.gbxPresup.Size = New System.Drawing.Size(199, 111)
        Me.gbxPresup.TabIndex = 3
        Me.gbxPresup.TabStop = False
        Me.gbxPresup.Text = "Orden de Trabajo"
        '
        'lblNroOrden
        '
        Me.lblNroOrden.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNroOrden.AutoSize = True
        Me.lblNroOrden.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNroOrden.Location = New System.Drawing.Point(82, 21)
        Me.lblNroOrden.Name = "lblNroOrden"
        Me.lblNroOrden.Size = New System.Drawing.Size(95, 13)
        Me.lblNroOrden.TabIndex = 3
        Me.lblNroOrden.Text = "0000-00000000"
        '
        'dtpFechaFin
        '
        Me.dtpFechaFin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpFechaFin.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.dtpFechaFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFechaFin.Location = New System.Drawing.Point(82, 72)
        Me.dtpFechaFin.Name = "dtpFechaFin"
        Me.dtpFechaFin.Size = New System.Drawing.Size(107, 20)
        Me.dtpFechaFin.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Compromiso:"
        '
        'lblFecha
        '
        Me.lblFecha.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFecha.AutoSize = True
        Me.lblFecha.Location = New System.Drawing.Point(82, 46)
        Me.lblFecha.Name = "lblFecha"
        Me.lblFecha.Size = New System.Drawing.Size(65, 13)
        Me.lblFecha.TabIndex = 0
        Me.lblFecha.Text = "01/01/1900"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(48, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Alta:"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Nro Orden:"
        '
        'gbxDatos
        '
        Me.gbxDatos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxDatos.Controls.Add(Me.spcDatos)
        Me.gbxDatos.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbxDatos.Location = New System.Drawing.Point(12, 7)
        Me.gbxDatos.Name = "gbxDatos"
        Me.gbxDatos.Size = New System.Drawing.Size(485, 111)
        Me.gbxDatos.TabIndex = 2
        Me.gbxDatos.TabStop = False
        Me.gbxDatos.Text = "Datos"
        '
        'spcDatos
        '
        Me.spcDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcDatos.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcDatos.IsSplitterFixed = True
        Me.spcDatos.Location = New System.Drawing.Point(3, 16)
        Me.spcDatos.Name = "spcDatos"
        Me.spcDatos.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcDatos.Panel1
        '
        Me.spcDatos.Panel1.Controls.Add(Me.btnModificarCliente)
        Me.spcDatos.Panel1.Controls.Add(Me.Label1)
        Me.spcDatos.Panel1.Controls.Add(Me.btnModificarProductoCliente)
        Me.spcDatos.Panel1.Controls.Add(Me.lblCliente)
        Me.spcDatos.Panel1.Controls.Add(Me.btnBuscarProdCli)
        Me.spcDatos.Panel1.Controls.Add(Me.lblProductoCliente)
        Me.spcDatos.Panel1.Controls.Add(Me.btnBuscarCliente)
        Me.spcDatos.Panel1.Controls.Add(Me.Label2)
        '
        'spcDatos.Panel2
        '
        Me.spcDatos.Panel2.Controls.Add(Me.btnAutorizarLP)
        Me.spcDatos.Panel2.Controls.Add(Me.cbxListaPrecios)
        Me.spcDatos.Panel2.Controls.Add(Me.lblListaPrecios)
        Me.spcDatos.Size = New System.Drawing.Size(479, 92)
        Me.spcDatos.SplitterDistance = 51
        Me.spcDatos.TabIndex = 10
        '
        'btnModificarCliente
        '
        Me.btnModificarCliente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnModificarCliente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificarCliente.ForeColor = System.Drawing.Color.Black
        Me.btnModificarCliente.Image = CType(resources.GetObject("btnModificarCliente.Image"), System.Drawing.Image)
        Me.btnModificarCliente.Location = New System.Drawing.Point(413, -1)
        Me.btnModificarCliente.Name = "btnModificarCliente"
        Me.btnModificarCliente.Size = New System.Drawing.Size(26, 26)
        Me.btnModificarCliente.TabIndex = 9
        Me.btnModificarCliente.Tag = "ACTUALIZAR CLIENTE"
        Me.btnModificarCliente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnModificarCliente, "Modificar datos del cliente")
        Me.btnModificarCliente.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Cliente:"
        '
        'btnModificarProductoCliente
        '
        Me.btnModificarProductoCliente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnModificarProductoCliente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificarProductoCliente.ForeColor = System.Drawing.Color.Black
        Me.btnModificarProductoCliente.Image = CType(resources.GetObject("btnModificarProductoCliente.Image"), System.Drawing.Image)
        Me.btnModificarProductoCliente.Location = New System.Drawing.Point(413, 24)
        Me.btnModificarProductoCliente.Name = "btnModificarProductoCliente"
        Me.btnModificarProductoCliente.Size = New System.Drawing.Size(26, 26)
        Me.btnModificarProductoCliente.TabIndex = 6
        Me.btnModificarProductoCliente.Tag = "ACTUALIZAR VEHICULO"
        Me.btnModificarProductoCliente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnModificarProductoCliente, "Modificar datos del producto")
        Me.btnModificarProductoCliente.UseVisualStyleBackColor = True
        '
        'lblCliente
        '
        Me.lblCliente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCliente.AutoEllipsis = True
        Me.lblCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCliente.Location = New System.Drawing.Point(63, 6)
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Size = New System.Drawing.Size(347, 13)
        Me.lblCliente.TabIndex = 0
        Me.lblCliente.Text = "(Cliente)"
        '
        'btnBuscarProdCli
        '
        Me.btnBuscarProdCli.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuscarProdCli.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarProdCli.ForeColor = System.Drawing.Color.Black
        Me.btnBuscarProdCli.Image = CType(resources.GetObject("btnBuscarProdCli.Image"), System.Drawing.Image)
        Me.btnBuscarProdCli.Location = New System.Drawing.Point(441, 24)
        Me.btnBuscarProdCli.Name = "btnBuscarProdCli"
        Me.btnBuscarProdCli.Size = New System.Drawing.Size(26, 26)
        Me.btnBuscarProdCli.TabIndex = 5
        Me.btnBuscarProdCli.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnBuscarProdCli, "Buscar Producto")
        Me.btnBuscarProdCli.UseVisualStyleBackColor = True
        '
        'lblProductoCliente
        '
        Me.lblProductoCliente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProductoCliente.AutoEllipsis = True
        Me.lblProductoCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductoCliente.Location = New System.Drawing.Point(63, 30)
        Me.lblProductoCliente.Name = "lblProductoCliente"
        Me.lblProductoCliente.Size = New System.Drawing.Size(347, 13)
        Me.lblProductoCliente.TabIndex = 1
        Me.lblProductoCliente.Text = "(Producto)"
        '
        'btnBuscarCliente
        '
        Me.btnBuscarCliente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuscarCliente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarCliente.ForeColor = System.Drawing.Color.Black
        Me.btnBuscarCliente.Image = CType(resources.GetObject("btnBuscarCliente.Image"), System.Drawing.Image)
        Me.btnBuscarCliente.Location = New System.Drawing.Point(441, -1)
        Me.btnBuscarCliente.Name = "btnBuscarCliente"
        Me.btnBuscarCliente.Size = New System.Drawing.Size(26, 26)
        Me.btnBuscarCliente.TabIndex = 5
        Me.btnBuscarCliente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnBuscarCliente, "Buscar Cliente")
        Me.btnBuscarCliente.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Producto:"
        '
        'btnAutorizarLP
        '
        Me.btnAutorizarLP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAutorizarLP.Location = New System.Drawing.Point(416, 0)
        Me.btnAutorizarLP.Name = "btnAutorizarLP"
        Me.btnAutorizarLP.Size = New System.Drawing.Size(28, 28)
        Me.btnAutorizarLP.TabIndex = 13
        Me.btnAutorizarLP.UseVisualStyleBackColor = True
        '
        'cbxListaPrecios
        '
        Me.cbxListaPrecios.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxListaPrecios.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxListaPrecios.FormattingEnabled = True
        Me.cbxListaPrecios.Location = New System.Drawing.Point(100, 5)
        Me.cbxListaPrecios.Name = "cbxListaPrecios"
        Me.cbxListaPrecios.Size = New System.Drawing.Size(310, 21)
        Me.cbxListaPrecios.TabIndex = 12
        '
        'lblListaPrecios
        '
        Me.lblListaPrecios.AutoSize = True
        Me.lblListaPrecios.Location = New System.Drawing.Point(4, 8)
        Me.lblListaPrecios.Name = "lblListaPrecios"
        Me.lblListaPrecios.Size = New System.Drawing.Size(90, 13)
        Me.lblListaPrecios.TabIndex = 11
        Me.lblListaPrecios.Text = "Listas de Precios:"
        '
        'spcLineasObs
        '
        Me.spcLineasObs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcLineasObs.Location = New System.Drawing.Point(0, 0)
        Me.spcLineasObs.Name = "spcLineasObs"
        Me.spcLineasObs.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcLineasObs.Panel1
        '
        Me.spcLineasObs.Panel1.Controls.Add(Me.dgvLineas)
        Me.spcLineasObs.Panel1.Controls.Add(Me.GroupBox1)
        '
        'spcLineasObs.Panel2
        '
        Me.spcLineasObs.Panel2.Controls.Add(Me.spcObservaciones)
        Me.spcLineasObs.Panel2.Controls.Add(Me.lblTotal)
        Me.spcLineasObs.Panel2.Controls.Add(Me.btnAceptar)
        Me.spcLineasObs.Panel2.Controls.Add(Me.btnCancelar)
        Me.spcLineasObs.Size = New System.Drawing.Size(714, 323)
        Me.spcLineasObs.SplitterDistance = 172
        Me.spcLineasObs.SplitterWidth = 8
        Me.spcLineasObs.TabIndex = 10
        '
        'dgvLineas
        '
        Me.dgvLineas.AllowUserToAddRows = False
        Me.dgvLineas.AllowUserToDeleteRows = False
        Me.dgvLineas.AllowUserToOrderColumns = True
        Me.dgvLineas.AllowUserToResizeRows = False
        Me.dgvLineas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLineas.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.dgvLineas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvLineas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colProd, Me.colAnulado, Me.colCantidad, Me.colCodigo, Me.colDescripcion, Me.colImporte, Me.colDescuento, Me.colSubTotal, Me.colOrdenTrabajo, Me.colOrdenProducto, Me.colLstOT, Me.colLstOP})
        Me.dgvLineas.ContextMenuStrip = Me.cmsLineas
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(36, Byte), Integer))
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLineas.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvLineas.Location = New System.Drawing.Point(12, 64)
        Me.dgvLineas.MultiSelect = False
        Me.dgvLineas.Name = "dgvLineas"
        Me.dgvLineas.ReadOnly = True
        Me.dgvLineas.RowHeadersVisible = False
        Me.dgvLineas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLineas.Size = New System.Drawing.Size(690, 105)
        Me.dgvLineas.TabIndex = 7
        '
        'colProd
        '
        Me.colProd.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colProd.HeaderText = ""
        Me.colProd.Name = "colProd"
        Me.colProd.ReadOnly = True
        Me.colProd.Width = 20
        '
        'colAnulado
        '
        Me.colAnulado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colAnulado.HeaderText = ""
        Me.colAnulado.Name = "colAnulado"
        Me.colAnulado.ReadOnly = True
        Me.colAnulado.ToolTipText = "Anulado"
        Me.colAnulado.Width = 20
        '
        'colCantidad
        '
        Me.colCantidad.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCantidad.DataPropertyName = "cantidad"
        Me.colCantidad.HeaderText = "#"
        Me.colCantidad.Name = "colCantidad"
        Me.colCantidad.ReadOnly = True
        Me.colCantidad.Width = 39
        '
        'colCodigo
        '
        Me.colCodigo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCodigo.DataPropertyName = "codigo"
        Me.colCodigo.HeaderText = "Código"
        Me.colCodigo.Name = "colCodigo"
        Me.colCodigo.ReadOnly = True
        Me.colCodigo.Width = 65
        '
        'colDescripcion
        '
        Me.colDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDescripcion.DataPropertyName = "vDescripcionCompleta"
        Me.colDescripcion.HeaderText = "Descripción"
        Me.colDescripcion.Name = "colDescripcion"
        Me.colDescripcion.ReadOnly = True
        '
        'colImporte
        '
        Me.colImporte.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colImporte.DataPropertyName = "precio"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "C2"
        Me.colImporte.DefaultCellStyle = DataGridViewCellStyle8
        Me.colImporte.HeaderText = "P.U."
        Me.colImporte.Name = "colImporte"
        Me.colImporte.ReadOnly = True
        Me.colImporte.Width = 53
        '
        'colDescuento
        '
        Me.colDescuento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colDescuento.DataPropertyName = "vDescuentoMostrar"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "C2"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.colDescuento.DefaultCellStyle = DataGridViewCellStyle9
        Me.colDescuento.HeaderText = "Desc/Rec"
        Me.colDescuento.Name = "colDescuento"
        Me.colDescuento.ReadOnly = True
        Me.colDescuento.Width = 82
        '
        'colSubTotal
        '
        Me.colSubTotal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colSubTotal.DataPropertyName = "vTotalLinea"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "C2"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.colSubTotal.DefaultCellStyle = DataGridViewCellStyle10
        Me.colSubTotal.HeaderText = "Sub Total"
        Me.colSubTotal.Name = "colSubTotal"
        Me.colSubTotal.ReadOnly = True
        Me.colSubTotal.Width = 78
        '
        'colOrdenTrabajo
        '
        Me.colOrdenTrabajo.DataPropertyName = "OrdenTrabajo"
        Me.colOrdenTrabajo.HeaderText = "Orden_Trabajo"
        Me.colOrdenTrabajo.Name = "colOrdenTrabajo"
        Me.colOrdenTrabajo.ReadOnly = True
        Me.colOrdenTrabajo.Visible = False
        '
        'colOrdenProducto
        '
        Me.colOrdenProducto.DataPropertyName = "OrdenProducto"
        Me.colOrdenProducto.HeaderText = "Orden_Producto"
        Me.colOrdenProducto.Name = "colOrdenProducto"
        Me.colOrdenProducto.ReadOnly = True
        Me.colOrdenProducto.Visible = False
        '
        'colLstOT
        '
        Me.colLstOT.DataPropertyName = "lstOT"
        Me.colLstOT.HeaderText = "lstOT"
        Me.colLstOT.Name = "colLstOT"
        Me.colLstOT.ReadOnly = True
        Me.colLstOT.Visible = False
        '
        'colLstOP
        '
        Me.colLstOP.DataPropertyName = "lstOP"
        Me.colLstOP.HeaderText = "LstOP"
        Me.colLstOP.Name = "colLstOP"
        Me.colLstOP.ReadOnly = True
        Me.colLstOP.Visible = False
        '
        'cmsLineas
        '
        Me.cmsLineas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModificarDescripcion, Me.btnProductoStk, Me.btnModificarPrecio, Me.btnDescuento, Me.btnRecargo, Me.btnQuitarPromo, Me.btnQuitar, Me.btnAnularTrabajo})
        Me.cmsLineas.Name = "cmsLineas"
        Me.cmsLineas.Size = New System.Drawing.Size(215, 180)
        '
        'btnModificarDescripcion
        '
        Me.btnModificarDescripcion.Image = CType(resources.GetObject("btnModificarDescripcion.Image"), System.Drawing.Image)
        Me.btnModificarDescripcion.Name = "btnModificarDescripcion"
        Me.btnModificarDescripcion.Size = New System.Drawing.Size(214, 22)
        Me.btnModificarDescripcion.Text = "Modificar Descripción"
        '
        'btnProductoStk
        '
        Me.btnProductoStk.Image = CType(resources.GetObject("btnProductoStk.Image"), System.Drawing.Image)
        Me.btnProductoStk.Name = "btnProductoStk"
        Me.btnProductoStk.Size = New System.Drawing.Size(214, 22)
        Me.btnProductoStk.Tag = "AGREGAR PRODUCTO_STK A ORDEN"
        Me.btnProductoStk.Text = "Asignar Producto de Stock"
        '
        'btnModificarPrecio
        '
        Me.btnModificarPrecio.Image = CType(resources.GetObject("btnModificarPrecio.Image"), System.Drawing.Image)
        Me.btnModificarPrecio.Name = "btnModificarPrecio"
        Me.btnModificarPrecio.Size = New System.Drawing.Size(214, 22)
        Me.btnModificarPrecio.Text = "Indicar Precio"
        '
        'btnDescuento
        '
        Me.btnDescuento.Name = "btnDescuento"
        Me.btnDescuento.Size = New System.Drawing.Size(214, 22)
        Me.btnDescuento.Text = "Descuento"
        '
        'btnRecargo
        '
        Me.btnRecargo.Name = "btnRecargo"
        Me.btnRecargo.Size = New System.Drawing.Size(214, 22)
        Me.btnRecargo.Text = "Recargo"
        '
        'btnQuitarPromo
        '
        Me.btnQuitarPromo.Image = CType(resources.GetObject("btnQuitarPromo.Image"), System.Drawing.Image)
        Me.btnQuitarPromo.Name = "btnQuitarPromo"
        Me.btnQuitarPromo.Size = New System.Drawing.Size(214, 22)
        Me.btnQuitarPromo.Text = "Quitar Descuento"
        '
        'btnQuitar
        '
        Me.btnQuitar.Image = CType(resources.GetObject("btnQuitar.Image"), System.Drawing.Image)
        Me.btnQuitar.Name = "btnQuitar"
        Me.btnQuitar.Size = New System.Drawing.Size(214, 22)
        Me.btnQuitar.Text = "Quitar"
        '
        'btnAnularTrabajo
        '
        Me.btnAnularTrabajo.Image = CType(resources.GetObject("btnAnularTrabajo.Image"), System.Drawing.Image)
        Me.btnAnularTrabajo.Name = "btnAnularTrabajo"
        Me.btnAnularTrabajo.Size = New System.Drawing.Size(214, 22)
        Me.btnAnularTrabajo.Tag = "ANULAR TRABAJO"
        Me.btnAnularTrabajo.Text = "Anular"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.spcAgregarLineaPadre)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(690, 58)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Agregar"
        '
        'spcAgregarLineaPadre
        '
        Me.spcAgregarLineaPadre.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcAgregarLineaPadre.Location = New System.Drawing.Point(3, 16)
        Me.spcAgregarLineaPadre.Name = "spcAgregarLineaPadre"
        '
        'spcAgregarLineaPadre.Panel1
        '
        Me.spcAgregarLineaPadre.Panel1.Controls.Add(Me.btnTraerPresupuesto)
        '
        'spcAgregarLineaPadre.Panel2
        '
        Me.spcAgregarLineaPadre.Panel2.Controls.Add(Me.spcAgregarLinea)
        Me.spcAgregarLineaPadre.Size = New System.Drawing.Size(684, 39)
        Me.spcAgregarLineaPadre.SplitterDistance = 164
        Me.spcAgregarLineaPadre.SplitterWidth = 8
        Me.spcAgregarLineaPadre.TabIndex = 10
        '
        'btnTraerPresupuesto
        '
        Me.btnTraerPresupuesto.Image = CType(resources.GetObject("btnTraerPresupuesto.Image"), System.Drawing.Image)
        Me.btnTraerPresupuesto.Location = New System.Drawing.Point(4, 9)
        Me.btnTraerPresupuesto.Name = "btnTraerPresupuesto"
        Me.btnTraerPresupuesto.Size = New System.Drawing.Size(136, 23)
        Me.btnTraerPresupuesto.TabIndex = 1
        Me.btnTraerPresupuesto.Text = "Buscar Presupuestos"
        Me.btnTraerPresupuesto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnTraerPresupuesto, "Buscar líneas de presupuestos y cargarlas a la orden de trabajo")
        Me.btnTraerPresupuesto.UseVisualStyleBackColor = True
        '
        'spcAgregarLinea
        '
        Me.spcAgregarLinea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcAgregarLinea.Location = New System.Drawing.Point(0, 0)
        Me.spcAgregarLinea.Name = "spcAgregarLinea"
        '
        'spcAgregarLinea.Panel1
        '
        Me.spcAgregarLinea.Panel1.Controls.Add(Me.txtTrabajo)
        Me.spcAgregarLinea.Panel1.Controls.Add(Me.Label3)
        Me.spcAgregarLinea.Panel1.Controls.Add(Me.btnBuscarTrabajos)
        '
        'spcAgregarLinea.Panel2
        '
        Me.spcAgregarLinea.Panel2.Controls.Add(Me.btnAgregarDescuentos)
        Me.spcAgregarLinea.Panel2.Controls.Add(Me.txtProducto)
        Me.spcAgregarLinea.Panel2.Controls.Add(Me.Label4)
        Me.spcAgregarLinea.Panel2.Controls.Add(Me.btnBuscarProductoStk)
        Me.spcAgregarLinea.Size = New System.Drawing.Size(512, 39)
        Me.spcAgregarLinea.SplitterDistance = 220
        Me.spcAgregarLinea.SplitterWidth = 8
        Me.spcAgregarLinea.TabIndex = 0
        Me.spcAgregarLinea.TabStop = False
        '
        'txtTrabajo
        '
        Me.txtTrabajo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTrabajo.Location = New System.Drawing.Point(48, 11)
        Me.txtTrabajo.Name = "txtTrabajo"
        Me.txtTrabajo.Size = New System.Drawing.Size(123, 20)
        Me.txtTrabajo.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtTrabajo, "Código o descripción del trabajo a buscar")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Trabajo:"
        '
        'btnBuscarTrabajos
        '
        Me.btnBuscarTrabajos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuscarTrabajos.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarTrabajos.ForeColor = System.Drawing.Color.Black
        Me.btnBuscarTrabajos.Image = CType(resources.GetObject("btnBuscarTrabajos.Image"), System.Drawing.Image)
        Me.btnBuscarTrabajos.Location = New System.Drawing.Point(177, 7)
        Me.btnBuscarTrabajos.Name = "btnBuscarTrabajos"
        Me.btnBuscarTrabajos.Size = New System.Drawing.Size(26, 26)
        Me.btnBuscarTrabajos.TabIndex = 1
        Me.btnBuscarTrabajos.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnBuscarTrabajos, "Buscar Trabajo")
        Me.btnBuscarTrabajos.UseVisualStyleBackColor = True
        '
        'btnAgregarDescuentos
        '
        Me.btnAgregarDescuentos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAgregarDescuentos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAgregarDescuentos.Font = New System.Drawing.Font("Arial Black", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAgregarDescuentos.ForeColor = System.Drawing.Color.Black
        Me.btnAgregarDescuentos.Location = New System.Drawing.Point(222, 7)
        Me.btnAgregarDescuentos.Name = "btnAgregarDescuentos"
        Me.btnAgregarDescuentos.Size = New System.Drawing.Size(40, 26)
        Me.btnAgregarDescuentos.TabIndex = 9
        Me.btnAgregarDescuentos.Text = "Dto."
        Me.btnAgregarDescuentos.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnAgregarDescuentos, "Agregar un descuento")
        Me.btnAgregarDescuentos.UseVisualStyleBackColor = True
        '
        'txtProducto
        '
        Me.txtProducto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProducto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProducto.Location = New System.Drawing.Point(57, 10)
        Me.txtProducto.Name = "txtProducto"
        Me.txtProducto.Size = New System.Drawing.Size(127, 21)
        Me.txtProducto.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtProducto, "Código o descripción del producto a buscar")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Producto:"
        '
        'btnBuscarProductoStk
        '
        Me.btnBuscarProductoStk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuscarProductoStk.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarProductoStk.ForeColor = System.Drawing.Color.Black
        Me.btnBuscarProductoStk.Image = CType(resources.GetObject("btnBuscarProductoStk.Image"), System.Drawing.Image)
        Me.btnBuscarProductoStk.Location = New System.Drawing.Point(190, 6)
        Me.btnBuscarProductoStk.Name = "btnBuscarProductoStk"
        Me.btnBuscarProductoStk.Size = New System.Drawing.Size(26, 26)
        Me.btnBuscarProductoStk.TabIndex = 1
        Me.btnBuscarProductoStk.Tag = "AGREGAR PRODUCTO_STK A ORDEN"
        Me.btnBuscarProductoStk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnBuscarProductoStk, "Buscar Productos en Stock")
        Me.btnBuscarProductoStk.UseVisualStyleBackColor = True
        '
        'spcObservaciones
        '
        Me.spcObservaciones.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcObservaciones.Location = New System.Drawing.Point(7, 3)
        Me.spcObservaciones.Name = "spcObservaciones"
        '
        'spcObservaciones.Panel1
        '
        Me.spcObservaciones.Panel1.Controls.Add(Me.Label10)
        Me.spcObservaciones.Panel1.Controls.Add(Me.txtObservaciones)
        '
        'spcObservaciones.Panel2
        '
        Me.spcObservaciones.Panel2.Controls.Add(Me.Label7)
        Me.spcObservaciones.Panel2.Controls.Add(Me.txtObservacionesProv)
        Me.spcObservaciones.Size = New System.Drawing.Size(514, 130)
        Me.spcObservaciones.SplitterDistance = 249
        Me.spcObservaciones.SplitterWidth = 8
        Me.spcObservaciones.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(81, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Observaciones:"
        Me.ToolTip1.SetToolTip(Me.Label10, "Se imprimen en el comprobante de OT.")
        '
        'txtObservaciones
        '
        Me.txtObservaciones.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtObservaciones.Location = New System.Drawing.Point(6, 25)
        Me.txtObservaciones.Multiline = True
        Me.txtObservaciones.Name = "txtObservaciones"
        Me.txtObservaciones.Size = New System.Drawing.Size(240, 102)
        Me.txtObservaciones.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Diagnóstico:"
        Me.ToolTip1.SetToolTip(Me.Label7, "No se imprimen, son para uso interno.")
        '
        'txtObservacionesProv
        '
        Me.txtObservacionesProv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtObservacionesProv.Location = New System.Drawing.Point(3, 25)
        Me.txtObservacionesProv.Multiline = True
        Me.txtObservacionesProv.Name = "txtObservacionesProv"
        Me.txtObservacionesProv.Size = New System.Drawing.Size(247, 102)
        Me.txtObservacionesProv.TabIndex = 6
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.AutoEllipsis = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(524, 85)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(178, 16)
        Me.lblTotal.TabIndex = 3
        Me.lblTotal.Text = "$0,00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.Location = New System.Drawing.Point(527, 106)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(85, 23)
        Me.btnAceptar.TabIndex = 0
        Me.btnAceptar.Text = "&Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Location = New System.Drawing.Point(618, 106)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(84, 23)
        Me.btnCancelar.TabIndex = 0
        Me.btnCancelar.Text = "&Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'tmrPresupuestos
        '
        Me.tmrPresupuestos.Interval = 800
        '
        'erpWarning
        '
        Me.erpWarning.ContainerControl = Me
        Me.erpWarning.Icon = CType(resources.GetObject("erpWarning.Icon"), System.Drawing.Icon)
        '
        'FrmOrdenProducto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(714, 531)
        Me.Controls.Add(Me.spcTodo)
        Me.KeyPreview = True
        Me.Name = "FrmOrdenProducto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Orden de Trabajo"
        Me.spcTodo.Panel1.ResumeLayout(False)
        Me.spcTodo.Panel2.ResumeLayout(False)
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.ResumeLayout(False)
        Me.spcExtras.Panel1.ResumeLayout(False)
        Me.spcExtras.Panel2.ResumeLayout(False)
        CType(Me.spcExtras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcExtras.ResumeLayout(False)
        Me.pnlDatosProducto.ResumeLayout(False)
        Me.pnlDatosProducto.PerformLayout()
        Me.spcExtrasDcha.Panel1.ResumeLayout(False)
        Me.spcExtrasDcha.Panel2.ResumeLayout(False)
        CType(Me.spcExtrasDcha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcExtrasDcha.ResumeLayout(False)
        Me.FotosPanel.ResumeLayout(False)
        Me.gbxPresup.ResumeLayout(False)
        Me.gbxPresup.PerformLayout()
        Me.gbxDatos.ResumeLayout(False)
        Me.spcDatos.Panel1.ResumeLayout(False)
        Me.spcDatos.Panel1.PerformLayout()
        Me.spcDatos.Panel2.ResumeLayout(False)
        Me.spcDatos.Panel2.PerformLayout()
        CType(Me.spcDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcDatos.ResumeLayout(False)
        Me.spcLineasObs.Panel1.ResumeLayout(False)
        Me.spcLineasObs.Panel2.ResumeLayout(False)
        CType(Me.spcLineasObs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcLineasObs.ResumeLayout(False)
        CType(Me.dgvLineas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsLineas.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.spcAgregarLineaPadre.Panel1.ResumeLayout(False)
        Me.spcAgregarLineaPadre.Panel2.ResumeLayout(False)
        CType(Me.spcAgregarLineaPadre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcAgregarLineaPadre.ResumeLayout(False)
        Me.spcAgregarLinea.Panel1.ResumeLayout(False)
        Me.spcAgregarLinea.Panel1.PerformLayout()
        Me.spcAgregarLinea.Panel2.ResumeLayout(False)
        Me.spcAgregarLinea.Panel2.PerformLayout()
        CType(Me.spcAgregarLinea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcAgregarLinea.ResumeLayout(False)
        Me.spcObservaciones.Panel1.ResumeLayout(False)
        Me.spcObservaciones.Panel1.PerformLayout()
        Me.spcObservaciones.Panel2.ResumeLayout(False)
        Me.spcObservaciones.Panel2.PerformLayout()
        CType(Me.spcObservaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcObservaciones.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.erpWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
