Partial Class FrmOrden
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOrden))
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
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
        Me.lblPreTot = New System.Windows.Forms.Label()
        Me.btnGuardar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.cmsProducto = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnModificarProd = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModifPropProd = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModifPropProdStk = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModifPreguntas = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEliminarProd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTrabajos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnEliminarTrabajo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTrabDescuentoCliente = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTrabDescuentoProveedor = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTrabModifCosto = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTrabModifPrecio = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTrabObservacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTrabReemplazar = New System.Windows.Forms.ToolStripMenuItem()
        Me.erpError = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.dgvTrabajosOrden = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.costoTrabajo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTrabDescuentoProv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTrabPromoProv = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colTrabSubTotalCosto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioTrab = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTrabDescCli = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTrabPromoCli = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colTrabSubTotCli = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTrabObservacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnProdCliente = New System.Windows.Forms.Button()
        Me.btnAnteriores = New System.Windows.Forms.Button()
        Me.btnBuscarTrab = New System.Windows.Forms.Button()
        Me.FotoContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AgregarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuitarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmsMaterial = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnModificarMaterial = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEliminarMaterial = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMatDescuento = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMatModifPrecio = New System.Windows.Forms.ToolStripMenuItem()
        Me.spcOrden = New System.Windows.Forms.SplitContainer()
        Me.spcArriba = New System.Windows.Forms.SplitContainer()
        Me.clbCaracteristicas = New System.Windows.Forms.CheckedListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FotosPanel = New System.Windows.Forms.Panel()
        Me.gbxProdPed = New System.Windows.Forms.GroupBox()
        Me.spcProductos = New System.Windows.Forms.SplitContainer()
        Me.lblPrestamo = New System.Windows.Forms.Label()
        Me.btnProdPrestamo = New System.Windows.Forms.Button()
        Me.btnProductoDeStock = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.dgvProdOrden = New System.Windows.Forms.DataGridView()
        Me.codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.descripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colProdMarca = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioProd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvPropiedades = New System.Windows.Forms.DataGridView()
        Me.colPropiedadDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPropiedadValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gbxDatos = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbxDepositoOrden = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblSuc = New System.Windows.Forms.Label()
        Me.txtNroOrden = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkPresupuesto = New System.Windows.Forms.CheckBox()
        Me.gbxFechas = New System.Windows.Forms.GroupBox()
        Me.nudDiasVenceTaller = New System.Windows.Forms.NumericUpDown()
        Me.nudDiasVenceCli = New System.Windows.Forms.NumericUpDown()
        Me.dtpTrabajo = New System.Windows.Forms.DateTimePicker()
        Me.dtpCliente = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.a = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.spcMatForn = New System.Windows.Forms.SplitContainer()
        Me.gbxMonedas = New System.Windows.Forms.GroupBox()
        Me.dgvMateriales = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPertenece = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMatCantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMatCotizacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMatDescuento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMatPromo = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colMatSubTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAgregarMateria = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvFornituras = New System.Windows.Forms.DataGridView()
        Me.colForCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colForDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colForPrecioPactado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colForDescuento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colForPromo = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colForSubTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsFornituras = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnQuitarFornitura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFornituraReal = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnForDescuento = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnForModifPrecio = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFornituras = New System.Windows.Forms.Button()
        Me.spcTrabObs = New System.Windows.Forms.SplitContainer()
        Me.gbxTrabajos = New System.Windows.Forms.GroupBox()
        Me.txtObservacionProveedor = New System.Windows.Forms.TextBox()
        Me.txtObservaciones = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblObservaciones = New System.Windows.Forms.Label()
        Me.lblReferencia = New System.Windows.Forms.Label()
        Me.chkTareaLlamarCliente = New System.Windows.Forms.CheckBox()
        Me.tsbAgregarTrabajo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrUsoOrden = New System.Windows.Forms.Timer(Me.components)
        Me.cmsProducto.SuspendLayout()
        Me.cmsTrabajos.SuspendLayout()
        CType(Me.erpError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTrabajosOrden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FotoContextMenuStrip.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.cmsMaterial.SuspendLayout()
        CType(Me.spcOrden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcOrden.Panel1.SuspendLayout()
        Me.spcOrden.Panel2.SuspendLayout()
        Me.spcOrden.SuspendLayout()
        CType(Me.spcArriba, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcArriba.Panel1.SuspendLayout()
        Me.spcArriba.Panel2.SuspendLayout()
        Me.spcArriba.SuspendLayout()
        Me.gbxProdPed.SuspendLayout()
        CType(Me.spcProductos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcProductos.Panel1.SuspendLayout()
        Me.spcProductos.Panel2.SuspendLayout()
        Me.spcProductos.SuspendLayout()
        CType(Me.dgvProdOrden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPropiedades, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxDatos.SuspendLayout()
        Me.gbxFechas.SuspendLayout()
        CType(Me.nudDiasVenceTaller, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDiasVenceCli, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.spcMatForn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcMatForn.Panel1.SuspendLayout()
        Me.spcMatForn.Panel2.SuspendLayout()
        Me.spcMatForn.SuspendLayout()
        Me.gbxMonedas.SuspendLayout()
        CType(Me.dgvMateriales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvFornituras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsFornituras.SuspendLayout()
        CType(Me.spcTrabObs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTrabObs.Panel1.SuspendLayout()
        Me.spcTrabObs.Panel2.SuspendLayout()
        Me.spcTrabObs.SuspendLayout()
        Me.gbxTrabajos.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPreTot
        '
        Me.lblPreTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPreTot.AutoEllipsis = True
        Me.lblPreTot.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreTot.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblPreTot.Location = New System.Drawing.Point(808, 0)
        Me.lblPreTot.Name = "lblPreTot"
        Me.lblPreTot.Size = New System.Drawing.Size(184, 16)
        Me.lblPreTot.TabIndex = 160
        Me.lblPreTot.Text = "250"
        Me.lblPreTot.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnGuardar
        '
        Me.btnGuardar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnGuardar.Location = New System.Drawing.Point(3, 3)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(78, 23)
        Me.btnGuardar.TabIndex = 0
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.Location = New System.Drawing.Point(88, 3)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(78, 23)
        Me.btnCancelar.TabIndex = 1
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'cmsProducto
        '
        Me.cmsProducto.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModificarProd, Me.btnEliminarProd})
        Me.cmsProducto.Name = "cmsTrabajos"
        Me.cmsProducto.Size = New System.Drawing.Size(126, 48)
        '
        'btnModificarProd
        '
        Me.btnModificarProd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModifPropProd, Me.btnModifPropProdStk, Me.btnModifPreguntas})
        Me.btnModificarProd.Image = CType(resources.GetObject("btnModificarProd.Image"), System.Drawing.Image)
        Me.btnModificarProd.Name = "btnModificarProd"
        Me.btnModificarProd.Size = New System.Drawing.Size(125, 22)
        Me.btnModificarProd.Text = "Modificar"
        '
        'btnModifPropProd
        '
        Me.btnModifPropProd.Name = "btnModifPropProd"
        Me.btnModifPropProd.Size = New System.Drawing.Size(139, 22)
        Me.btnModifPropProd.Text = "Producto"
        '
        'btnModifPropProdStk
        '
        Me.btnModifPropProdStk.Name = "btnModifPropProdStk"
        Me.btnModifPropProdStk.Size = New System.Drawing.Size(139, 22)
        Me.btnModifPropProdStk.Text = "Propiedades"
        '
        'btnModifPreguntas
        '
        Me.btnModifPreguntas.Name = "btnModifPreguntas"
        Me.btnModifPreguntas.Size = New System.Drawing.Size(139, 22)
        Me.btnModifPreguntas.Text = "Preguntas"
        '
        'btnEliminarProd
        '
        Me.btnEliminarProd.Image = CType(resources.GetObject("btnEliminarProd.Image"), System.Drawing.Image)
        Me.btnEliminarProd.Name = "btnEliminarProd"
        Me.btnEliminarProd.Size = New System.Drawing.Size(125, 22)
        Me.btnEliminarProd.Text = "Quitar"
        '
        'cmsTrabajos
        '
        Me.cmsTrabajos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEliminarTrabajo, Me.btnTrabDescuentoCliente, Me.btnTrabDescuentoProveedor, Me.btnTrabModifCosto, Me.btnTrabModifPrecio, Me.btnTrabObservacion, Me.btnTrabReemplazar})
        Me.cmsTrabajos.Name = "cmsTrabajos"
        Me.cmsTrabajos.Size = New System.Drawing.Size(216, 158)
        '
        'btnEliminarTrabajo
        '
        Me.btnEliminarTrabajo.Image = CType(resources.GetObject("btnEliminarTrabajo.Image"), System.Drawing.Image)
        Me.btnEliminarTrabajo.Name = "btnEliminarTrabajo"
        Me.btnEliminarTrabajo.Size = New System.Drawing.Size(215, 22)
        Me.btnEliminarTrabajo.Text = "Eliminar"
        '
        'btnTrabDescuentoCliente
        '
        Me.btnTrabDescuentoCliente.Image = CType(resources.GetObject("btnTrabDescuentoCliente.Image"), System.Drawing.Image)
        Me.btnTrabDescuentoCliente.Name = "btnTrabDescuentoCliente"
        Me.btnTrabDescuentoCliente.Size = New System.Drawing.Size(215, 22)
        Me.btnTrabDescuentoCliente.Text = "Agregar Descuento Cliente"
        '
        'btnTrabDescuentoProveedor
        '
        Me.btnTrabDescuentoProveedor.Image = CType(resources.GetObject("btnTrabDescuentoProveedor.Image"), System.Drawing.Image)
        Me.btnTrabDescuentoProveedor.Name = "btnTrabDescuentoProveedor"
        Me.btnTrabDescuentoProveedor.Size = New System.Drawing.Size(215, 22)
        Me.btnTrabDescuentoProveedor.Text = "Agregar Descuento Taller"
        '
        'btnTrabModifCosto
        '
        Me.btnTrabModifCosto.Name = "btnTrabModifCosto"
        Me.btnTrabModifCosto.Size = New System.Drawing.Size(215, 22)
        Me.btnTrabModifCosto.Text = "Asignar Costo"
        '
        'btnTrabModifPrecio
        '
        Me.btnTrabModifPrecio.Name = "btnTrabModifPrecio"
        Me.btnTrabModifPrecio.Size = New System.Drawing.Size(215, 22)
        Me.btnTrabModifPrecio.Text = "Asignar Precio"
        '
        'btnTrabObservacion
        '
        Me.btnTrabObservacion.Image = CType(resources.GetObject("btnTrabObservacion.Image"), System.Drawing.Image)
        Me.btnTrabObservacion.Name = "btnTrabObservacion"
        Me.btnTrabObservacion.Size = New System.Drawing.Size(215, 22)
        Me.btnTrabObservacion.Text = "Observación"
        '
        'btnTrabReemplazar
        '
        Me.btnTrabReemplazar.Image = CType(resources.GetObject("btnTrabReemplazar.Image"), System.Drawing.Image)
        Me.btnTrabReemplazar.Name = "btnTrabReemplazar"
        Me.btnTrabReemplazar.Size = New System.Drawing.Size(215, 22)
        Me.btnTrabReemplazar.Text = "Reemplazar"
        '
        'erpError
        '
        Me.erpError.ContainerControl = Me
        '
        'dgvTrabajosOrden
        '
        Me.dgvTrabajosOrden.AllowUserToAddRows = False
        Me.dgvTrabajosOrden.AllowUserToDeleteRows = False
        Me.dgvTrabajosOrden.AllowUserToOrderColumns = True
        Me.dgvTrabajosOrden.AllowUserToResizeRows = False
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvTrabajosOrden.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle22
        Me.dgvTrabajosOrden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left) _
            Or (System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.dgvTrabajosOrden.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvTrabajosOrden.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTrabajosOrden.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.costoTrabajo, Me.colTrabDescuentoProv, Me.colTrabPromoProv, Me.colTrabSubTotalCosto, Me.colPrecioTrab, Me.colTrabDescCli, Me.colTrabPromoCli, Me.colTrabSubTotCli, Me.colTrabObservacion})
        Me.dgvTrabajosOrden.ContextMenuStrip = Me.cmsTrabajos
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTrabajosOrden.DefaultCellStyle = DataGridViewCellStyle23
        Me.erpError.SetIconAlignment(Me.dgvTrabajosOrden, System.Windows.Forms.ErrorIconAlignment.TopRight)
        Me.dgvTrabajosOrden.Location = New System.Drawing.Point(6, 28)
        Me.dgvTrabajosOrden.Name = "dgvTrabajosOrden"
        Me.dgvTrabajosOrden.ReadOnly = True
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTrabajosOrden.RowHeadersDefaultCellStyle = DataGridViewCellStyle24
        Me.dgvTrabajosOrden.RowHeadersVisible = False
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvTrabajosOrden.RowsDefaultCellStyle = DataGridViewCellStyle25
        Me.dgvTrabajosOrden.RowTemplate.Height = 24
        Me.dgvTrabajosOrden.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrabajosOrden.Size = New System.Drawing.Size(976, 66)
        Me.dgvTrabajosOrden.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "v_codigoTrab"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Código"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 72
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "v_TrabajoObservacion"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Trabajo"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 75
        '
        'costoTrabajo
        '
        Me.costoTrabajo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.costoTrabajo.DataPropertyName = "v_costoPesosJC"
        Me.costoTrabajo.HeaderText = "Costo"
        Me.costoTrabajo.Name = "costoTrabajo"
        Me.costoTrabajo.ReadOnly = True
        Me.costoTrabajo.Visible = False
        '
        'colTrabDescuentoProv
        '
        Me.colTrabDescuentoProv.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTrabDescuentoProv.DataPropertyName = "vBonificacionProveedorJC"
        Me.colTrabDescuentoProv.HeaderText = "Desc Prov"
        Me.colTrabDescuentoProv.Name = "colTrabDescuentoProv"
        Me.colTrabDescuentoProv.ReadOnly = True
        Me.colTrabDescuentoProv.Visible = False
        '
        'colTrabPromoProv
        '
        Me.colTrabPromoProv.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle26.NullValue = resources.GetObject("DataGridViewCellStyle22.NullValue")
        Me.colTrabPromoProv.DefaultCellStyle = DataGridViewCellStyle26
        Me.colTrabPromoProv.HeaderText = ""
        Me.colTrabPromoProv.Name = "colTrabPromoProv"
        Me.colTrabPromoProv.ReadOnly = True
        Me.colTrabPromoProv.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colTrabPromoProv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colTrabPromoProv.ToolTipText = "Garantía Taller"
        Me.colTrabPromoProv.Width = 20
        '
        'colTrabSubTotalCosto
        '
        Me.colTrabSubTotalCosto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTrabSubTotalCosto.DataPropertyName = "vSubTotalCostoJC"
        DataGridViewCellStyle27.Format = "C2"
        DataGridViewCellStyle27.NullValue = Nothing
        Me.colTrabSubTotalCosto.DefaultCellStyle = DataGridViewCellStyle27
        Me.colTrabSubTotalCosto.HeaderText = "Costo Final"
        Me.colTrabSubTotalCosto.Name = "colTrabSubTotalCosto"
        Me.colTrabSubTotalCosto.ReadOnly = True
        Me.colTrabSubTotalCosto.Width = 95
        '
        'colPrecioTrab
        '
        Me.colPrecioTrab.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPrecioTrab.DataPropertyName = "precio_pactado"
        DataGridViewCellStyle28.Format = "C2"
        DataGridViewCellStyle28.NullValue = Nothing
        Me.colPrecioTrab.DefaultCellStyle = DataGridViewCellStyle28
        Me.colPrecioTrab.HeaderText = "Precio"
        Me.colPrecioTrab.Name = "colPrecioTrab"
        Me.colPrecioTrab.ReadOnly = True
        Me.colPrecioTrab.Visible = False
        '
        'colTrabDescCli
        '
        Me.colTrabDescCli.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTrabDescCli.DataPropertyName = "bonificacion_cliente"
        DataGridViewCellStyle29.Format = "C2"
        DataGridViewCellStyle29.NullValue = Nothing
        Me.colTrabDescCli.DefaultCellStyle = DataGridViewCellStyle29
        Me.colTrabDescCli.HeaderText = "Desc Cli"
        Me.colTrabDescCli.Name = "colTrabDescCli"
        Me.colTrabDescCli.ReadOnly = True
        Me.colTrabDescCli.Visible = False
        '
        'colTrabPromoCli
        '
        Me.colTrabPromoCli.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colTrabPromoCli.HeaderText = ""
        Me.colTrabPromoCli.Name = "colTrabPromoCli"
        Me.colTrabPromoCli.ReadOnly = True
        Me.colTrabPromoCli.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colTrabPromoCli.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colTrabPromoCli.ToolTipText = "Garantía Cliente"
        Me.colTrabPromoCli.Width = 20
        '
        'colTrabSubTotCli
        '
        Me.colTrabSubTotCli.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTrabSubTotCli.DataPropertyName = "vSubTotalPrecio"
        DataGridViewCellStyle30.Format = "C2"
        DataGridViewCellStyle30.NullValue = Nothing
        Me.colTrabSubTotCli.DefaultCellStyle = DataGridViewCellStyle30
        Me.colTrabSubTotCli.HeaderText = "Precio Final"
        Me.colTrabSubTotCli.Name = "colTrabSubTotCli"
        Me.colTrabSubTotCli.ReadOnly = True
        Me.colTrabSubTotCli.Width = 97
        '
        'colTrabObservacion
        '
        Me.colTrabObservacion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTrabObservacion.DataPropertyName = "observacion"
        Me.colTrabObservacion.HeaderText = "Observaciones"
        Me.colTrabObservacion.Name = "colTrabObservacion"
        Me.colTrabObservacion.ReadOnly = True
        Me.colTrabObservacion.Width = 116
        '
        'btnProdCliente
        '
        Me.btnProdCliente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProdCliente.ForeColor = System.Drawing.Color.Black
        Me.erpError.SetIconAlignment(Me.btnProdCliente, System.Windows.Forms.ErrorIconAlignment.TopLeft)
        Me.btnProdCliente.Image = CType(resources.GetObject("btnProdCliente.Image"), System.Drawing.Image)
        Me.btnProdCliente.Location = New System.Drawing.Point(-1, -1)
        Me.btnProdCliente.Name = "btnProdCliente"
        Me.btnProdCliente.Size = New System.Drawing.Size(95, 23)
        Me.btnProdCliente.TabIndex = 0
        Me.btnProdCliente.Text = "Nuevo"
        Me.btnProdCliente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnProdCliente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnProdCliente.UseVisualStyleBackColor = True
        '
        'btnAnteriores
        '
        Me.btnAnteriores.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnteriores.ForeColor = System.Drawing.Color.Black
        Me.erpError.SetIconAlignment(Me.btnAnteriores, System.Windows.Forms.ErrorIconAlignment.TopLeft)
        Me.btnAnteriores.Image = CType(resources.GetObject("btnAnteriores.Image"), System.Drawing.Image)
        Me.btnAnteriores.Location = New System.Drawing.Point(97, -1)
        Me.btnAnteriores.Name = "btnAnteriores"
        Me.btnAnteriores.Size = New System.Drawing.Size(95, 23)
        Me.btnAnteriores.TabIndex = 1
        Me.btnAnteriores.Text = "Anterior"
        Me.btnAnteriores.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAnteriores.UseVisualStyleBackColor = True
        '
        'btnBuscarTrab
        '
        Me.btnBuscarTrab.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuscarTrab.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarTrab.ForeColor = System.Drawing.Color.Black
        Me.erpError.SetIconAlignment(Me.btnBuscarTrab, System.Windows.Forms.ErrorIconAlignment.BottomLeft)
        Me.btnBuscarTrab.Image = CType(resources.GetObject("btnBuscarTrab.Image"), System.Drawing.Image)
        Me.btnBuscarTrab.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscarTrab.Location = New System.Drawing.Point(948, 0)
        Me.btnBuscarTrab.Name = "btnBuscarTrab"
        Me.btnBuscarTrab.Size = New System.Drawing.Size(26, 26)
        Me.btnBuscarTrab.TabIndex = 0
        Me.btnBuscarTrab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscarTrab.UseVisualStyleBackColor = True
        '
        'FotoContextMenuStrip
        '
        Me.FotoContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AgregarToolStripMenuItem, Me.QuitarToolStripMenuItem})
        Me.FotoContextMenuStrip.Name = "FotoContextMenuStrip"
        Me.FotoContextMenuStrip.Size = New System.Drawing.Size(117, 48)
        '
        'AgregarToolStripMenuItem
        '
        Me.AgregarToolStripMenuItem.Image = CType(resources.GetObject("AgregarToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AgregarToolStripMenuItem.Name = "AgregarToolStripMenuItem"
        Me.AgregarToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.AgregarToolStripMenuItem.Text = "Agregar"
        '
        'QuitarToolStripMenuItem
        '
        Me.QuitarToolStripMenuItem.Image = CType(resources.GetObject("QuitarToolStripMenuItem.Image"), System.Drawing.Image)
        Me.QuitarToolStripMenuItem.Name = "QuitarToolStripMenuItem"
        Me.QuitarToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.QuitarToolStripMenuItem.Text = "Quitar"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancelar, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnGuardar, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(832, 505)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 29)
        Me.TableLayoutPanel1.TabIndex = 169
        '
        'cmsMaterial
        '
        Me.cmsMaterial.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModificarMaterial, Me.btnEliminarMaterial, Me.btnMatDescuento, Me.btnMatModifPrecio})
        Me.cmsMaterial.Name = "cmsTrabajos"
        Me.cmsMaterial.Size = New System.Drawing.Size(176, 92)
        '
        'btnModificarMaterial
        '
        Me.btnModificarMaterial.Image = CType(resources.GetObject("btnModificarMaterial.Image"), System.Drawing.Image)
        Me.btnModificarMaterial.Name = "btnModificarMaterial"
        Me.btnModificarMaterial.Size = New System.Drawing.Size(175, 22)
        Me.btnModificarMaterial.Text = "Modificar"
        '
        'btnEliminarMaterial
        '
        Me.btnEliminarMaterial.Image = CType(resources.GetObject("btnEliminarMaterial.Image"), System.Drawing.Image)
        Me.btnEliminarMaterial.Name = "btnEliminarMaterial"
        Me.btnEliminarMaterial.Size = New System.Drawing.Size(175, 22)
        Me.btnEliminarMaterial.Text = "Eliminar"
        '
        'btnMatDescuento
        '
        Me.btnMatDescuento.Image = CType(resources.GetObject("btnMatDescuento.Image"), System.Drawing.Image)
        Me.btnMatDescuento.Name = "btnMatDescuento"
        Me.btnMatDescuento.Size = New System.Drawing.Size(175, 22)
        Me.btnMatDescuento.Text = "Agregar Descuento"
        '
        'btnMatModifPrecio
        '
        Me.btnMatModifPrecio.Name = "btnMatModifPrecio"
        Me.btnMatModifPrecio.Size = New System.Drawing.Size(175, 22)
        Me.btnMatModifPrecio.Text = "Modificar Precio"
        Me.btnMatModifPrecio.Visible = False
        '
        'spcOrden
        '
        Me.spcOrden.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcOrden.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spcOrden.Location = New System.Drawing.Point(1, 1)
        Me.spcOrden.Name = "spcOrden"
        Me.spcOrden.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcOrden.Panel1
        '
        Me.spcOrden.Panel1.Controls.Add(Me.spcArriba)
        Me.spcOrden.Panel1.Controls.Add(Me.gbxProdPed)
        Me.spcOrden.Panel1.Controls.Add(Me.gbxDatos)
        Me.spcOrden.Panel1.Controls.Add(Me.gbxFechas)
        '
        'spcOrden.Panel2
        '
        Me.spcOrden.Panel2.Controls.Add(Me.SplitContainer2)
        Me.spcOrden.Size = New System.Drawing.Size(1001, 501)
        Me.spcOrden.SplitterDistance = 213
        Me.spcOrden.SplitterWidth = 8
        Me.spcOrden.TabIndex = 170
        '
        'spcArriba
        '
        Me.spcArriba.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcArriba.Location = New System.Drawing.Point(479, 0)
        Me.spcArriba.Name = "spcArriba"
        '
        'spcArriba.Panel1
        '
        Me.spcArriba.Panel1.Controls.Add(Me.clbCaracteristicas)
        Me.spcArriba.Panel1.Controls.Add(Me.Label6)
        '
        'spcArriba.Panel2
        '
        Me.spcArriba.Panel2.Controls.Add(Me.Label2)
        Me.spcArriba.Panel2.Controls.Add(Me.FotosPanel)
        Me.spcArriba.Size = New System.Drawing.Size(515, 95)
        Me.spcArriba.SplitterDistance = 216
        Me.spcArriba.SplitterWidth = 8
        Me.spcArriba.TabIndex = 179
        '
        'clbCaracteristicas
        '
        Me.clbCaracteristicas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbCaracteristicas.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.clbCaracteristicas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.clbCaracteristicas.CheckOnClick = True
        Me.clbCaracteristicas.ForeColor = System.Drawing.Color.White
        Me.clbCaracteristicas.FormattingEnabled = True
        Me.clbCaracteristicas.Location = New System.Drawing.Point(6, 19)
        Me.clbCaracteristicas.Name = "clbCaracteristicas"
        Me.clbCaracteristicas.Size = New System.Drawing.Size(207, 64)
        Me.clbCaracteristicas.TabIndex = 179
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(3, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 178
        Me.Label6.Text = "Características"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(9, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 178
        Me.Label2.Text = "Fotos"
        '
        'FotosPanel
        '
        Me.FotosPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FotosPanel.AutoScroll = True
        Me.FotosPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.FotosPanel.ContextMenuStrip = Me.FotoContextMenuStrip
        Me.FotosPanel.Location = New System.Drawing.Point(3, 8)
        Me.FotosPanel.Name = "FotosPanel"
        Me.FotosPanel.Size = New System.Drawing.Size(281, 84)
        Me.FotosPanel.TabIndex = 2
        '
        'gbxProdPed
        '
        Me.gbxProdPed.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxProdPed.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gbxProdPed.Controls.Add(Me.spcProductos)
        Me.gbxProdPed.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxProdPed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxProdPed.Location = New System.Drawing.Point(10, 101)
        Me.gbxProdPed.Name = "gbxProdPed"
        Me.gbxProdPed.Size = New System.Drawing.Size(984, 109)
        Me.gbxProdPed.TabIndex = 3
        Me.gbxProdPed.TabStop = False
        Me.gbxProdPed.Text = "Productos"
        '
        'spcProductos
        '
        Me.spcProductos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcProductos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spcProductos.Location = New System.Drawing.Point(6, 20)
        Me.spcProductos.Name = "spcProductos"
        '
        'spcProductos.Panel1
        '
        Me.spcProductos.Panel1.Controls.Add(Me.lblPrestamo)
        Me.spcProductos.Panel1.Controls.Add(Me.btnProdCliente)
        Me.spcProductos.Panel1.Controls.Add(Me.btnProdPrestamo)
        Me.spcProductos.Panel1.Controls.Add(Me.btnProductoDeStock)
        Me.spcProductos.Panel1.Controls.Add(Me.btnAnteriores)
        Me.spcProductos.Panel1.Controls.Add(Me.Label13)
        Me.spcProductos.Panel1.Controls.Add(Me.dgvProdOrden)
        '
        'spcProductos.Panel2
        '
        Me.spcProductos.Panel2.Controls.Add(Me.dgvPropiedades)
        Me.spcProductos.Size = New System.Drawing.Size(972, 83)
        Me.spcProductos.SplitterDistance = 535
        Me.spcProductos.SplitterWidth = 8
        Me.spcProductos.TabIndex = 163
        '
        'lblPrestamo
        '
        Me.lblPrestamo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrestamo.BackColor = System.Drawing.Color.Tomato
        Me.lblPrestamo.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrestamo.ForeColor = System.Drawing.Color.White
        Me.lblPrestamo.Location = New System.Drawing.Point(470, 1)
        Me.lblPrestamo.Name = "lblPrestamo"
        Me.lblPrestamo.Size = New System.Drawing.Size(60, 19)
        Me.lblPrestamo.TabIndex = 187
        Me.lblPrestamo.Text = "Préstamo"
        Me.lblPrestamo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnProdPrestamo
        '
        Me.btnProdPrestamo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProdPrestamo.ForeColor = System.Drawing.Color.Black
        Me.btnProdPrestamo.Image = CType(resources.GetObject("btnProdPrestamo.Image"), System.Drawing.Image)
        Me.btnProdPrestamo.Location = New System.Drawing.Point(198, -1)
        Me.btnProdPrestamo.Name = "btnProdPrestamo"
        Me.btnProdPrestamo.Size = New System.Drawing.Size(95, 23)
        Me.btnProdPrestamo.TabIndex = 1
        Me.btnProdPrestamo.Text = "Préstamo"
        Me.btnProdPrestamo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnProdPrestamo.UseVisualStyleBackColor = True
        '
        'btnProductoDeStock
        '
        Me.btnProductoDeStock.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProductoDeStock.ForeColor = System.Drawing.Color.Black
        Me.btnProductoDeStock.Image = CType(resources.GetObject("btnProductoDeStock.Image"), System.Drawing.Image)
        Me.btnProductoDeStock.Location = New System.Drawing.Point(299, -1)
        Me.btnProductoDeStock.Name = "btnProductoDeStock"
        Me.btnProductoDeStock.Size = New System.Drawing.Size(95, 23)
        Me.btnProductoDeStock.TabIndex = 1
        Me.btnProductoDeStock.Text = "De Stock"
        Me.btnProductoDeStock.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnProductoDeStock.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(422, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 13)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Código:"
        Me.Label13.Visible = False
        '
        'dgvProdOrden
        '
        Me.dgvProdOrden.AllowUserToAddRows = False
        Me.dgvProdOrden.AllowUserToDeleteRows = False
        Me.dgvProdOrden.AllowUserToOrderColumns = True
        Me.dgvProdOrden.AllowUserToResizeRows = False
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvProdOrden.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle31
        Me.dgvProdOrden.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvProdOrden.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvProdOrden.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvProdOrden.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.codigo, Me.descripcion, Me.colProdMarca, Me.colPrecioProd})
        Me.dgvProdOrden.ContextMenuStrip = Me.cmsProducto
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProdOrden.DefaultCellStyle = DataGridViewCellStyle32
        Me.dgvProdOrden.Location = New System.Drawing.Point(0, 29)
        Me.dgvProdOrden.Name = "dgvProdOrden"
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle33.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle33.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvProdOrden.RowHeadersDefaultCellStyle = DataGridViewCellStyle33
        Me.dgvProdOrden.RowHeadersVisible = False
        DataGridViewCellStyle34.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle34.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle34.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvProdOrden.RowsDefaultCellStyle = DataGridViewCellStyle34
        Me.dgvProdOrden.RowTemplate.Height = 24
        Me.dgvProdOrden.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProdOrden.Size = New System.Drawing.Size(530, 50)
        Me.dgvProdOrden.TabIndex = 5
        '
        'codigo
        '
        Me.codigo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.codigo.DataPropertyName = "v_ProdCodBar"
        Me.codigo.HeaderText = "Código"
        Me.codigo.Name = "codigo"
        Me.codigo.ReadOnly = True
        Me.codigo.Width = 72
        '
        'descripcion
        '
        Me.descripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.descripcion.DataPropertyName = "v_ProdDescripcion"
        Me.descripcion.HeaderText = "Descripción"
        Me.descripcion.Name = "descripcion"
        Me.descripcion.ReadOnly = True
        Me.descripcion.Width = 98
        '
        'colProdMarca
        '
        Me.colProdMarca.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colProdMarca.DataPropertyName = "v_ProdMarca"
        Me.colProdMarca.HeaderText = "Marca"
        Me.colProdMarca.Name = "colProdMarca"
        Me.colProdMarca.Width = 66
        '
        'colPrecioProd
        '
        Me.colPrecioProd.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPrecioProd.DataPropertyName = "precio_pactado"
        DataGridViewCellStyle35.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        DataGridViewCellStyle35.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle35.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.colPrecioProd.DefaultCellStyle = DataGridViewCellStyle35
        Me.colPrecioProd.HeaderText = "Precio"
        Me.colPrecioProd.Name = "colPrecioProd"
        Me.colPrecioProd.Visible = False
        '
        'dgvPropiedades
        '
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
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle36.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle36.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle36.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle36.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPropiedades.DefaultCellStyle = DataGridViewCellStyle36
        Me.dgvPropiedades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPropiedades.Location = New System.Drawing.Point(0, 0)
        Me.dgvPropiedades.MultiSelect = False
        Me.dgvPropiedades.Name = "dgvPropiedades"
        Me.dgvPropiedades.ReadOnly = True
        Me.dgvPropiedades.RowHeadersVisible = False
        Me.dgvPropiedades.RowTemplate.Height = 17
        Me.dgvPropiedades.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPropiedades.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPropiedades.Size = New System.Drawing.Size(427, 81)
        Me.dgvPropiedades.StandardTab = True
        Me.dgvPropiedades.TabIndex = 0
        '
        'colPropiedadDescripcion
        '
        Me.colPropiedadDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPropiedadDescripcion.DataPropertyName = "descripcion"
        Me.colPropiedadDescripcion.HeaderText = "Propiedad"
        Me.colPropiedadDescripcion.Name = "colPropiedadDescripcion"
        Me.colPropiedadDescripcion.ReadOnly = True
        '
        'colPropiedadValor
        '
        Me.colPropiedadValor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPropiedadValor.DataPropertyName = "valor"
        Me.colPropiedadValor.HeaderText = "Valor"
        Me.colPropiedadValor.Name = "colPropiedadValor"
        Me.colPropiedadValor.ReadOnly = True
        '
        'gbxDatos
        '
        Me.gbxDatos.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gbxDatos.Controls.Add(Me.Label7)
        Me.gbxDatos.Controls.Add(Me.cbxDepositoOrden)
        Me.gbxDatos.Controls.Add(Me.Label5)
        Me.gbxDatos.Controls.Add(Me.lblSuc)
        Me.gbxDatos.Controls.Add(Me.txtNroOrden)
        Me.gbxDatos.Controls.Add(Me.Label1)
        Me.gbxDatos.Controls.Add(Me.chkPresupuesto)
        Me.gbxDatos.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxDatos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxDatos.Location = New System.Drawing.Point(10, 6)
        Me.gbxDatos.Name = "gbxDatos"
        Me.gbxDatos.Size = New System.Drawing.Size(223, 89)
        Me.gbxDatos.TabIndex = 0
        Me.gbxDatos.TabStop = False
        Me.gbxDatos.Text = "Orden de Trabajo"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(6, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 13)
        Me.Label7.TabIndex = 170
        Me.Label7.Text = "Depósito:"
        '
        'cbxDepositoOrden
        '
        Me.cbxDepositoOrden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxDepositoOrden.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxDepositoOrden.DropDownWidth = 250
        Me.cbxDepositoOrden.FormattingEnabled = True
        Me.cbxDepositoOrden.Location = New System.Drawing.Point(74, 52)
        Me.cbxDepositoOrden.Name = "cbxDepositoOrden"
        Me.cbxDepositoOrden.Size = New System.Drawing.Size(133, 21)
        Me.cbxDepositoOrden.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(101, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(13, 14)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "-"
        '
        'lblSuc
        '
        Me.lblSuc.AutoSize = True
        Me.lblSuc.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSuc.Location = New System.Drawing.Point(53, 27)
        Me.lblSuc.Name = "lblSuc"
        Me.lblSuc.Size = New System.Drawing.Size(43, 14)
        Me.lblSuc.TabIndex = 0
        Me.lblSuc.Text = "0001"
        '
        'txtNroOrden
        '
        Me.txtNroOrden.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNroOrden.Location = New System.Drawing.Point(120, 25)
        Me.txtNroOrden.MaxLength = 8
        Me.txtNroOrden.Name = "txtNroOrden"
        Me.txtNroOrden.Size = New System.Drawing.Size(87, 21)
        Me.txtNroOrden.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(6, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nro.:"
        '
        'chkPresupuesto
        '
        Me.chkPresupuesto.AutoSize = True
        Me.chkPresupuesto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPresupuesto.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPresupuesto.ForeColor = System.Drawing.Color.White
        Me.chkPresupuesto.Location = New System.Drawing.Point(14, 18)
        Me.chkPresupuesto.Name = "chkPresupuesto"
        Me.chkPresupuesto.Size = New System.Drawing.Size(96, 17)
        Me.chkPresupuesto.TabIndex = 3
        Me.chkPresupuesto.Text = "Presupuesto"
        Me.chkPresupuesto.UseVisualStyleBackColor = True
        Me.chkPresupuesto.Visible = False
        '
        'gbxFechas
        '
        Me.gbxFechas.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gbxFechas.Controls.Add(Me.nudDiasVenceTaller)
        Me.gbxFechas.Controls.Add(Me.nudDiasVenceCli)
        Me.gbxFechas.Controls.Add(Me.dtpTrabajo)
        Me.gbxFechas.Controls.Add(Me.dtpCliente)
        Me.gbxFechas.Controls.Add(Me.Label10)
        Me.gbxFechas.Controls.Add(Me.Label9)
        Me.gbxFechas.Controls.Add(Me.Label8)
        Me.gbxFechas.Controls.Add(Me.Label3)
        Me.gbxFechas.Controls.Add(Me.a)
        Me.gbxFechas.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxFechas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxFechas.Location = New System.Drawing.Point(239, 6)
        Me.gbxFechas.Name = "gbxFechas"
        Me.gbxFechas.Size = New System.Drawing.Size(233, 89)
        Me.gbxFechas.TabIndex = 1
        Me.gbxFechas.TabStop = False
        Me.gbxFechas.Text = "Fechas de Compromiso"
        '
        'nudDiasVenceTaller
        '
        Me.nudDiasVenceTaller.Location = New System.Drawing.Point(117, 63)
        Me.nudDiasVenceTaller.Name = "nudDiasVenceTaller"
        Me.nudDiasVenceTaller.Size = New System.Drawing.Size(46, 21)
        Me.nudDiasVenceTaller.TabIndex = 37
        '
        'nudDiasVenceCli
        '
        Me.nudDiasVenceCli.Location = New System.Drawing.Point(57, 63)
        Me.nudDiasVenceCli.Name = "nudDiasVenceCli"
        Me.nudDiasVenceCli.Size = New System.Drawing.Size(46, 21)
        Me.nudDiasVenceCli.TabIndex = 37
        '
        'dtpTrabajo
        '
        Me.dtpTrabajo.CalendarFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpTrabajo.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.dtpTrabajo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpTrabajo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTrabajo.Location = New System.Drawing.Point(57, 40)
        Me.dtpTrabajo.Name = "dtpTrabajo"
        Me.dtpTrabajo.Size = New System.Drawing.Size(148, 21)
        Me.dtpTrabajo.TabIndex = 1
        '
        'dtpCliente
        '
        Me.dtpCliente.CalendarFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpCliente.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.dtpCliente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpCliente.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpCliente.Location = New System.Drawing.Point(57, 16)
        Me.dtpCliente.Name = "dtpCliente"
        Me.dtpCliente.Size = New System.Drawing.Size(148, 21)
        Me.dtpCliente.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(103, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(14, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "y"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(164, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 36
        Me.Label9.Text = "días antes"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(7, 67)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Avisar:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(12, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Taller:"
        '
        'a
        '
        Me.a.AutoSize = True
        Me.a.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.a.ForeColor = System.Drawing.Color.White
        Me.a.Location = New System.Drawing.Point(3, 22)
        Me.a.Name = "a"
        Me.a.Size = New System.Drawing.Size(52, 13)
        Me.a.TabIndex = 33
        Me.a.Text = "Cliente:"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.spcMatForn)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.spcTrabObs)
        Me.SplitContainer2.Size = New System.Drawing.Size(1001, 280)
        Me.SplitContainer2.SplitterDistance = 88
        Me.SplitContainer2.SplitterWidth = 8
        Me.SplitContainer2.TabIndex = 173
        '
        'spcMatForn
        '
        Me.spcMatForn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMatForn.Location = New System.Drawing.Point(0, 0)
        Me.spcMatForn.Name = "spcMatForn"
        '
        'spcMatForn.Panel1
        '
        Me.spcMatForn.Panel1.Controls.Add(Me.gbxMonedas)
        '
        'spcMatForn.Panel2
        '
        Me.spcMatForn.Panel2.Controls.Add(Me.GroupBox1)
        Me.spcMatForn.Size = New System.Drawing.Size(1001, 88)
        Me.spcMatForn.SplitterDistance = 549
        Me.spcMatForn.SplitterWidth = 8
        Me.spcMatForn.TabIndex = 175
        '
        'gbxMonedas
        '
        Me.gbxMonedas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxMonedas.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gbxMonedas.Controls.Add(Me.dgvMateriales)
        Me.gbxMonedas.Controls.Add(Me.btnAgregarMateria)
        Me.gbxMonedas.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxMonedas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxMonedas.Location = New System.Drawing.Point(10, 3)
        Me.gbxMonedas.Name = "gbxMonedas"
        Me.gbxMonedas.Size = New System.Drawing.Size(536, 82)
        Me.gbxMonedas.TabIndex = 0
        Me.gbxMonedas.TabStop = False
        Me.gbxMonedas.Text = "Materiales a utilizar"
        '
        'dgvMateriales
        '
        Me.dgvMateriales.AllowUserToAddRows = False
        Me.dgvMateriales.AllowUserToDeleteRows = False
        Me.dgvMateriales.AllowUserToOrderColumns = True
        Me.dgvMateriales.AllowUserToResizeRows = False
        DataGridViewCellStyle37.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvMateriales.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle37
        Me.dgvMateriales.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMateriales.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvMateriales.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMateriales.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn6, Me.colPertenece, Me.colMatCantidad, Me.colMatCotizacion, Me.colMatDescuento, Me.colMatPromo, Me.colMatSubTotal})
        Me.dgvMateriales.ContextMenuStrip = Me.cmsMaterial
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle38.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMateriales.DefaultCellStyle = DataGridViewCellStyle38
        Me.dgvMateriales.Location = New System.Drawing.Point(3, 27)
        Me.dgvMateriales.Name = "dgvMateriales"
        Me.dgvMateriales.ReadOnly = True
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle39.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMateriales.RowHeadersDefaultCellStyle = DataGridViewCellStyle39
        Me.dgvMateriales.RowHeadersVisible = False
        DataGridViewCellStyle40.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle40.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle40.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvMateriales.RowsDefaultCellStyle = DataGridViewCellStyle40
        Me.dgvMateriales.RowTemplate.Height = 24
        Me.dgvMateriales.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMateriales.Size = New System.Drawing.Size(527, 49)
        Me.dgvMateriales.TabIndex = 1
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "v_Material"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Material"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 77
        '
        'colPertenece
        '
        Me.colPertenece.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPertenece.DataPropertyName = "pertenece"
        Me.colPertenece.HeaderText = "Propiedad"
        Me.colPertenece.Name = "colPertenece"
        Me.colPertenece.ReadOnly = True
        Me.colPertenece.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colPertenece.Width = 89
        '
        'colMatCantidad
        '
        Me.colMatCantidad.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colMatCantidad.DataPropertyName = "cantidad"
        Me.colMatCantidad.HeaderText = "Gramos"
        Me.colMatCantidad.Name = "colMatCantidad"
        Me.colMatCantidad.ReadOnly = True
        Me.colMatCantidad.Width = 77
        '
        'colMatCotizacion
        '
        Me.colMatCotizacion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colMatCotizacion.DataPropertyName = "vCotizacion"
        DataGridViewCellStyle41.Format = "C2"
        DataGridViewCellStyle41.NullValue = Nothing
        Me.colMatCotizacion.DefaultCellStyle = DataGridViewCellStyle41
        Me.colMatCotizacion.HeaderText = "P. Unit"
        Me.colMatCotizacion.Name = "colMatCotizacion"
        Me.colMatCotizacion.ReadOnly = True
        Me.colMatCotizacion.Visible = False
        '
        'colMatDescuento
        '
        Me.colMatDescuento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colMatDescuento.DataPropertyName = "bonificacion"
        DataGridViewCellStyle42.Format = "C2"
        DataGridViewCellStyle42.NullValue = Nothing
        Me.colMatDescuento.DefaultCellStyle = DataGridViewCellStyle42
        Me.colMatDescuento.HeaderText = "Desc"
        Me.colMatDescuento.Name = "colMatDescuento"
        Me.colMatDescuento.ReadOnly = True
        Me.colMatDescuento.Visible = False
        '
        'colMatPromo
        '
        Me.colMatPromo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colMatPromo.HeaderText = ""
        Me.colMatPromo.Name = "colMatPromo"
        Me.colMatPromo.ReadOnly = True
        Me.colMatPromo.ToolTipText = "Garantía"
        Me.colMatPromo.Width = 20
        '
        'colMatSubTotal
        '
        Me.colMatSubTotal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colMatSubTotal.DataPropertyName = "vSubTotal"
        DataGridViewCellStyle43.Format = "C2"
        DataGridViewCellStyle43.NullValue = Nothing
        Me.colMatSubTotal.DefaultCellStyle = DataGridViewCellStyle43
        Me.colMatSubTotal.HeaderText = "SubTotal"
        Me.colMatSubTotal.Name = "colMatSubTotal"
        Me.colMatSubTotal.ReadOnly = True
        Me.colMatSubTotal.Width = 81
        '
        'btnAgregarMateria
        '
        Me.btnAgregarMateria.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAgregarMateria.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAgregarMateria.ForeColor = System.Drawing.Color.Black
        Me.btnAgregarMateria.Image = CType(resources.GetObject("btnAgregarMateria.Image"), System.Drawing.Image)
        Me.btnAgregarMateria.Location = New System.Drawing.Point(501, 0)
        Me.btnAgregarMateria.Name = "btnAgregarMateria"
        Me.btnAgregarMateria.Size = New System.Drawing.Size(26, 26)
        Me.btnAgregarMateria.TabIndex = 0
        Me.btnAgregarMateria.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAgregarMateria.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.dgvFornituras)
        Me.GroupBox1.Controls.Add(Me.btnFornituras)
        Me.GroupBox1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(434, 82)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Fornituras a utilizar"
        '
        'dgvFornituras
        '
        Me.dgvFornituras.AllowUserToAddRows = False
        Me.dgvFornituras.AllowUserToDeleteRows = False
        Me.dgvFornituras.AllowUserToOrderColumns = True
        Me.dgvFornituras.AllowUserToResizeRows = False
        DataGridViewCellStyle44.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle44.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvFornituras.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle44
        Me.dgvFornituras.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvFornituras.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvFornituras.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvFornituras.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colForCodigo, Me.colForDescripcion, Me.colForPrecioPactado, Me.colForDescuento, Me.colForPromo, Me.colForSubTotal})
        Me.dgvFornituras.ContextMenuStrip = Me.cmsFornituras
        DataGridViewCellStyle45.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle45.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle45.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle45.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle45.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle45.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle45.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFornituras.DefaultCellStyle = DataGridViewCellStyle45
        Me.dgvFornituras.Location = New System.Drawing.Point(3, 27)
        Me.dgvFornituras.Name = "dgvFornituras"
        Me.dgvFornituras.ReadOnly = True
        DataGridViewCellStyle46.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle46.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle46.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle46.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle46.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle46.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle46.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFornituras.RowHeadersDefaultCellStyle = DataGridViewCellStyle46
        Me.dgvFornituras.RowHeadersVisible = False
        DataGridViewCellStyle47.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle47.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle47.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle47.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle47.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvFornituras.RowsDefaultCellStyle = DataGridViewCellStyle47
        Me.dgvFornituras.RowTemplate.Height = 24
        Me.dgvFornituras.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFornituras.Size = New System.Drawing.Size(420, 49)
        Me.dgvFornituras.TabIndex = 1
        '
        'colForCodigo
        '
        Me.colForCodigo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colForCodigo.DataPropertyName = "v_ProdCodBar"
        Me.colForCodigo.HeaderText = "Código"
        Me.colForCodigo.Name = "colForCodigo"
        Me.colForCodigo.ReadOnly = True
        Me.colForCodigo.Width = 72
        '
        'colForDescripcion
        '
        Me.colForDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colForDescripcion.DataPropertyName = "v_ProdDescripcion"
        Me.colForDescripcion.HeaderText = "Descripción"
        Me.colForDescripcion.Name = "colForDescripcion"
        Me.colForDescripcion.ReadOnly = True
        Me.colForDescripcion.Width = 98
        '
        'colForPrecioPactado
        '
        Me.colForPrecioPactado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colForPrecioPactado.DataPropertyName = "precio_pactado"
        DataGridViewCellStyle48.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        DataGridViewCellStyle48.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle48.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle48.Format = "C2"
        DataGridViewCellStyle48.NullValue = Nothing
        DataGridViewCellStyle48.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle48.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.colForPrecioPactado.DefaultCellStyle = DataGridViewCellStyle48
        Me.colForPrecioPactado.HeaderText = "Precio"
        Me.colForPrecioPactado.Name = "colForPrecioPactado"
        Me.colForPrecioPactado.ReadOnly = True
        Me.colForPrecioPactado.Visible = False
        '
        'colForDescuento
        '
        Me.colForDescuento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colForDescuento.DataPropertyName = "bonificacion"
        DataGridViewCellStyle49.Format = "C2"
        DataGridViewCellStyle49.NullValue = Nothing
        Me.colForDescuento.DefaultCellStyle = DataGridViewCellStyle49
        Me.colForDescuento.HeaderText = "Desc"
        Me.colForDescuento.Name = "colForDescuento"
        Me.colForDescuento.ReadOnly = True
        Me.colForDescuento.Visible = False
        '
        'colForPromo
        '
        Me.colForPromo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colForPromo.HeaderText = ""
        Me.colForPromo.Name = "colForPromo"
        Me.colForPromo.ReadOnly = True
        Me.colForPromo.ToolTipText = "Garantía"
        Me.colForPromo.Width = 20
        '
        'colForSubTotal
        '
        Me.colForSubTotal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colForSubTotal.DataPropertyName = "vSubTotal"
        DataGridViewCellStyle50.Format = "C2"
        DataGridViewCellStyle50.NullValue = Nothing
        Me.colForSubTotal.DefaultCellStyle = DataGridViewCellStyle50
        Me.colForSubTotal.HeaderText = "SubTotal"
        Me.colForSubTotal.Name = "colForSubTotal"
        Me.colForSubTotal.ReadOnly = True
        Me.colForSubTotal.Width = 81
        '
        'cmsFornituras
        '
        Me.cmsFornituras.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnQuitarFornitura, Me.btnFornituraReal, Me.btnForDescuento, Me.btnForModifPrecio})
        Me.cmsFornituras.Name = "cmsFornituras"
        Me.cmsFornituras.Size = New System.Drawing.Size(176, 92)
        '
        'btnQuitarFornitura
        '
        Me.btnQuitarFornitura.Image = CType(resources.GetObject("btnQuitarFornitura.Image"), System.Drawing.Image)
        Me.btnQuitarFornitura.Name = "btnQuitarFornitura"
        Me.btnQuitarFornitura.Size = New System.Drawing.Size(175, 22)
        Me.btnQuitarFornitura.Text = "Quitar"
        '
        'btnFornituraReal
        '
        Me.btnFornituraReal.Image = CType(resources.GetObject("btnFornituraReal.Image"), System.Drawing.Image)
        Me.btnFornituraReal.Name = "btnFornituraReal"
        Me.btnFornituraReal.Size = New System.Drawing.Size(175, 22)
        Me.btnFornituraReal.Text = "Fornitura Real"
        '
        'btnForDescuento
        '
        Me.btnForDescuento.Image = CType(resources.GetObject("btnForDescuento.Image"), System.Drawing.Image)
        Me.btnForDescuento.Name = "btnForDescuento"
        Me.btnForDescuento.Size = New System.Drawing.Size(175, 22)
        Me.btnForDescuento.Text = "Agregar Descuento"
        '
        'btnForModifPrecio
        '
        Me.btnForModifPrecio.Name = "btnForModifPrecio"
        Me.btnForModifPrecio.Size = New System.Drawing.Size(175, 22)
        Me.btnForModifPrecio.Text = "Modificar Precio"
        Me.btnForModifPrecio.Visible = False
        '
        'btnFornituras
        '
        Me.btnFornituras.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFornituras.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFornituras.ForeColor = System.Drawing.Color.Black
        Me.btnFornituras.Image = CType(resources.GetObject("btnFornituras.Image"), System.Drawing.Image)
        Me.btnFornituras.Location = New System.Drawing.Point(397, 0)
        Me.btnFornituras.Name = "btnFornituras"
        Me.btnFornituras.Size = New System.Drawing.Size(26, 26)
        Me.btnFornituras.TabIndex = 0
        Me.btnFornituras.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnFornituras.UseVisualStyleBackColor = True
        '
        'spcTrabObs
        '
        Me.spcTrabObs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcTrabObs.Location = New System.Drawing.Point(0, 0)
        Me.spcTrabObs.Name = "spcTrabObs"
        Me.spcTrabObs.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcTrabObs.Panel1
        '
        Me.spcTrabObs.Panel1.Controls.Add(Me.gbxTrabajos)
        '
        'spcTrabObs.Panel2
        '
        Me.spcTrabObs.Panel2.Controls.Add(Me.txtObservacionProveedor)
        Me.spcTrabObs.Panel2.Controls.Add(Me.txtObservaciones)
        Me.spcTrabObs.Panel2.Controls.Add(Me.Label4)
        Me.spcTrabObs.Panel2.Controls.Add(Me.lblObservaciones)
        Me.spcTrabObs.Panel2.Controls.Add(Me.lblPreTot)
        Me.spcTrabObs.Size = New System.Drawing.Size(1001, 181)
        Me.spcTrabObs.SplitterDistance = 102
        Me.spcTrabObs.SplitterWidth = 8
        Me.spcTrabObs.TabIndex = 0
        '
        'gbxTrabajos
        '
        Me.gbxTrabajos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxTrabajos.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gbxTrabajos.Controls.Add(Me.btnBuscarTrab)
        Me.gbxTrabajos.Controls.Add(Me.dgvTrabajosOrden)
        Me.gbxTrabajos.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxTrabajos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxTrabajos.Location = New System.Drawing.Point(10, 3)
        Me.gbxTrabajos.Name = "gbxTrabajos"
        Me.gbxTrabajos.Size = New System.Drawing.Size(984, 96)
        Me.gbxTrabajos.TabIndex = 0
        Me.gbxTrabajos.TabStop = False
        Me.gbxTrabajos.Text = "Trabajos a realizar"
        '
        'txtObservacionProveedor
        '
        Me.txtObservacionProveedor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtObservacionProveedor.Location = New System.Drawing.Point(396, 19)
        Me.txtObservacionProveedor.Multiline = True
        Me.txtObservacionProveedor.Name = "txtObservacionProveedor"
        Me.txtObservacionProveedor.Size = New System.Drawing.Size(598, 49)
        Me.txtObservacionProveedor.TabIndex = 0
        '
        'txtObservaciones
        '
        Me.txtObservaciones.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtObservaciones.Location = New System.Drawing.Point(10, 19)
        Me.txtObservaciones.Multiline = True
        Me.txtObservaciones.Name = "txtObservaciones"
        Me.txtObservaciones.Size = New System.Drawing.Size(375, 49)
        Me.txtObservaciones.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(393, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 13)
        Me.Label4.TabIndex = 178
        Me.Label4.Text = "Observaciones al Taller"
        '
        'lblObservaciones
        '
        Me.lblObservaciones.AutoSize = True
        Me.lblObservaciones.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblObservaciones.Location = New System.Drawing.Point(7, 3)
        Me.lblObservaciones.Name = "lblObservaciones"
        Me.lblObservaciones.Size = New System.Drawing.Size(149, 13)
        Me.lblObservaciones.TabIndex = 178
        Me.lblObservaciones.Text = "Observaciones al Cliente"
        '
        'lblReferencia
        '
        Me.lblReferencia.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblReferencia.AutoSize = True
        Me.lblReferencia.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReferencia.ForeColor = System.Drawing.Color.White
        Me.lblReferencia.Location = New System.Drawing.Point(8, 521)
        Me.lblReferencia.Name = "lblReferencia"
        Me.lblReferencia.Size = New System.Drawing.Size(272, 13)
        Me.lblReferencia.TabIndex = 171
        Me.lblReferencia.Text = "F2 = Asignar Costo - F4 = Asignar Precio"
        '
        'chkTareaLlamarCliente
        '
        Me.chkTareaLlamarCliente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTareaLlamarCliente.AutoSize = True
        Me.chkTareaLlamarCliente.ForeColor = System.Drawing.Color.White
        Me.chkTareaLlamarCliente.Location = New System.Drawing.Point(607, 512)
        Me.chkTareaLlamarCliente.Name = "chkTareaLlamarCliente"
        Me.chkTareaLlamarCliente.Size = New System.Drawing.Size(219, 17)
        Me.chkTareaLlamarCliente.TabIndex = 172
        Me.chkTareaLlamarCliente.Text = "Crear Tarea para llamar al Titular"
        Me.chkTareaLlamarCliente.UseVisualStyleBackColor = True
        '
        'tsbAgregarTrabajo
        '
        Me.tsbAgregarTrabajo.Image = CType(resources.GetObject("tsbAgregarTrabajo.Image"), System.Drawing.Image)
        Me.tsbAgregarTrabajo.Name = "tsbAgregarTrabajo"
        Me.tsbAgregarTrabajo.Size = New System.Drawing.Size(152, 22)
        Me.tsbAgregarTrabajo.Text = "Agregar"
        '
        'tmrUsoOrden
        '
        Me.tmrUsoOrden.Interval = 1000
        '
        'FrmOrden
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1007, 542)
        Me.Controls.Add(Me.chkTareaLlamarCliente)
        Me.Controls.Add(Me.lblReferencia)
        Me.Controls.Add(Me.spcOrden)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmOrden"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Orden de Trabajo para cliente:"
        Me.cmsProducto.ResumeLayout(False)
        Me.cmsTrabajos.ResumeLayout(False)
        CType(Me.erpError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTrabajosOrden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FotoContextMenuStrip.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.cmsMaterial.ResumeLayout(False)
        Me.spcOrden.Panel1.ResumeLayout(False)
        Me.spcOrden.Panel2.ResumeLayout(False)
        CType(Me.spcOrden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcOrden.ResumeLayout(False)
        Me.spcArriba.Panel1.ResumeLayout(False)
        Me.spcArriba.Panel1.PerformLayout()
        Me.spcArriba.Panel2.ResumeLayout(False)
        Me.spcArriba.Panel2.PerformLayout()
        CType(Me.spcArriba, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcArriba.ResumeLayout(False)
        Me.gbxProdPed.ResumeLayout(False)
        Me.spcProductos.Panel1.ResumeLayout(False)
        Me.spcProductos.Panel1.PerformLayout()
        Me.spcProductos.Panel2.ResumeLayout(False)
        CType(Me.spcProductos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcProductos.ResumeLayout(False)
        CType(Me.dgvProdOrden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPropiedades, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxDatos.ResumeLayout(False)
        Me.gbxDatos.PerformLayout()
        Me.gbxFechas.ResumeLayout(False)
        Me.gbxFechas.PerformLayout()
        CType(Me.nudDiasVenceTaller, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDiasVenceCli, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.spcMatForn.Panel1.ResumeLayout(False)
        Me.spcMatForn.Panel2.ResumeLayout(False)
        CType(Me.spcMatForn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcMatForn.ResumeLayout(False)
        Me.gbxMonedas.ResumeLayout(False)
        CType(Me.dgvMateriales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvFornituras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsFornituras.ResumeLayout(False)
        Me.spcTrabObs.Panel1.ResumeLayout(False)
        Me.spcTrabObs.Panel2.ResumeLayout(False)
        Me.spcTrabObs.Panel2.PerformLayout()
        CType(Me.spcTrabObs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTrabObs.ResumeLayout(False)
        Me.gbxTrabajos.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
