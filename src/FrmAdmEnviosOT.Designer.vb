<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdmEnviosOT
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tbcEnvios = New System.Windows.Forms.TabControl()
        Me.tbpEnvios_PruebaV = New System.Windows.Forms.TabPage()
        Me.spcTodo = New System.Windows.Forms.SplitContainer()
        Me.gbxBuscarRemitos = New System.Windows.Forms.GroupBox()
        Me.lblHasta = New System.Windows.Forms.Label()
        Me.dtpHasta = New System.Windows.Forms.DateTimePicker()
        Me.lblDesde = New System.Windows.Forms.Label()
        Me.dtpDesde = New System.Windows.Forms.DateTimePicker()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.spcEnvios = New System.Windows.Forms.SplitContainer()
        Me.cbxRecepcion = New System.Windows.Forms.ComboBox()
        Me.cbxEnvio = New System.Windows.Forms.ComboBox()
        Me.lblCantOperacion = New System.Windows.Forms.Label()
        Me.lblEnvios = New System.Windows.Forms.Label()
        Me.dgvEnvios = New System.Windows.Forms.DataGridView()
        Me.lblCantLineas = New System.Windows.Forms.Label()
        Me.lblLineas = New System.Windows.Forms.Label()
        Me.dgvLineas = New System.Windows.Forms.DataGridView()
        Me.colLinNroOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLinFechaRecepcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLinNroRecepcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLinUsuario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLinDiasRetraso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLinDetalleOrden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnvImagen = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colEnvFecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnvNro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnvUsuario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnvOrigen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnvDestino = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnvRecibido = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnvDiasRecepcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnvNroRecepcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnvLstOL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbcEnvios.SuspendLayout()
        Me.tbpEnvios_PruebaV.SuspendLayout()
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTodo.Panel1.SuspendLayout()
        Me.spcTodo.Panel2.SuspendLayout()
        Me.spcTodo.SuspendLayout()
        Me.gbxBuscarRemitos.SuspendLayout()
        CType(Me.spcEnvios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcEnvios.Panel1.SuspendLayout()
        Me.spcEnvios.Panel2.SuspendLayout()
        Me.spcEnvios.SuspendLayout()
        CType(Me.dgvEnvios, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLineas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcEnvios
        '
        Me.tbcEnvios.Controls.Add(Me.tbpEnvios_PruebaV)
        Me.tbcEnvios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcEnvios.Location = New System.Drawing.Point(0, 0)
        Me.tbcEnvios.Name = "tbcEnvios"
        Me.tbcEnvios.SelectedIndex = 0
        Me.tbcEnvios.Size = New System.Drawing.Size(684, 501)
        Me.tbcEnvios.TabIndex = 0
        '
        'tbpEnvios_PruebaV
        '
        Me.tbpEnvios_PruebaV.Controls.Add(Me.spcTodo)
        Me.tbpEnvios_PruebaV.Location = New System.Drawing.Point(4, 22)
        Me.tbpEnvios_PruebaV.Name = "tbpEnvios_PruebaV"
        Me.tbpEnvios_PruebaV.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpEnvios_PruebaV.Size = New System.Drawing.Size(676, 475)
        Me.tbpEnvios_PruebaV.TabIndex = 0
        Me.tbpEnvios_PruebaV.Text = "Envíos OT"
        Me.tbpEnvios_PruebaV.UseVisualStyleBackColor = True
        '
        'spcTodo
        '
        Me.spcTodo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcTodo.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcTodo.IsSplitterFixed = True
        Me.spcTodo.Location = New System.Drawing.Point(3, 3)
        Me.spcTodo.Name = "spcTodo"
        Me.spcTodo.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcTodo.Panel1
        '
        Me.spcTodo.Panel1.Controls.Add(Me.gbxBuscarRemitos)
        '
        'spcTodo.Panel2
        '
        Me.spcTodo.Panel2.Controls.Add(Me.spcEnvios)
        Me.spcTodo.Size = New System.Drawing.Size(670, 469)
        Me.spcTodo.SplitterDistance = 60
        Me.spcTodo.SplitterWidth = 8
        Me.spcTodo.TabIndex = 0
        '
        'gbxBuscarRemitos
        '
        Me.gbxBuscarRemitos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxBuscarRemitos.Controls.Add(Me.lblHasta)
        Me.gbxBuscarRemitos.Controls.Add(Me.dtpHasta)
        Me.gbxBuscarRemitos.Controls.Add(Me.lblDesde)
        Me.gbxBuscarRemitos.Controls.Add(Me.dtpDesde)
        Me.gbxBuscarRemitos.Controls.Add(Me.btnBuscar)
        Me.gbxBuscarRemitos.Location = New System.Drawing.Point(5, 3)
        Me.gbxBuscarRemitos.Name = "gbxBuscarRemitos"
        Me.gbxBuscarRemitos.Size = New System.Drawing.Size(662, 54)
        Me.gbxBuscarRemitos.TabIndex = 60
        Me.gbxBuscarRemitos.TabStop = False
        Me.gbxBuscarRemitos.Text = "Buscar"
        '
        'lblHasta
        '
        Me.lblHasta.AutoSize = True
        Me.lblHasta.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHasta.Location = New System.Drawing.Point(169, 21)
        Me.lblHasta.Name = "lblHasta"
        Me.lblHasta.Size = New System.Drawing.Size(44, 13)
        Me.lblHasta.TabIndex = 172
        Me.lblHasta.Text = "Hasta:"
        '
        'dtpHasta
        '
        Me.dtpHasta.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpHasta.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpHasta.Location = New System.Drawing.Point(220, 17)
        Me.dtpHasta.Name = "dtpHasta"
        Me.dtpHasta.Size = New System.Drawing.Size(95, 21)
        Me.dtpHasta.TabIndex = 171
        '
        'lblDesde
        '
        Me.lblDesde.AutoSize = True
        Me.lblDesde.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesde.Location = New System.Drawing.Point(13, 21)
        Me.lblDesde.Name = "lblDesde"
        Me.lblDesde.Size = New System.Drawing.Size(48, 13)
        Me.lblDesde.TabIndex = 170
        Me.lblDesde.Text = "Desde:"
        '
        'dtpDesde
        '
        Me.dtpDesde.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDesde.Location = New System.Drawing.Point(65, 17)
        Me.dtpDesde.Name = "dtpDesde"
        Me.dtpDesde.Size = New System.Drawing.Size(95, 21)
        Me.dtpDesde.TabIndex = 169
        '
        'btnBuscar
        '
        Me.btnBuscar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Location = New System.Drawing.Point(321, 12)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(31, 31)
        Me.btnBuscar.TabIndex = 3
        Me.btnBuscar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'spcEnvios
        '
        Me.spcEnvios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcEnvios.Location = New System.Drawing.Point(0, 0)
        Me.spcEnvios.Name = "spcEnvios"
        '
        'spcEnvios.Panel1
        '
        Me.spcEnvios.Panel1.Controls.Add(Me.cbxRecepcion)
        Me.spcEnvios.Panel1.Controls.Add(Me.cbxEnvio)
        Me.spcEnvios.Panel1.Controls.Add(Me.lblCantOperacion)
        Me.spcEnvios.Panel1.Controls.Add(Me.lblEnvios)
        Me.spcEnvios.Panel1.Controls.Add(Me.dgvEnvios)
        '
        'spcEnvios.Panel2
        '
        Me.spcEnvios.Panel2.Controls.Add(Me.lblCantLineas)
        Me.spcEnvios.Panel2.Controls.Add(Me.lblLineas)
        Me.spcEnvios.Panel2.Controls.Add(Me.dgvLineas)
        Me.spcEnvios.Size = New System.Drawing.Size(670, 401)
        Me.spcEnvios.SplitterDistance = 362
        Me.spcEnvios.SplitterWidth = 8
        Me.spcEnvios.TabIndex = 0
        '
        'cbxRecepcion
        '
        Me.cbxRecepcion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxRecepcion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRecepcion.FormattingEnabled = True
        Me.cbxRecepcion.Location = New System.Drawing.Point(233, 1)
        Me.cbxRecepcion.Name = "cbxRecepcion"
        Me.cbxRecepcion.Size = New System.Drawing.Size(126, 21)
        Me.cbxRecepcion.TabIndex = 173
        '
        'cbxEnvio
        '
        Me.cbxEnvio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxEnvio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxEnvio.FormattingEnabled = True
        Me.cbxEnvio.Location = New System.Drawing.Point(87, 1)
        Me.cbxEnvio.Name = "cbxEnvio"
        Me.cbxEnvio.Size = New System.Drawing.Size(140, 21)
        Me.cbxEnvio.TabIndex = 173
        '
        'lblCantOperacion
        '
        Me.lblCantOperacion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCantOperacion.AutoSize = True
        Me.lblCantOperacion.Location = New System.Drawing.Point(5, 384)
        Me.lblCantOperacion.Name = "lblCantOperacion"
        Me.lblCantOperacion.Size = New System.Drawing.Size(14, 13)
        Me.lblCantOperacion.TabIndex = 3
        Me.lblCantOperacion.Text = "#"
        '
        'lblEnvios
        '
        Me.lblEnvios.AutoSize = True
        Me.lblEnvios.Location = New System.Drawing.Point(5, 9)
        Me.lblEnvios.Name = "lblEnvios"
        Me.lblEnvios.Size = New System.Drawing.Size(41, 13)
        Me.lblEnvios.TabIndex = 2
        Me.lblEnvios.Text = "Envíos"
        '
        'dgvEnvios
        '
        Me.dgvEnvios.AllowUserToAddRows = False
        Me.dgvEnvios.AllowUserToDeleteRows = False
        Me.dgvEnvios.AllowUserToResizeRows = False
        Me.dgvEnvios.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvEnvios.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvEnvios.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEnvios.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colEnvImagen, Me.colEnvFecha, Me.colEnvNro, Me.colEnvUsuario, Me.colEnvOrigen, Me.colEnvDestino, Me.colEnvRecibido, Me.colEnvDiasRecepcion, Me.colEnvNroRecepcion, Me.colEnvLstOL})
        Me.dgvEnvios.Location = New System.Drawing.Point(5, 25)
        Me.dgvEnvios.MultiSelect = False
        Me.dgvEnvios.Name = "dgvEnvios"
        Me.dgvEnvios.ReadOnly = True
        Me.dgvEnvios.RowHeadersVisible = False
        Me.dgvEnvios.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEnvios.Size = New System.Drawing.Size(354, 356)
        Me.dgvEnvios.TabIndex = 0
        '
        'lblCantLineas
        '
        Me.lblCantLineas.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCantLineas.AutoSize = True
        Me.lblCantLineas.Location = New System.Drawing.Point(3, 384)
        Me.lblCantLineas.Name = "lblCantLineas"
        Me.lblCantLineas.Size = New System.Drawing.Size(14, 13)
        Me.lblCantLineas.TabIndex = 3
        Me.lblCantLineas.Text = "#"
        '
        'lblLineas
        '
        Me.lblLineas.AutoSize = True
        Me.lblLineas.Location = New System.Drawing.Point(3, 9)
        Me.lblLineas.Name = "lblLineas"
        Me.lblLineas.Size = New System.Drawing.Size(40, 13)
        Me.lblLineas.TabIndex = 2
        Me.lblLineas.Text = "Líneas"
        '
        'dgvLineas
        '
        Me.dgvLineas.AllowUserToAddRows = False
        Me.dgvLineas.AllowUserToDeleteRows = False
        Me.dgvLineas.AllowUserToResizeRows = False
        Me.dgvLineas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLineas.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvLineas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLineas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colLinNroOrden, Me.colLinFechaRecepcion, Me.colLinNroRecepcion, Me.colLinUsuario, Me.colLinDiasRetraso, Me.colLinDetalleOrden})
        Me.dgvLineas.Location = New System.Drawing.Point(3, 25)
        Me.dgvLineas.MultiSelect = False
        Me.dgvLineas.Name = "dgvLineas"
        Me.dgvLineas.ReadOnly = True
        Me.dgvLineas.RowHeadersVisible = False
        Me.dgvLineas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLineas.Size = New System.Drawing.Size(284, 356)
        Me.dgvLineas.TabIndex = 0
        '
        'colLinNroOrden
        '
        Me.colLinNroOrden.DataPropertyName = "v_nro_orden"
        Me.colLinNroOrden.HeaderText = "Nro Orden"
        Me.colLinNroOrden.Name = "colLinNroOrden"
        Me.colLinNroOrden.ReadOnly = True
        Me.colLinNroOrden.Width = 81
        '
        'colLinFechaRecepcion
        '
        Me.colLinFechaRecepcion.DataPropertyName = "vFechaRecepcion"
        Me.colLinFechaRecepcion.HeaderText = "Recibido"
        Me.colLinFechaRecepcion.Name = "colLinFechaRecepcion"
        Me.colLinFechaRecepcion.ReadOnly = True
        Me.colLinFechaRecepcion.Width = 74
        '
        'colLinNroRecepcion
        '
        Me.colLinNroRecepcion.DataPropertyName = "vNroRecepcion"
        Me.colLinNroRecepcion.HeaderText = "Rec Nro"
        Me.colLinNroRecepcion.Name = "colLinNroRecepcion"
        Me.colLinNroRecepcion.ReadOnly = True
        Me.colLinNroRecepcion.Width = 72
        '
        'colLinUsuario
        '
        Me.colLinUsuario.DataPropertyName = "vUsuarioRecepcion"
        Me.colLinUsuario.HeaderText = "Recibió"
        Me.colLinUsuario.Name = "colLinUsuario"
        Me.colLinUsuario.ReadOnly = True
        Me.colLinUsuario.Width = 68
        '
        'colLinDiasRetraso
        '
        Me.colLinDiasRetraso.DataPropertyName = "vDiasRecepcion"
        Me.colLinDiasRetraso.HeaderText = "Días"
        Me.colLinDiasRetraso.Name = "colLinDiasRetraso"
        Me.colLinDiasRetraso.ReadOnly = True
        Me.colLinDiasRetraso.ToolTipText = "Días hasta su recepción"
        Me.colLinDiasRetraso.Width = 55
        '
        'colLinDetalleOrden
        '
        Me.colLinDetalleOrden.DataPropertyName = "v_productos"
        Me.colLinDetalleOrden.HeaderText = "Detalle"
        Me.colLinDetalleOrden.Name = "colLinDetalleOrden"
        Me.colLinDetalleOrden.ReadOnly = True
        Me.colLinDetalleOrden.Width = 65
        '
        'colEnvImagen
        '
        Me.colEnvImagen.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colEnvImagen.HeaderText = ""
        Me.colEnvImagen.Name = "colEnvImagen"
        Me.colEnvImagen.ReadOnly = True
        Me.colEnvImagen.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colEnvImagen.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colEnvImagen.ToolTipText = "Recibido"
        Me.colEnvImagen.Width = 19
        '
        'colEnvFecha
        '
        Me.colEnvFecha.DataPropertyName = "fechahora"
        DataGridViewCellStyle1.Format = "g"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.colEnvFecha.DefaultCellStyle = DataGridViewCellStyle1
        Me.colEnvFecha.HeaderText = "Fecha"
        Me.colEnvFecha.Name = "colEnvFecha"
        Me.colEnvFecha.ReadOnly = True
        Me.colEnvFecha.Width = 62
        '
        'colEnvNro
        '
        Me.colEnvNro.DataPropertyName = "nro_comprobante"
        Me.colEnvNro.HeaderText = "Envío Nro"
        Me.colEnvNro.Name = "colEnvNro"
        Me.colEnvNro.ReadOnly = True
        Me.colEnvNro.Width = 81
        '
        'colEnvUsuario
        '
        Me.colEnvUsuario.DataPropertyName = "vUsuario"
        Me.colEnvUsuario.HeaderText = "Envió"
        Me.colEnvUsuario.Name = "colEnvUsuario"
        Me.colEnvUsuario.ReadOnly = True
        Me.colEnvUsuario.Width = 59
        '
        'colEnvOrigen
        '
        Me.colEnvOrigen.DataPropertyName = "vOrigen"
        Me.colEnvOrigen.HeaderText = "Origen"
        Me.colEnvOrigen.Name = "colEnvOrigen"
        Me.colEnvOrigen.ReadOnly = True
        Me.colEnvOrigen.Width = 63
        '
        'colEnvDestino
        '
        Me.colEnvDestino.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colEnvDestino.DataPropertyName = "vDestino"
        Me.colEnvDestino.HeaderText = "Destino"
        Me.colEnvDestino.Name = "colEnvDestino"
        Me.colEnvDestino.ReadOnly = True
        Me.colEnvDestino.Width = 110
        '
        'colEnvRecibido
        '
        Me.colEnvRecibido.DataPropertyName = "vFechaRecepcion"
        DataGridViewCellStyle2.Format = "g"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.colEnvRecibido.DefaultCellStyle = DataGridViewCellStyle2
        Me.colEnvRecibido.HeaderText = "Recibido"
        Me.colEnvRecibido.Name = "colEnvRecibido"
        Me.colEnvRecibido.ReadOnly = True
        Me.colEnvRecibido.Width = 74
        '
        'colEnvDiasRecepcion
        '
        Me.colEnvDiasRecepcion.DataPropertyName = "vDiasRecepcion"
        Me.colEnvDiasRecepcion.HeaderText = "Días"
        Me.colEnvDiasRecepcion.Name = "colEnvDiasRecepcion"
        Me.colEnvDiasRecepcion.ReadOnly = True
        Me.colEnvDiasRecepcion.ToolTipText = "Días hasta su recepción"
        Me.colEnvDiasRecepcion.Width = 55
        '
        'colEnvNroRecepcion
        '
        Me.colEnvNroRecepcion.DataPropertyName = "vNroRecepcion"
        Me.colEnvNroRecepcion.HeaderText = "Rec Nros"
        Me.colEnvNroRecepcion.Name = "colEnvNroRecepcion"
        Me.colEnvNroRecepcion.ReadOnly = True
        Me.colEnvNroRecepcion.Width = 77
        '
        'colEnvLstOL
        '
        Me.colEnvLstOL.DataPropertyName = "lstOL"
        Me.colEnvLstOL.HeaderText = "lstOLenvios"
        Me.colEnvLstOL.Name = "colEnvLstOL"
        Me.colEnvLstOL.ReadOnly = True
        Me.colEnvLstOL.Visible = False
        Me.colEnvLstOL.Width = 87
        '
        'FrmAdmEnviosOT
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(684, 501)
        Me.Controls.Add(Me.tbcEnvios)
        Me.Name = "FrmAdmEnviosOT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Envíos de Órdenes de Trabajo"
        Me.tbcEnvios.ResumeLayout(False)
        Me.tbpEnvios_PruebaV.ResumeLayout(False)
        Me.spcTodo.Panel1.ResumeLayout(False)
        Me.spcTodo.Panel2.ResumeLayout(False)
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.ResumeLayout(False)
        Me.gbxBuscarRemitos.ResumeLayout(False)
        Me.gbxBuscarRemitos.PerformLayout()
        Me.spcEnvios.Panel1.ResumeLayout(False)
        Me.spcEnvios.Panel1.PerformLayout()
        Me.spcEnvios.Panel2.ResumeLayout(False)
        Me.spcEnvios.Panel2.PerformLayout()
        CType(Me.spcEnvios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcEnvios.ResumeLayout(False)
        CType(Me.dgvEnvios, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLineas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcEnvios As System.Windows.Forms.TabControl
    Friend WithEvents spcTodo As System.Windows.Forms.SplitContainer
    Friend WithEvents spcEnvios As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvEnvios As System.Windows.Forms.DataGridView
    Friend WithEvents gbxBuscarRemitos As System.Windows.Forms.GroupBox
    Friend WithEvents lblHasta As System.Windows.Forms.Label
    Friend WithEvents dtpHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDesde As System.Windows.Forms.Label
    Friend WithEvents dtpDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Public WithEvents tbpEnvios_PruebaV As System.Windows.Forms.TabPage
    Friend WithEvents dgvLineas As System.Windows.Forms.DataGridView
    Friend WithEvents lblEnvios As System.Windows.Forms.Label
    Friend WithEvents lblLineas As System.Windows.Forms.Label
    Friend WithEvents lblCantOperacion As System.Windows.Forms.Label
    Friend WithEvents lblCantLineas As System.Windows.Forms.Label
    Friend WithEvents cbxEnvio As System.Windows.Forms.ComboBox
    Friend WithEvents cbxRecepcion As System.Windows.Forms.ComboBox
    Friend WithEvents colEnvImagen As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colEnvFecha As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnvNro As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnvUsuario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnvOrigen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnvDestino As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnvRecibido As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnvDiasRecepcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnvNroRecepcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnvLstOL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLinNroOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLinFechaRecepcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLinNroRecepcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLinUsuario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLinDiasRetraso As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLinDetalleOrden As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
