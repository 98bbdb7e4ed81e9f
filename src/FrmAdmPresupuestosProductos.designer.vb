<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdmPresupuestosProductos
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdmPresupuestosProductos))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tbcPresupuestos = New System.Windows.Forms.TabControl()
        Me.tbpPresupuestos = New System.Windows.Forms.TabPage()
        Me.spcPresupuestos = New System.Windows.Forms.SplitContainer()
        Me.gbxPresupuesto = New System.Windows.Forms.GroupBox()
        Me.dgvPresupuestos = New System.Windows.Forms.DataGridView()
        Me.colmagenesPresupuesto = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPresEquipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colClienteSucursal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTotalPresupuesto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPresOrdenTrabajo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFormaPago = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colListaPrecio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCondicionVenta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSucursal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSituaciones = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsPresupuesto = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnModificar = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDuplicar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOrdenTrabajo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEstadoEquipo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOpcionesFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrefactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrefacturaOtroCli = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrespuestoAdvertencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPresNuevaAdvertencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPresupuestoSituacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReimprimirPresupuesto = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEnviarPorMailPresup = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbxPresupLinea = New System.Windows.Forms.GroupBox()
        Me.dgvPresLineas = New System.Windows.Forms.DataGridView()
        Me.gbxBusqueda = New System.Windows.Forms.GroupBox()
        Me.btnExportarExcel = New System.Windows.Forms.Button()
        Me.btnPresupuestoDialogos = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbxSinOT = New System.Windows.Forms.ComboBox()
        Me.tsEstados = New System.Windows.Forms.ToolStrip()
        Me.btnSituacion = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cbxRubros = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbxSucursal = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpHastaPresup = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpDesdePresup = New System.Windows.Forms.DateTimePicker()
        Me.tsPresupuesto = New System.Windows.Forms.ToolStrip()
        Me.btnAgregarPresup = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnPresupNuevo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPresupuestoSinImporte = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttp = New System.Windows.Forms.ToolTip(Me.components)
        Me.colLinPendiente = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colCantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioNeto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioPLinea = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescRec = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSubTotalPLinea = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbcPresupuestos.SuspendLayout()
        Me.tbpPresupuestos.SuspendLayout()
        CType(Me.spcPresupuestos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcPresupuestos.Panel1.SuspendLayout()
        Me.spcPresupuestos.Panel2.SuspendLayout()
        Me.spcPresupuestos.SuspendLayout()
        Me.gbxPresupuesto.SuspendLayout()
        CType(Me.dgvPresupuestos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsPresupuesto.SuspendLayout()
        Me.gbxPresupLinea.SuspendLayout()
        CType(Me.dgvPresLineas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxBusqueda.SuspendLayout()
        Me.tsEstados.SuspendLayout()
        Me.tsPresupuesto.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcPresupuestos
        '
        Me.tbcPresupuestos.Controls.Add(Me.tbpPresupuestos)
        Me.tbcPresupuestos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcPresupuestos.Location = New System.Drawing.Point(0, 0)
        Me.tbcPresupuestos.Name = "tbcPresupuestos"
        Me.tbcPresupuestos.SelectedIndex = 0
        Me.tbcPresupuestos.Size = New System.Drawing.Size(1008, 495)
        Me.tbcPresupuestos.TabIndex = 0
        '
        'tbpPresupuestos
        '
        Me.tbpPresupuestos.Controls.Add(Me.spcPresupuestos)
        Me.tbpPresupuestos.Controls.Add(Me.gbxBusqueda)
        Me.tbpPresupuestos.Location = New System.Drawing.Point(4, 22)
        Me.tbpPresupuestos.Name = "tbpPresupuestos"
        Me.tbpPresupuestos.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpPresupuestos.Size = New System.Drawing.Size(1000, 469)
        Me.tbpPresupuestos.TabIndex = 0
        Me.tbpPresupuestos.Text = "Presupuestos"
        Me.tbpPresupuestos.UseVisualStyleBackColor = True
        '
        'spcPresupuestos
        '
        Me.spcPresupuestos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcPresupuestos.Location = New System.Drawing.Point(11, 58)
        Me.spcPresupuestos.Name = "spcPresupuestos"
        Me.spcPresupuestos.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcPresupuestos.Panel1
        '
        Me.spcPresupuestos.Panel1.Controls.Add(Me.gbxPresupuesto)
        '
        'spcPresupuestos.Panel2
        '
        Me.spcPresupuestos.Panel2.Controls.Add(Me.gbxPresupLinea)
        Me.spcPresupuestos.Size = New System.Drawing.Size(979, 403)
        Me.spcPresupuestos.SplitterDistance = 204
        Me.spcPresupuestos.SplitterWidth = 8
        Me.spcPresupuestos.TabIndex = 66
        '
        'gbxPresupuesto
        '
        Me.gbxPresupuesto.Controls.Add(Me.dgvPresupuestos)
        Me.gbxPresupuesto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxPresupuesto.Location = New System.Drawing.Point(0, 0)
        Me.gbxPresupuesto.Name = "gbxPresupuesto"
        Me.gbxPresupuesto.Size = New System.Drawing.Size(979, 204)
        Me.gbxPresupuesto.TabIndex = 1
        Me.gbxPresupuesto.TabStop = False
        Me.gbxPresupuesto.Text = "Presupuestos"
        '
        'dgvPresupuestos
        '
        Me.dgvPresupuestos.AllowUserToAddRows = False
        Me.dgvPresupuestos.AllowUserToDeleteRows = False
        Me.dgvPresupuestos.AllowUserToOrderColumns = True
        Me.dgvPresupuestos.AllowUserToResizeRows = False
        Me.dgvPresupuestos.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.dgvPresupuestos.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPresupuestos.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvPresupuestos.ColumnHeadersHeight = 29
        Me.dgvPresupuestos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colmagenesPresupuesto, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn6, Me.colPresEquipo, Me.colCliente, Me.colClienteSucursal, Me.colTotalPresupuesto, Me.DataGridViewTextBoxColumn24, Me.colPresOrdenTrabajo, Me.colFormaPago, Me.colListaPrecio, Me.colCondicionVenta, Me.colSucursal, Me.DataGridViewTextBoxColumn25, Me.colSituaciones})
        Me.dgvPresupuestos.ContextMenuStrip = Me.cmsPresupuesto
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPresupuestos.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvPresupuestos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPresupuestos.Location = New System.Drawing.Point(3, 16)
        Me.dgvPresupuestos.MultiSelect = False
        Me.dgvPresupuestos.Name = "dgvPresupuestos"
        Me.dgvPresupuestos.ReadOnly = True
        Me.dgvPresupuestos.RowHeadersVisible = False
        Me.dgvPresupuestos.RowHeadersWidth = 51
        Me.dgvPresupuestos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPresupuestos.Size = New System.Drawing.Size(973, 185)
        Me.dgvPresupuestos.TabIndex = 15
        '
        'colmagenesPresupuesto
        '
        Me.colmagenesPresupuesto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colmagenesPresupuesto.HeaderText = ""
        Me.colmagenesPresupuesto.MinimumWidth = 6
        Me.colmagenesPresupuesto.Name = "colmagenesPresupuesto"
        Me.colmagenesPresupuesto.ReadOnly = True
        Me.colmagenesPresupuesto.Width = 6
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "fechahora"
        DataGridViewCellStyle3.Format = "g"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn3.HeaderText = "Fecha"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 62
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "nro_presupuesto"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Número"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 69
        '
        'colPresEquipo
        '
        Me.colPresEquipo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPresEquipo.DataPropertyName = "vEquipo"
        Me.colPresEquipo.HeaderText = "Equipo"
        Me.colPresEquipo.MinimumWidth = 6
        Me.colPresEquipo.Name = "colPresEquipo"
        Me.colPresEquipo.ReadOnly = True
        Me.colPresEquipo.Width = 65
        '
        'colCliente
        '
        Me.colCliente.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCliente.DataPropertyName = "vCliente"
        Me.colCliente.HeaderText = "Cliente"
        Me.colCliente.MinimumWidth = 6
        Me.colCliente.Name = "colCliente"
        Me.colCliente.ReadOnly = True
        Me.colCliente.Width = 64
        '
        'colClienteSucursal
        '
        Me.colClienteSucursal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colClienteSucursal.DataPropertyName = "vClienteSucursal"
        Me.colClienteSucursal.HeaderText = "Cliente Sucursal"
        Me.colClienteSucursal.MinimumWidth = 6
        Me.colClienteSucursal.Name = "colClienteSucursal"
        Me.colClienteSucursal.ReadOnly = True
        Me.colClienteSucursal.Width = 108
        '
        'colTotalPresupuesto
        '
        Me.colTotalPresupuesto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTotalPresupuesto.DataPropertyName = "vPrecioTotal"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "C2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.colTotalPresupuesto.DefaultCellStyle = DataGridViewCellStyle4
        Me.colTotalPresupuesto.HeaderText = "Total"
        Me.colTotalPresupuesto.MinimumWidth = 6
        Me.colTotalPresupuesto.Name = "colTotalPresupuesto"
        Me.colTotalPresupuesto.ReadOnly = True
        Me.colTotalPresupuesto.Width = 56
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn24.DataPropertyName = "vUsuario"
        Me.DataGridViewTextBoxColumn24.HeaderText = "Vendedor"
        Me.DataGridViewTextBoxColumn24.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        Me.DataGridViewTextBoxColumn24.ReadOnly = True
        Me.DataGridViewTextBoxColumn24.Width = 78
        '
        'colPresOrdenTrabajo
        '
        Me.colPresOrdenTrabajo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPresOrdenTrabajo.DataPropertyName = "vOrdenesTrabajoNro"
        Me.colPresOrdenTrabajo.HeaderText = "Orden de Trabajo"
        Me.colPresOrdenTrabajo.MinimumWidth = 6
        Me.colPresOrdenTrabajo.Name = "colPresOrdenTrabajo"
        Me.colPresOrdenTrabajo.ReadOnly = True
        Me.colPresOrdenTrabajo.Width = 115
        '
        'colFormaPago
        '
        Me.colFormaPago.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colFormaPago.DataPropertyName = "vFormaPago"
        Me.colFormaPago.HeaderText = "Forma de Pago"
        Me.colFormaPago.MinimumWidth = 6
        Me.colFormaPago.Name = "colFormaPago"
        Me.colFormaPago.ReadOnly = True
        Me.colFormaPago.Width = 104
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
        'colCondicionVenta
        '
        Me.colCondicionVenta.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCondicionVenta.DataPropertyName = "vCondicionVentaAdic"
        Me.colCondicionVenta.HeaderText = "Cond. Venta"
        Me.colCondicionVenta.Name = "colCondicionVenta"
        Me.colCondicionVenta.ReadOnly = True
        Me.colCondicionVenta.Width = 91
        '
        'colSucursal
        '
        Me.colSucursal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colSucursal.DataPropertyName = "vSucursal"
        Me.colSucursal.HeaderText = "Sucursal"
        Me.colSucursal.MinimumWidth = 6
        Me.colSucursal.Name = "colSucursal"
        Me.colSucursal.ReadOnly = True
        Me.colSucursal.Width = 73
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn25.DataPropertyName = "observaciones"
        Me.DataGridViewTextBoxColumn25.HeaderText = "Observación"
        Me.DataGridViewTextBoxColumn25.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.ReadOnly = True
        Me.DataGridViewTextBoxColumn25.Width = 92
        '
        'colSituaciones
        '
        Me.colSituaciones.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colSituaciones.DataPropertyName = "v_Situaciones"
        Me.colSituaciones.HeaderText = "Situaciones"
        Me.colSituaciones.MinimumWidth = 6
        Me.colSituaciones.Name = "colSituaciones"
        Me.colSituaciones.ReadOnly = True
        Me.colSituaciones.Width = 87
        '
        'cmsPresupuesto
        '
        Me.cmsPresupuesto.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsPresupuesto.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.btnModificar, Me.btnDuplicar, Me.ToolStripSeparator1, Me.btnOrdenTrabajo, Me.btnEstadoEquipo, Me.ToolStripSeparator5, Me.btnOpcionesFactura, Me.ToolStripSeparator3, Me.btnPrespuestoAdvertencia, Me.btnPresupuestoSituacion, Me.ToolStripSeparator4, Me.btnReimprimirPresupuesto, Me.btnEnviarPorMailPresup})
        Me.cmsPresupuesto.Name = "cmsReimprimirPresup"
        Me.cmsPresupuesto.Size = New System.Drawing.Size(207, 268)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(203, 6)
        '
        'btnModificar
        '
        Me.btnModificar.Image = CType(ComponentResourceManager.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(206, 26)
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.ToolTipText = "Modificar Presupuesto:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Si NO ha pasado a OT, Independientemente que Este o No Anulada" &
    " la OT." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Si es de un Tramite, solo si el Tramite NO Esta Confirmado." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btnDuplicar
        '
        Me.btnDuplicar.Image = CType(ComponentResourceManager.GetObject("btnDuplicar.Image"), System.Drawing.Image)
        Me.btnDuplicar.Name = "btnDuplicar"
        Me.btnDuplicar.Size = New System.Drawing.Size(206, 26)
        Me.btnDuplicar.Text = "Duplicar"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(203, 6)
        '
        'btnOrdenTrabajo
        '
        Me.btnOrdenTrabajo.Name = "btnOrdenTrabajo"
        Me.btnOrdenTrabajo.Size = New System.Drawing.Size(206, 26)
        Me.btnOrdenTrabajo.Text = "Cargar Orden de Trabajo"
        '
        'btnEstadoEquipo
        '
        Me.btnEstadoEquipo.Name = "btnEstadoEquipo"
        Me.btnEstadoEquipo.Size = New System.Drawing.Size(206, 26)
        Me.btnEstadoEquipo.Text = "Ver Estado del Equipo"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(203, 6)
        '
        'btnOpcionesFactura
        '
        Me.btnOpcionesFactura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrefactura, Me.btnPrefacturaOtroCli})
        Me.btnOpcionesFactura.Name = "btnOpcionesFactura"
        Me.btnOpcionesFactura.Size = New System.Drawing.Size(206, 26)
        Me.btnOpcionesFactura.Text = "Prefactura"
        '
        'btnPrefactura
        '
        Me.btnPrefactura.Name = "btnPrefactura"
        Me.btnPrefactura.Size = New System.Drawing.Size(200, 22)
        Me.btnPrefactura.Text = "Prefactura"
        '
        'btnPrefacturaOtroCli
        '
        Me.btnPrefacturaOtroCli.Name = "btnPrefacturaOtroCli"
        Me.btnPrefacturaOtroCli.Size = New System.Drawing.Size(200, 22)
        Me.btnPrefacturaOtroCli.Text = "Prefactura a otro cliente"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(203, 6)
        '
        'btnPrespuestoAdvertencia
        '
        Me.btnPrespuestoAdvertencia.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPresNuevaAdvertencia})
        Me.btnPrespuestoAdvertencia.Name = "btnPrespuestoAdvertencia"
        Me.btnPrespuestoAdvertencia.Size = New System.Drawing.Size(206, 26)
        Me.btnPrespuestoAdvertencia.Text = "Advertencias"
        '
        'btnPresNuevaAdvertencia
        '
        Me.btnPresNuevaAdvertencia.Name = "btnPresNuevaAdvertencia"
        Me.btnPresNuevaAdvertencia.Size = New System.Drawing.Size(174, 22)
        Me.btnPresNuevaAdvertencia.Text = "Nueva Advertencia"
        Me.btnPresNuevaAdvertencia.Visible = False
        '
        'btnPresupuestoSituacion
        '
        Me.btnPresupuestoSituacion.Name = "btnPresupuestoSituacion"
        Me.btnPresupuestoSituacion.Size = New System.Drawing.Size(206, 26)
        Me.btnPresupuestoSituacion.Text = "Situaciones"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(203, 6)
        '
        'btnReimprimirPresupuesto
        '
        Me.btnReimprimirPresupuesto.Image = CType(ComponentResourceManager.GetObject("btnReimprimirPresupuesto.Image"), System.Drawing.Image)
        Me.btnReimprimirPresupuesto.Name = "btnReimprimirPresupuesto"
        Me.btnReimprimirPresupuesto.Size = New System.Drawing.Size(206, 26)
        Me.btnReimprimirPresupuesto.Text = "Imprimir"
        '
        'btnEnviarPorMailPresup
        '
        Me.btnEnviarPorMailPresup.Name = "btnEnviarPorMailPresup"
        Me.btnEnviarPorMailPresup.Size = New System.Drawing.Size(206, 26)
        Me.btnEnviarPorMailPresup.Text = "Enviar por Mail"
        '
        'gbxPresupLinea
        '
        Me.gbxPresupLinea.Controls.Add(Me.dgvPresLineas)
        Me.gbxPresupLinea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxPresupLinea.Location = New System.Drawing.Point(0, 0)
        Me.gbxPresupLinea.Name = "gbxPresupLinea"
        Me.gbxPresupLinea.Size = New System.Drawing.Size(979, 191)
        Me.gbxPresupLinea.TabIndex = 1
        Me.gbxPresupLinea.TabStop = False
        Me.gbxPresupLinea.Text = "Detalle del Presupuesto"
        '
        'dgvPresLineas
        '
        Me.dgvPresLineas.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.dgvPresLineas.AllowUserToAddRows = False
        Me.dgvPresLineas.AllowUserToDeleteRows = False
        Me.dgvPresLineas.AllowUserToOrderColumns = True
        Me.dgvPresLineas.AllowUserToResizeRows = False
        Me.dgvPresLineas.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.dgvPresLineas.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPresLineas.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvPresLineas.ColumnHeadersHeight = 29
        Me.dgvPresLineas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colLinPendiente, Me.colCantidad, Me.colCodigo, Me.DataGridViewTextBoxColumn10, Me.colPrecioNeto, Me.colPrecioPLinea, Me.colDescRec, Me.colSubTotalPLinea})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPresLineas.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvPresLineas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPresLineas.Location = New System.Drawing.Point(3, 16)
        Me.dgvPresLineas.MultiSelect = False
        Me.dgvPresLineas.Name = "dgvPresLineas"
        Me.dgvPresLineas.ReadOnly = True
        Me.dgvPresLineas.RowHeadersVisible = False
        Me.dgvPresLineas.RowHeadersWidth = 51
        Me.dgvPresLineas.RowTemplate.Height = 24
        Me.dgvPresLineas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPresLineas.Size = New System.Drawing.Size(973, 172)
        Me.dgvPresLineas.TabIndex = 45
        '
        'gbxBusqueda
        '
        Me.gbxBusqueda.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxBusqueda.Controls.Add(Me.btnExportarExcel)
        Me.gbxBusqueda.Controls.Add(Me.btnPresupuestoDialogos)
        Me.gbxBusqueda.Controls.Add(Me.Label5)
        Me.gbxBusqueda.Controls.Add(Me.cbxSinOT)
        Me.gbxBusqueda.Controls.Add(Me.tsEstados)
        Me.gbxBusqueda.Controls.Add(Me.cbxRubros)
        Me.gbxBusqueda.Controls.Add(Me.Label4)
        Me.gbxBusqueda.Controls.Add(Me.cbxSucursal)
        Me.gbxBusqueda.Controls.Add(Me.Label3)
        Me.gbxBusqueda.Controls.Add(Me.btnBuscar)
        Me.gbxBusqueda.Controls.Add(Me.Label1)
        Me.gbxBusqueda.Controls.Add(Me.dtpHastaPresup)
        Me.gbxBusqueda.Controls.Add(Me.Label2)
        Me.gbxBusqueda.Controls.Add(Me.dtpDesdePresup)
        Me.gbxBusqueda.Controls.Add(Me.tsPresupuesto)
        Me.gbxBusqueda.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxBusqueda.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(36, Byte), Integer))
        Me.gbxBusqueda.Location = New System.Drawing.Point(11, 6)
        Me.gbxBusqueda.Name = "gbxBusqueda"
        Me.gbxBusqueda.Size = New System.Drawing.Size(979, 46)
        Me.gbxBusqueda.TabIndex = 65
        Me.gbxBusqueda.TabStop = False
        Me.gbxBusqueda.Text = "Buscar"
        '
        'btnExportarExcel
        '
        Me.btnExportarExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportarExcel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExportarExcel.ForeColor = System.Drawing.Color.Black
        Me.btnExportarExcel.Location = New System.Drawing.Point(926, 13)
        Me.btnExportarExcel.Name = "btnExportarExcel"
        Me.btnExportarExcel.Size = New System.Drawing.Size(28, 28)
        Me.btnExportarExcel.TabIndex = 183
        Me.btnExportarExcel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnExportarExcel, "Refrescar (F3)")
        Me.btnExportarExcel.UseVisualStyleBackColor = True
        '
        'btnPresupuestoDialogos
        '
        Me.btnPresupuestoDialogos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPresupuestoDialogos.Location = New System.Drawing.Point(892, 13)
        Me.btnPresupuestoDialogos.Name = "btnPresupuestoDialogos"
        Me.btnPresupuestoDialogos.Size = New System.Drawing.Size(28, 28)
        Me.btnPresupuestoDialogos.TabIndex = 192
        Me.ToolTip1.SetToolTip(Me.btnPresupuestoDialogos, "Detalle de Orden de Trabajo")
        Me.btnPresupuestoDialogos.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(660, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 183
        Me.Label5.Text = "Sin OT"
        '
        'cbxSinOT
        '
        Me.cbxSinOT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSinOT.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxSinOT.FormattingEnabled = True
        Me.cbxSinOT.Items.AddRange(New Object() {"AMBOS", "SI", "NO"})
        Me.cbxSinOT.Location = New System.Drawing.Point(647, 18)
        Me.cbxSinOT.Name = "cbxSinOT"
        Me.cbxSinOT.Size = New System.Drawing.Size(75, 21)
        Me.cbxSinOT.TabIndex = 182
        '
        'tsEstados
        '
        Me.tsEstados.Dock = System.Windows.Forms.DockStyle.None
        Me.tsEstados.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsEstados.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSituacion})
        Me.tsEstados.Location = New System.Drawing.Point(552, 15)
        Me.tsEstados.Name = "tsEstados"
        Me.tsEstados.Size = New System.Drawing.Size(92, 25)
        Me.tsEstados.TabIndex = 181
        Me.tsEstados.Text = "ToolStrip1"
        '
        'btnSituacion
        '
        Me.btnSituacion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSituacion.Image = CType(ComponentResourceManager.GetObject("btnSituacion.Image"), System.Drawing.Image)
        Me.btnSituacion.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSituacion.Name = "btnSituacion"
        Me.btnSituacion.Size = New System.Drawing.Size(80, 22)
        Me.btnSituacion.Text = "Situaciones"
        Me.btnSituacion.ToolTipText = "Filtra por las Situaciones. Si no cheuqea ninguna entonces no aplica este filtro."
        '
        'cbxRubros
        '
        Me.cbxRubros.DropDownHeight = 250
        Me.cbxRubros.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRubros.DropDownWidth = 250
        Me.cbxRubros.FormattingEnabled = True
        Me.cbxRubros.IntegralHeight = False
        Me.cbxRubros.Location = New System.Drawing.Point(383, 18)
        Me.cbxRubros.Name = "cbxRubros"
        Me.cbxRubros.Size = New System.Drawing.Size(166, 21)
        Me.cbxRubros.TabIndex = 180
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(446, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 179
        Me.Label4.Text = "Rubro"
        '
        'cbxSucursal
        '
        Me.cbxSucursal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSucursal.FormattingEnabled = True
        Me.cbxSucursal.Location = New System.Drawing.Point(269, 18)
        Me.cbxSucursal.Name = "cbxSucursal"
        Me.cbxSucursal.Size = New System.Drawing.Size(105, 21)
        Me.cbxSucursal.TabIndex = 178
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(293, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 177
        Me.Label3.Text = "Sucursal"
        '
        'btnBuscar
        '
        Me.btnBuscar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = CType(ComponentResourceManager.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(739, 15)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(28, 28)
        Me.btnBuscar.TabIndex = 174
        Me.btnBuscar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnBuscar, "Refrescar (F3)")
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(136, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 172
        Me.Label1.Text = "Hasta"
        '
        'dtpHastaPresup
        '
        Me.dtpHastaPresup.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpHastaPresup.Location = New System.Drawing.Point(175, 17)
        Me.dtpHastaPresup.Name = "dtpHastaPresup"
        Me.dtpHastaPresup.Size = New System.Drawing.Size(88, 21)
        Me.dtpHastaPresup.TabIndex = 171
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(4, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 170
        Me.Label2.Text = "Desde"
        '
        'dtpDesdePresup
        '
        Me.dtpDesdePresup.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDesdePresup.Location = New System.Drawing.Point(47, 17)
        Me.dtpDesdePresup.Name = "dtpDesdePresup"
        Me.dtpDesdePresup.Size = New System.Drawing.Size(86, 21)
        Me.dtpDesdePresup.TabIndex = 169
        '
        'tsPresupuesto
        '
        Me.tsPresupuesto.Dock = System.Windows.Forms.DockStyle.None
        Me.tsPresupuesto.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsPresupuesto.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAgregarPresup})
        Me.tsPresupuesto.Location = New System.Drawing.Point(780, 15)
        Me.tsPresupuesto.Name = "tsPresupuesto"
        Me.tsPresupuesto.Size = New System.Drawing.Size(94, 27)
        Me.tsPresupuesto.TabIndex = 173
        Me.tsPresupuesto.Text = "ToolStrip1"
        '
        'btnAgregarPresup
        '
        Me.btnAgregarPresup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPresupNuevo, Me.btnPresupuestoSinImporte})
        Me.btnAgregarPresup.Image = CType(ComponentResourceManager.GetObject("btnAgregarPresup.Image"), System.Drawing.Image)
        Me.btnAgregarPresup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAgregarPresup.Name = "btnAgregarPresup"
        Me.btnAgregarPresup.Size = New System.Drawing.Size(82, 24)
        Me.btnAgregarPresup.Text = "Agregar"
        '
        'btnPresupNuevo
        '
        Me.btnPresupNuevo.Name = "btnPresupNuevo"
        Me.btnPresupNuevo.Size = New System.Drawing.Size(216, 22)
        Me.btnPresupNuevo.Text = "Presupuesto"
        '
        'btnPresupuestoSinImporte
        '
        Me.btnPresupuestoSinImporte.Name = "btnPresupuestoSinImporte"
        Me.btnPresupuestoSinImporte.Size = New System.Drawing.Size(216, 22)
        Me.btnPresupuestoSinImporte.Text = "Presupuesto (Sin Importes)"
        '
        'colLinPendiente
        '
        Me.colLinPendiente.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colLinPendiente.HeaderText = ""
        Me.colLinPendiente.MinimumWidth = 6
        Me.colLinPendiente.Name = "colLinPendiente"
        Me.colLinPendiente.ReadOnly = True
        Me.colLinPendiente.Width = 20
        '
        'colCantidad
        '
        Me.colCantidad.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCantidad.DataPropertyName = "cantidad"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.colCantidad.DefaultCellStyle = DataGridViewCellStyle7
        Me.colCantidad.HeaderText = "#"
        Me.colCantidad.MinimumWidth = 6
        Me.colCantidad.Name = "colCantidad"
        Me.colCantidad.ReadOnly = True
        Me.colCantidad.Width = 39
        '
        'colCodigo
        '
        Me.colCodigo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colCodigo.DataPropertyName = "v_Codigo"
        Me.colCodigo.HeaderText = "Código"
        Me.colCodigo.MinimumWidth = 6
        Me.colCodigo.Name = "colCodigo"
        Me.colCodigo.ReadOnly = True
        Me.colCodigo.Width = 65
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "vDescripcionAmbas"
        Me.DataGridViewTextBoxColumn10.HeaderText = "Descripción"
        Me.DataGridViewTextBoxColumn10.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.Width = 88
        '
        'colPrecioNeto
        '
        Me.colPrecioNeto.DataPropertyName = "vPrecioSinIva"
        DataGridViewCellStyle8.Format = "C2"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.colPrecioNeto.DefaultCellStyle = DataGridViewCellStyle8
        Me.colPrecioNeto.HeaderText = "Neto"
        Me.colPrecioNeto.MinimumWidth = 6
        Me.colPrecioNeto.Name = "colPrecioNeto"
        Me.colPrecioNeto.ReadOnly = True
        Me.colPrecioNeto.Width = 125
        '
        'colPrecioPLinea
        '
        Me.colPrecioPLinea.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPrecioPLinea.DataPropertyName = "precio"
        DataGridViewCellStyle9.Format = "C2"
        Me.colPrecioPLinea.DefaultCellStyle = DataGridViewCellStyle9
        Me.colPrecioPLinea.HeaderText = "P.U. c/IVA"
        Me.colPrecioPLinea.MinimumWidth = 6
        Me.colPrecioPLinea.Name = "colPrecioPLinea"
        Me.colPrecioPLinea.ReadOnly = True
        Me.colPrecioPLinea.Width = 84
        '
        'colDescRec
        '
        Me.colDescRec.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colDescRec.DataPropertyName = "vDescuentoMostrar"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "C2"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.colDescRec.DefaultCellStyle = DataGridViewCellStyle10
        Me.colDescRec.HeaderText = "Desc/Rec"
        Me.colDescRec.MinimumWidth = 6
        Me.colDescRec.Name = "colDescRec"
        Me.colDescRec.ReadOnly = True
        Me.colDescRec.Width = 82
        '
        'colSubTotalPLinea
        '
        Me.colSubTotalPLinea.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colSubTotalPLinea.DataPropertyName = "vTotalLinea"
        DataGridViewCellStyle11.Format = "C2"
        Me.colSubTotalPLinea.DefaultCellStyle = DataGridViewCellStyle11
        Me.colSubTotalPLinea.HeaderText = "Sub Total"
        Me.colSubTotalPLinea.MinimumWidth = 6
        Me.colSubTotalPLinea.Name = "colSubTotalPLinea"
        Me.colSubTotalPLinea.ReadOnly = True
        Me.colSubTotalPLinea.Width = 78
        '
        'FrmAdmPresupuestosProductos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(1008, 495)
        Me.Controls.Add(Me.tbcPresupuestos)
        Me.KeyPreview = True
        Me.Name = "FrmAdmPresupuestosProductos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Presupuestos"
        Me.tbcPresupuestos.ResumeLayout(False)
        Me.tbpPresupuestos.ResumeLayout(False)
        Me.spcPresupuestos.Panel1.ResumeLayout(False)
        Me.spcPresupuestos.Panel2.ResumeLayout(False)
        CType(Me.spcPresupuestos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcPresupuestos.ResumeLayout(False)
        Me.gbxPresupuesto.ResumeLayout(False)
        CType(Me.dgvPresupuestos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsPresupuesto.ResumeLayout(False)
        Me.gbxPresupLinea.ResumeLayout(False)
        CType(Me.dgvPresLineas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxBusqueda.ResumeLayout(False)
        Me.gbxBusqueda.PerformLayout()
        Me.tsEstados.ResumeLayout(False)
        Me.tsEstados.PerformLayout()
        Me.tsPresupuesto.ResumeLayout(False)
        Me.tsPresupuesto.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcPresupuestos As TabControl
    Friend WithEvents spcPresupuestos As SplitContainer
    Friend WithEvents gbxPresupuesto As GroupBox
    Friend WithEvents dgvPresupuestos As DataGridView
    Friend WithEvents gbxPresupLinea As GroupBox
    Friend WithEvents dgvPresLineas As DataGridView
    Friend WithEvents gbxBusqueda As GroupBox
    Friend WithEvents btnBuscar As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents dtpHastaPresup As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents dtpDesdePresup As DateTimePicker
    Friend WithEvents tsPresupuesto As ToolStrip
    Friend WithEvents btnAgregarPresup As ToolStripDropDownButton
    Friend WithEvents cmsPresupuesto As ContextMenuStrip
    Friend WithEvents btnReimprimirPresupuesto As ToolStripMenuItem
    Friend WithEvents btnModificar As ToolStripMenuItem
    Friend WithEvents btnDuplicar As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnOrdenTrabajo As ToolStripMenuItem
    Friend WithEvents cbxSucursal As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents btnEstadoEquipo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btnPrespuestoAdvertencia As ToolStripMenuItem
    Public WithEvents tbpPresupuestos As TabPage
    Protected Friend WithEvents btnPresupNuevo As ToolStripMenuItem
    Friend WithEvents cbxRubros As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents tsEstados As ToolStrip
    Friend WithEvents btnSituacion As ToolStripDropDownButton
    Friend WithEvents btnPresupuestoSituacion As ToolStripMenuItem
    Friend WithEvents btnExportarExcel As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents cbxSinOT As ComboBox
    Friend WithEvents btnEnviarPorMailPresup As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Protected Friend WithEvents btnPresupuestoSinImporte As ToolStripMenuItem
    Friend WithEvents btnPresNuevaAdvertencia As ToolStripMenuItem
    Friend WithEvents btnPresupuestoDialogos As Button
    Friend WithEvents ttp As ToolTip
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Protected Friend WithEvents btnOpcionesFactura As ToolStripMenuItem
    Protected Friend WithEvents btnPrefactura As ToolStripMenuItem
    Protected Friend WithEvents btnPrefacturaOtroCli As ToolStripMenuItem
    Friend WithEvents colmagenesPresupuesto As DataGridViewImageColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents colPresEquipo As DataGridViewTextBoxColumn
    Friend WithEvents colCliente As DataGridViewTextBoxColumn
    Friend WithEvents colClienteSucursal As DataGridViewTextBoxColumn
    Friend WithEvents colTotalPresupuesto As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn24 As DataGridViewTextBoxColumn
    Friend WithEvents colPresOrdenTrabajo As DataGridViewTextBoxColumn
    Friend WithEvents colFormaPago As DataGridViewTextBoxColumn
    Friend WithEvents colListaPrecio As DataGridViewTextBoxColumn
    Friend WithEvents colCondicionVenta As DataGridViewTextBoxColumn
    Friend WithEvents colSucursal As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn25 As DataGridViewTextBoxColumn
    Friend WithEvents colSituaciones As DataGridViewTextBoxColumn
    Friend WithEvents colLinPendiente As DataGridViewImageColumn
    Friend WithEvents colCantidad As DataGridViewTextBoxColumn
    Friend WithEvents colCodigo As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As DataGridViewTextBoxColumn
    Friend WithEvents colPrecioNeto As DataGridViewTextBoxColumn
    Friend WithEvents colPrecioPLinea As DataGridViewTextBoxColumn
    Friend WithEvents colDescRec As DataGridViewTextBoxColumn
    Friend WithEvents colSubTotalPLinea As DataGridViewTextBoxColumn
End Class
