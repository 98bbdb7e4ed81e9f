<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTratarOrden
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTratarOrden))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.cmsOrdenes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnAgregar = New System.Windows.Forms.ToolStripMenuItem()
        Me.csmOrdenAtratar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnModificarOrden = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarEnvios = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarCostoAtratar = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnQuitar = New System.Windows.Forms.ToolStripMenuItem()
        Me.erpError = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.gbxOrden = New System.Windows.Forms.GroupBox()
        Me.pnlNroOrden = New System.Windows.Forms.Panel()
        Me.txtNroOrden = New System.Windows.Forms.TextBox()
        Me.dgvOrdenes = New System.Windows.Forms.DataGridView()
        Me.NumeroOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFechaOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.fCompromisoOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProductosOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Estado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdCostoTrab = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOrdCostoMat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gbxOrdenAtratar = New System.Windows.Forms.GroupBox()
        Me.dgvOrdenesATratar = New System.Windows.Forms.DataGridView()
        Me.NumeroAtratar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFechaAtratar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProductosAtratar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DepositoAtratar = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.EstadoAtratar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAtratCostoTrab = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAtratCostoMat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioAtratar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAgregarOrden = New System.Windows.Forms.Button()
        Me.btnQuitarOrden = New System.Windows.Forms.Button()
        Me.tmrBuscar = New System.Windows.Forms.Timer(Me.components)
        Me.lblMensaje = New System.Windows.Forms.Label()
        Me.lblCostoTotal = New System.Windows.Forms.Label()
        Me.lblCantOrd = New System.Windows.Forms.Label()
        Me.lblCantAtratar = New System.Windows.Forms.Label()
        Me.cbxSucursal = New System.Windows.Forms.ComboBox()
        Me.dgvMateriales = New System.Windows.Forms.DataGridView()
        Me.colMatNombre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMatCantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMatCosto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblTitCosto = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.cmsOrdenes.SuspendLayout()
        Me.csmOrdenAtratar.SuspendLayout()
        CType(Me.erpError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxOrden.SuspendLayout()
        Me.pnlNroOrden.SuspendLayout()
        CType(Me.dgvOrdenes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxOrdenAtratar.SuspendLayout()
        CType(Me.dgvOrdenesATratar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMateriales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancelar, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnAceptar, 0, 0)
        Me.TableLayoutPanel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(553, 556)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 29)
        Me.TableLayoutPanel1.TabIndex = 171
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Location = New System.Drawing.Point(88, 3)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(79, 23)
        Me.btnCancelar.TabIndex = 18
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAceptar.Location = New System.Drawing.Point(3, 3)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(79, 23)
        Me.btnAceptar.TabIndex = 17
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'cmsOrdenes
        '
        Me.cmsOrdenes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAgregar})
        Me.cmsOrdenes.Name = "cmsOrdenes"
        Me.cmsOrdenes.Size = New System.Drawing.Size(117, 26)
        '
        'btnAgregar
        '
        Me.btnAgregar.Name = "btnAgregar"
        Me.btnAgregar.Size = New System.Drawing.Size(116, 22)
        Me.btnAgregar.Text = "Agregar"
        '
        'csmOrdenAtratar
        '
        Me.csmOrdenAtratar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModificarOrden, Me.btnModificarEnvios, Me.btnModificarCostoAtratar, Me.btnQuitar})
        Me.csmOrdenAtratar.Name = "csmOrdenAtratar"
        Me.csmOrdenAtratar.Size = New System.Drawing.Size(165, 92)
        '
        'btnModificarOrden
        '
        Me.btnModificarOrden.Name = "btnModificarOrden"
        Me.btnModificarOrden.Size = New System.Drawing.Size(164, 22)
        Me.btnModificarOrden.Text = "Modificar Orden"
        '
        'btnModificarEnvios
        '
        Me.btnModificarEnvios.Name = "btnModificarEnvios"
        Me.btnModificarEnvios.Size = New System.Drawing.Size(164, 22)
        Me.btnModificarEnvios.Text = "Modificar Envíos"
        '
        'btnModificarCostoAtratar
        '
        Me.btnModificarCostoAtratar.Name = "btnModificarCostoAtratar"
        Me.btnModificarCostoAtratar.Size = New System.Drawing.Size(164, 22)
        Me.btnModificarCostoAtratar.Text = "Modificar Costos"
        Me.btnModificarCostoAtratar.Visible = False
        '
        'btnQuitar
        '
        Me.btnQuitar.Name = "btnQuitar"
        Me.btnQuitar.Size = New System.Drawing.Size(164, 22)
        Me.btnQuitar.Text = "Quitar"
        '
        'erpError
        '
        Me.erpError.ContainerControl = Me
        '
        'gbxOrden
        '
        Me.gbxOrden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxOrden.Controls.Add(Me.pnlNroOrden)
        Me.gbxOrden.Controls.Add(Me.dgvOrdenes)
        Me.gbxOrden.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxOrden.Location = New System.Drawing.Point(16, 50)
        Me.gbxOrden.Name = "gbxOrden"
        Me.gbxOrden.Size = New System.Drawing.Size(707, 238)
        Me.gbxOrden.TabIndex = 175
        Me.gbxOrden.TabStop = False
        Me.gbxOrden.Text = "Órdenes Disponibles"
        '
        'pnlNroOrden
        '
        Me.pnlNroOrden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlNroOrden.Controls.Add(Me.txtNroOrden)
        Me.pnlNroOrden.Location = New System.Drawing.Point(12, 185)
        Me.pnlNroOrden.Name = "pnlNroOrden"
        Me.pnlNroOrden.Size = New System.Drawing.Size(125, 41)
        Me.pnlNroOrden.TabIndex = 178
        '
        'txtNroOrden
        '
        Me.txtNroOrden.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNroOrden.Location = New System.Drawing.Point(12, 10)
        Me.txtNroOrden.Name = "txtNroOrden"
        Me.txtNroOrden.Size = New System.Drawing.Size(100, 21)
        Me.txtNroOrden.TabIndex = 0
        '
        'dgvOrdenes
        '
        Me.dgvOrdenes.AllowUserToAddRows = False
        Me.dgvOrdenes.AllowUserToDeleteRows = False
        Me.dgvOrdenes.AllowUserToOrderColumns = True
        Me.dgvOrdenes.AllowUserToResizeRows = False
        Me.dgvOrdenes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvOrdenes.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.dgvOrdenes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvOrdenes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NumeroOrden, Me.colFechaOrden, Me.fCompromisoOrden, Me.ProductosOrden, Me.Estado, Me.colOrdCostoTrab, Me.colOrdCostoMat, Me.colPrecioOrden})
        Me.dgvOrdenes.ContextMenuStrip = Me.cmsOrdenes
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrdenes.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOrdenes.Location = New System.Drawing.Point(6, 20)
        Me.dgvOrdenes.MultiSelect = False
        Me.dgvOrdenes.Name = "dgvOrdenes"
        Me.dgvOrdenes.ReadOnly = True
        Me.dgvOrdenes.RowHeadersVisible = False
        Me.dgvOrdenes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOrdenes.Size = New System.Drawing.Size(695, 212)
        Me.dgvOrdenes.TabIndex = 174
        '
        'NumeroOrden
        '
        Me.NumeroOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.NumeroOrden.DataPropertyName = "nro_orden"
        Me.NumeroOrden.HeaderText = "Numero"
        Me.NumeroOrden.Name = "NumeroOrden"
        Me.NumeroOrden.ReadOnly = True
        Me.NumeroOrden.Width = 77
        '
        'colFechaOrden
        '
        Me.colFechaOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colFechaOrden.DataPropertyName = "fecha_hora"
        DataGridViewCellStyle4.Format = "d"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.colFechaOrden.DefaultCellStyle = DataGridViewCellStyle4
        Me.colFechaOrden.HeaderText = "Ingreso"
        Me.colFechaOrden.Name = "colFechaOrden"
        Me.colFechaOrden.ReadOnly = True
        Me.colFechaOrden.Width = 76
        '
        'fCompromisoOrden
        '
        Me.fCompromisoOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.fCompromisoOrden.DataPropertyName = "fecha_compromiso"
        Me.fCompromisoOrden.HeaderText = "Compromiso"
        Me.fCompromisoOrden.Name = "fCompromisoOrden"
        Me.fCompromisoOrden.ReadOnly = True
        Me.fCompromisoOrden.Visible = False
        '
        'ProductosOrden
        '
        Me.ProductosOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ProductosOrden.DataPropertyName = "v_Productos"
        Me.ProductosOrden.HeaderText = "Productos"
        Me.ProductosOrden.Name = "ProductosOrden"
        Me.ProductosOrden.ReadOnly = True
        Me.ProductosOrden.Width = 230
        '
        'Estado
        '
        Me.Estado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Estado.DataPropertyName = "v_Estado"
        Me.Estado.HeaderText = "Ubicación"
        Me.Estado.Name = "Estado"
        Me.Estado.ReadOnly = True
        Me.Estado.Width = 86
        '
        'colOrdCostoTrab
        '
        Me.colOrdCostoTrab.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdCostoTrab.DataPropertyName = "v_costoTrabTalleresJC"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "C2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.colOrdCostoTrab.DefaultCellStyle = DataGridViewCellStyle5
        Me.colOrdCostoTrab.HeaderText = "Trab"
        Me.colOrdCostoTrab.Name = "colOrdCostoTrab"
        Me.colOrdCostoTrab.ReadOnly = True
        Me.colOrdCostoTrab.Width = 57
        '
        'colOrdCostoMat
        '
        Me.colOrdCostoMat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colOrdCostoMat.DataPropertyName = "vCantMateriales"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colOrdCostoMat.DefaultCellStyle = DataGridViewCellStyle6
        Me.colOrdCostoMat.HeaderText = "Mat"
        Me.colOrdCostoMat.Name = "colOrdCostoMat"
        Me.colOrdCostoMat.ReadOnly = True
        Me.colOrdCostoMat.Width = 52
        '
        'colPrecioOrden
        '
        Me.colPrecioOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPrecioOrden.DataPropertyName = "v_precioTotal"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "C2"
        Me.colPrecioOrden.DefaultCellStyle = DataGridViewCellStyle2
        Me.colPrecioOrden.HeaderText = "Precio"
        Me.colPrecioOrden.Name = "colPrecioOrden"
        Me.colPrecioOrden.ReadOnly = True
        Me.colPrecioOrden.Width = 67
        '
        'gbxOrdenAtratar
        '
        Me.gbxOrdenAtratar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxOrdenAtratar.Controls.Add(Me.dgvOrdenesATratar)
        Me.gbxOrdenAtratar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxOrdenAtratar.Location = New System.Drawing.Point(15, 323)
        Me.gbxOrdenAtratar.Name = "gbxOrdenAtratar"
        Me.gbxOrdenAtratar.Size = New System.Drawing.Size(708, 202)
        Me.gbxOrdenAtratar.TabIndex = 176
        Me.gbxOrdenAtratar.TabStop = False
        Me.gbxOrdenAtratar.Text = "Órdenes a Enviar"
        '
        'dgvOrdenesATratar
        '
        Me.dgvOrdenesATratar.AllowUserToAddRows = False
        Me.dgvOrdenesATratar.AllowUserToDeleteRows = False
        Me.dgvOrdenesATratar.AllowUserToResizeRows = False
        Me.dgvOrdenesATratar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvOrdenesATratar.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvOrdenesATratar.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvOrdenesATratar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrdenesATratar.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NumeroAtratar, Me.colFechaAtratar, Me.ProductosAtratar, Me.DepositoAtratar, Me.EstadoAtratar, Me.colAtratCostoTrab, Me.colAtratCostoMat, Me.colPrecioAtratar})
        Me.dgvOrdenesATratar.ContextMenuStrip = Me.csmOrdenAtratar
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrdenesATratar.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvOrdenesATratar.Location = New System.Drawing.Point(6, 20)
        Me.dgvOrdenesATratar.MultiSelect = False
        Me.dgvOrdenesATratar.Name = "dgvOrdenesATratar"
        Me.dgvOrdenesATratar.RowHeadersVisible = False
        Me.dgvOrdenesATratar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOrdenesATratar.Size = New System.Drawing.Size(696, 176)
        Me.dgvOrdenesATratar.TabIndex = 175
        '
        'NumeroAtratar
        '
        Me.NumeroAtratar.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.NumeroAtratar.DataPropertyName = "nro_orden"
        Me.NumeroAtratar.HeaderText = "Numero"
        Me.NumeroAtratar.Name = "NumeroAtratar"
        Me.NumeroAtratar.ReadOnly = True
        Me.NumeroAtratar.Width = 77
        '
        'colFechaAtratar
        '
        Me.colFechaAtratar.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colFechaAtratar.DataPropertyName = "fecha_hora"
        DataGridViewCellStyle11.Format = "d"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.colFechaAtratar.DefaultCellStyle = DataGridViewCellStyle11
        Me.colFechaAtratar.HeaderText = "Ingreso"
        Me.colFechaAtratar.Name = "colFechaAtratar"
        Me.colFechaAtratar.ReadOnly = True
        Me.colFechaAtratar.Width = 76
        '
        'ProductosAtratar
        '
        Me.ProductosAtratar.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ProductosAtratar.DataPropertyName = "v_Productos"
        Me.ProductosAtratar.HeaderText = "Productos"
        Me.ProductosAtratar.Name = "ProductosAtratar"
        Me.ProductosAtratar.ReadOnly = True
        Me.ProductosAtratar.Width = 230
        '
        'DepositoAtratar
        '
        Me.DepositoAtratar.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DepositoAtratar.DataPropertyName = "v_DepositoId"
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        Me.DepositoAtratar.DefaultCellStyle = DataGridViewCellStyle12
        Me.DepositoAtratar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DepositoAtratar.HeaderText = "Colocar en"
        Me.DepositoAtratar.Name = "DepositoAtratar"
        Me.DepositoAtratar.Width = 120
        '
        'EstadoAtratar
        '
        Me.EstadoAtratar.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.EstadoAtratar.DataPropertyName = "v_Estado"
        Me.EstadoAtratar.HeaderText = "Ubicación"
        Me.EstadoAtratar.Name = "EstadoAtratar"
        Me.EstadoAtratar.Width = 86
        '
        'colAtratCostoTrab
        '
        Me.colAtratCostoTrab.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colAtratCostoTrab.DataPropertyName = "v_costoTrabTalleresJC"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Format = "C2"
        Me.colAtratCostoTrab.DefaultCellStyle = DataGridViewCellStyle13
        Me.colAtratCostoTrab.HeaderText = "Trab"
        Me.colAtratCostoTrab.Name = "colAtratCostoTrab"
        Me.colAtratCostoTrab.Width = 57
        '
        'colAtratCostoMat
        '
        Me.colAtratCostoMat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colAtratCostoMat.DataPropertyName = "vCantMateriales"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colAtratCostoMat.DefaultCellStyle = DataGridViewCellStyle14
        Me.colAtratCostoMat.HeaderText = "Mat"
        Me.colAtratCostoMat.Name = "colAtratCostoMat"
        Me.colAtratCostoMat.Width = 52
        '
        'colPrecioAtratar
        '
        Me.colPrecioAtratar.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPrecioAtratar.DataPropertyName = "v_precioTotal"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.Format = "C2"
        Me.colPrecioAtratar.DefaultCellStyle = DataGridViewCellStyle15
        Me.colPrecioAtratar.HeaderText = "Precio"
        Me.colPrecioAtratar.Name = "colPrecioAtratar"
        Me.colPrecioAtratar.Width = 67
        '
        'btnAgregarOrden
        '
        Me.btnAgregarOrden.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAgregarOrden.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAgregarOrden.Location = New System.Drawing.Point(15, 294)
        Me.btnAgregarOrden.Name = "btnAgregarOrden"
        Me.btnAgregarOrden.Size = New System.Drawing.Size(83, 23)
        Me.btnAgregarOrden.TabIndex = 177
        Me.btnAgregarOrden.Text = "Agregar"
        Me.btnAgregarOrden.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAgregarOrden.UseVisualStyleBackColor = True
        '
        'btnQuitarOrden
        '
        Me.btnQuitarOrden.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnQuitarOrden.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnQuitarOrden.Location = New System.Drawing.Point(104, 294)
        Me.btnQuitarOrden.Name = "btnQuitarOrden"
        Me.btnQuitarOrden.Size = New System.Drawing.Size(83, 23)
        Me.btnQuitarOrden.TabIndex = 177
        Me.btnQuitarOrden.Text = "Quitar"
        Me.btnQuitarOrden.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnQuitarOrden.UseVisualStyleBackColor = True
        '
        'tmrBuscar
        '
        Me.tmrBuscar.Interval = 5000
        '
        'lblMensaje
        '
        Me.lblMensaje.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMensaje.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensaje.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.lblMensaje.Location = New System.Drawing.Point(12, 19)
        Me.lblMensaje.Name = "lblMensaje"
        Me.lblMensaje.Size = New System.Drawing.Size(711, 28)
        Me.lblMensaje.TabIndex = 178
        Me.lblMensaje.Text = "Indique las órdenes que desea enviar al proveedor Citizen."
        '
        'lblCostoTotal
        '
        Me.lblCostoTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCostoTotal.AutoEllipsis = True
        Me.lblCostoTotal.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCostoTotal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCostoTotal.Location = New System.Drawing.Point(122, 535)
        Me.lblCostoTotal.Name = "lblCostoTotal"
        Me.lblCostoTotal.Size = New System.Drawing.Size(96, 17)
        Me.lblCostoTotal.TabIndex = 179
        Me.lblCostoTotal.Text = "$2450,00"
        Me.lblCostoTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCantOrd
        '
        Me.lblCantOrd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCantOrd.AutoSize = True
        Me.lblCantOrd.Location = New System.Drawing.Point(643, 294)
        Me.lblCantOrd.Name = "lblCantOrd"
        Me.lblCantOrd.Size = New System.Drawing.Size(74, 13)
        Me.lblCantOrd.TabIndex = 180
        Me.lblCantOrd.Text = "Cantidad: 5"
        '
        'lblCantAtratar
        '
        Me.lblCantAtratar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCantAtratar.AutoSize = True
        Me.lblCantAtratar.Location = New System.Drawing.Point(643, 531)
        Me.lblCantAtratar.Name = "lblCantAtratar"
        Me.lblCantAtratar.Size = New System.Drawing.Size(74, 13)
        Me.lblCantAtratar.TabIndex = 180
        Me.lblCantAtratar.Text = "Cantidad: 2"
        '
        'cbxSucursal
        '
        Me.cbxSucursal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSucursal.FormattingEnabled = True
        Me.cbxSucursal.Location = New System.Drawing.Point(496, 20)
        Me.cbxSucursal.Name = "cbxSucursal"
        Me.cbxSucursal.Size = New System.Drawing.Size(227, 21)
        Me.cbxSucursal.TabIndex = 181
        '
        'dgvMateriales
        '
        Me.dgvMateriales.AllowUserToAddRows = False
        Me.dgvMateriales.AllowUserToDeleteRows = False
        Me.dgvMateriales.AllowUserToResizeRows = False
        Me.dgvMateriales.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMateriales.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvMateriales.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.dgvMateriales.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMateriales.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMateriales.ColumnHeadersVisible = False
        Me.dgvMateriales.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colMatNombre, Me.colMatCantidad, Me.colMatCosto})
        Me.dgvMateriales.Location = New System.Drawing.Point(230, 534)
        Me.dgvMateriales.MultiSelect = False
        Me.dgvMateriales.Name = "dgvMateriales"
        Me.dgvMateriales.ReadOnly = True
        Me.dgvMateriales.RowHeadersVisible = False
        Me.dgvMateriales.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMateriales.Size = New System.Drawing.Size(317, 51)
        Me.dgvMateriales.TabIndex = 182
        '
        'colMatNombre
        '
        Me.colMatNombre.DataPropertyName = "material"
        Me.colMatNombre.HeaderText = "Material"
        Me.colMatNombre.Name = "colMatNombre"
        Me.colMatNombre.ReadOnly = True
        Me.colMatNombre.Width = 5
        '
        'colMatCantidad
        '
        Me.colMatCantidad.DataPropertyName = "cantidad"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N2"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.colMatCantidad.DefaultCellStyle = DataGridViewCellStyle9
        Me.colMatCantidad.HeaderText = "Cantidad"
        Me.colMatCantidad.Name = "colMatCantidad"
        Me.colMatCantidad.ReadOnly = True
        Me.colMatCantidad.Width = 5
        '
        'colMatCosto
        '
        Me.colMatCosto.DataPropertyName = "importeJC"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colMatCosto.DefaultCellStyle = DataGridViewCellStyle3
        Me.colMatCosto.HeaderText = "Costo"
        Me.colMatCosto.Name = "colMatCosto"
        Me.colMatCosto.ReadOnly = True
        Me.colMatCosto.Visible = False
        Me.colMatCosto.Width = 5
        '
        'lblTitCosto
        '
        Me.lblTitCosto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTitCosto.AutoSize = True
        Me.lblTitCosto.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitCosto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTitCosto.Location = New System.Drawing.Point(13, 535)
        Me.lblTitCosto.Name = "lblTitCosto"
        Me.lblTitCosto.Size = New System.Drawing.Size(103, 17)
        Me.lblTitCosto.TabIndex = 179
        Me.lblTitCosto.Text = "Costo Total:"
        '
        'FrmTratarOrden
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(735, 597)
        Me.Controls.Add(Me.dgvMateriales)
        Me.Controls.Add(Me.lblCantAtratar)
        Me.Controls.Add(Me.lblCantOrd)
        Me.Controls.Add(Me.cbxSucursal)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.gbxOrden)
        Me.Controls.Add(Me.btnQuitarOrden)
        Me.Controls.Add(Me.btnAgregarOrden)
        Me.Controls.Add(Me.lblTitCosto)
        Me.Controls.Add(Me.lblCostoTotal)
        Me.Controls.Add(Me.lblMensaje)
        Me.Controls.Add(Me.gbxOrdenAtratar)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmTratarOrden"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enviar Órdenes de Trabajo"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.cmsOrdenes.ResumeLayout(False)
        Me.csmOrdenAtratar.ResumeLayout(False)
        CType(Me.erpError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxOrden.ResumeLayout(False)
        Me.pnlNroOrden.ResumeLayout(False)
        Me.pnlNroOrden.PerformLayout()
        CType(Me.dgvOrdenes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxOrdenAtratar.ResumeLayout(False)
        CType(Me.dgvOrdenesATratar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMateriales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents cmsOrdenes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnAgregar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents csmOrdenAtratar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnQuitar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents erpError As System.Windows.Forms.ErrorProvider
    Friend WithEvents gbxOrdenAtratar As System.Windows.Forms.GroupBox
    Friend WithEvents dgvOrdenesATratar As System.Windows.Forms.DataGridView
    Friend WithEvents gbxOrden As System.Windows.Forms.GroupBox
    Friend WithEvents dgvOrdenes As System.Windows.Forms.DataGridView
    Friend WithEvents btnQuitarOrden As System.Windows.Forms.Button
    Friend WithEvents btnAgregarOrden As System.Windows.Forms.Button
    Friend WithEvents pnlNroOrden As System.Windows.Forms.Panel
    Friend WithEvents txtNroOrden As System.Windows.Forms.TextBox
    Friend WithEvents tmrBuscar As System.Windows.Forms.Timer
    Friend WithEvents lblMensaje As System.Windows.Forms.Label
    Friend WithEvents lblCostoTotal As System.Windows.Forms.Label
    Friend WithEvents lblCantOrd As System.Windows.Forms.Label
    Friend WithEvents lblCantAtratar As System.Windows.Forms.Label
    Friend WithEvents btnModificarCostoAtratar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnModificarOrden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnModificarEnvios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbxSucursal As System.Windows.Forms.ComboBox
    Friend WithEvents dgvMateriales As System.Windows.Forms.DataGridView
    Friend WithEvents lblTitCosto As System.Windows.Forms.Label
    Friend WithEvents NumeroOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFechaOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents fCompromisoOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProductosOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Estado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdCostoTrab As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdCostoMat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrecioOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NumeroAtratar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFechaAtratar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProductosAtratar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DepositoAtratar As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents EstadoAtratar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAtratCostoTrab As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAtratCostoMat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrecioAtratar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMatNombre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMatCantidad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMatCosto As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
