<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGestionEquipoCliente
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tbcGestionEquipoCliente = New System.Windows.Forms.TabControl()
        Me.tbpGestionEquipoCliente = New System.Windows.Forms.TabPage()
        Me.gbxOTrabajo = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dgvOTrabajo = New System.Windows.Forms.DataGridView()
        Me.colFechaOT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEquipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEstadoEquipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmNro_orden = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEstadoOT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colClienteSucursal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlFiltroEquipo = New System.Windows.Forms.Panel()
        Me.cbxEstadoOT = New System.Windows.Forms.ComboBox()
        Me.cbxEquipos = New System.Windows.Forms.ComboBox()
        Me.lblEstadoOT = New System.Windows.Forms.Label()
        Me.lblEquipo = New System.Windows.Forms.Label()
        Me.btnExportar = New System.Windows.Forms.Button()
        Me.btnFiltroEquipo = New System.Windows.Forms.Button()
        Me.pnlFiltros = New System.Windows.Forms.Panel()
        Me.txtCodigoEquipo = New System.Windows.Forms.TextBox()
        Me.lblCodEquipo = New System.Windows.Forms.Label()
        Me.cbxSucursalea = New System.Windows.Forms.ComboBox()
        Me.lblSucursal = New System.Windows.Forms.Label()
        Me.lblFechaDesde = New System.Windows.Forms.Label()
        Me.dtpDesde = New System.Windows.Forms.DateTimePicker()
        Me.btnFitroFecha = New System.Windows.Forms.Button()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.dtpHasta = New System.Windows.Forms.DateTimePicker()
        Me.lblFechaHasta = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tbcGestionEquipoCliente.SuspendLayout()
        Me.tbpGestionEquipoCliente.SuspendLayout()
        Me.gbxOTrabajo.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvOTrabajo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFiltroEquipo.SuspendLayout()
        Me.pnlFiltros.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcGestionEquipoCliente
        '
        Me.tbcGestionEquipoCliente.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcGestionEquipoCliente.Controls.Add(Me.tbpGestionEquipoCliente)
        Me.tbcGestionEquipoCliente.Location = New System.Drawing.Point(0, 0)
        Me.tbcGestionEquipoCliente.MinimumSize = New System.Drawing.Size(778, 456)
        Me.tbcGestionEquipoCliente.Name = "tbcGestionEquipoCliente"
        Me.tbcGestionEquipoCliente.SelectedIndex = 0
        Me.tbcGestionEquipoCliente.Size = New System.Drawing.Size(868, 540)
        Me.tbcGestionEquipoCliente.TabIndex = 1
        '
        'tbpGestionEquipoCliente
        '
        Me.tbpGestionEquipoCliente.Controls.Add(Me.gbxOTrabajo)
        Me.tbpGestionEquipoCliente.Controls.Add(Me.pnlFiltros)
        Me.tbpGestionEquipoCliente.Location = New System.Drawing.Point(4, 22)
        Me.tbpGestionEquipoCliente.Name = "tbpGestionEquipoCliente"
        Me.tbpGestionEquipoCliente.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpGestionEquipoCliente.Size = New System.Drawing.Size(860, 514)
        Me.tbpGestionEquipoCliente.TabIndex = 0
        Me.tbpGestionEquipoCliente.Text = "Gestión Equipos"
        Me.tbpGestionEquipoCliente.UseVisualStyleBackColor = True
        '
        'gbxOTrabajo
        '
        Me.gbxOTrabajo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxOTrabajo.Controls.Add(Me.Panel1)
        Me.gbxOTrabajo.Controls.Add(Me.pnlFiltroEquipo)
        Me.gbxOTrabajo.Location = New System.Drawing.Point(0, 47)
        Me.gbxOTrabajo.Name = "gbxOTrabajo"
        Me.gbxOTrabajo.Size = New System.Drawing.Size(857, 467)
        Me.gbxOTrabajo.TabIndex = 0
        Me.gbxOTrabajo.TabStop = False
        Me.gbxOTrabajo.Text = "Ordenes de Trabajo"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.dgvOTrabajo)
        Me.Panel1.Location = New System.Drawing.Point(6, 60)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(848, 401)
        Me.Panel1.TabIndex = 2
        '
        'dgvOTrabajo
        '
        Me.dgvOTrabajo.AllowUserToAddRows = False
        Me.dgvOTrabajo.AllowUserToDeleteRows = False
        Me.dgvOTrabajo.AllowUserToOrderColumns = True
        Me.dgvOTrabajo.AllowUserToResizeRows = False
        Me.dgvOTrabajo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvOTrabajo.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvOTrabajo.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvOTrabajo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvOTrabajo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOTrabajo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFechaOT, Me.clmCodigo, Me.clmCantidad, Me.clmDescripcion, Me.colEquipo, Me.clmEstadoEquipo, Me.clmNro_orden, Me.clmEstadoOT, Me.clmCliente, Me.colClienteSucursal})
        Me.dgvOTrabajo.Location = New System.Drawing.Point(3, 3)
        Me.dgvOTrabajo.MultiSelect = False
        Me.dgvOTrabajo.Name = "dgvOTrabajo"
        Me.dgvOTrabajo.ReadOnly = True
        Me.dgvOTrabajo.RowHeadersVisible = False
        Me.dgvOTrabajo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOTrabajo.Size = New System.Drawing.Size(842, 395)
        Me.dgvOTrabajo.TabIndex = 0
        '
        'colFechaOT
        '
        Me.colFechaOT.DataPropertyName = "vOrdenFechaHora"
        DataGridViewCellStyle9.Format = "d"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.colFechaOT.DefaultCellStyle = DataGridViewCellStyle9
        Me.colFechaOT.HeaderText = "Fecha"
        Me.colFechaOT.Name = "colFechaOT"
        Me.colFechaOT.ReadOnly = True
        Me.colFechaOT.ToolTipText = "Fecha Orden de Trabajo"
        Me.colFechaOT.Width = 62
        '
        'clmCodigo
        '
        Me.clmCodigo.DataPropertyName = "vCodTrabajo"
        Me.clmCodigo.HeaderText = "Codigo del Trabajo"
        Me.clmCodigo.Name = "clmCodigo"
        Me.clmCodigo.ReadOnly = True
        Me.clmCodigo.Width = 111
        '
        'clmCantidad
        '
        Me.clmCantidad.DataPropertyName = "cantidad"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.NullValue = Nothing
        Me.clmCantidad.DefaultCellStyle = DataGridViewCellStyle1
        Me.clmCantidad.HeaderText = "#"
        Me.clmCantidad.MinimumWidth = 3
        Me.clmCantidad.Name = "clmCantidad"
        Me.clmCantidad.ReadOnly = True
        Me.clmCantidad.Width = 39
        '
        'clmDescripcion
        '
        Me.clmDescripcion.DataPropertyName = "vDescripcionCompleta"
        Me.clmDescripcion.HeaderText = "Descripción"
        Me.clmDescripcion.Name = "clmDescripcion"
        Me.clmDescripcion.ReadOnly = True
        Me.clmDescripcion.Width = 88
        '
        'colEquipo
        '
        Me.colEquipo.DataPropertyName = "vOrdenEquipo"
        Me.colEquipo.HeaderText = "Equipo"
        Me.colEquipo.Name = "colEquipo"
        Me.colEquipo.ReadOnly = True
        Me.colEquipo.Width = 65
        '
        'clmEstadoEquipo
        '
        Me.clmEstadoEquipo.DataPropertyName = "vOrdenEstadoEquipo"
        Me.clmEstadoEquipo.HeaderText = "Estado Equipo"
        Me.clmEstadoEquipo.Name = "clmEstadoEquipo"
        Me.clmEstadoEquipo.ReadOnly = True
        Me.clmEstadoEquipo.Width = 93
        '
        'clmNro_orden
        '
        Me.clmNro_orden.DataPropertyName = "vNro_Orden"
        Me.clmNro_orden.HeaderText = "Número OT"
        Me.clmNro_orden.Name = "clmNro_orden"
        Me.clmNro_orden.ReadOnly = True
        Me.clmNro_orden.Width = 80
        '
        'clmEstadoOT
        '
        Me.clmEstadoOT.DataPropertyName = "vEstadoOT"
        Me.clmEstadoOT.HeaderText = "Estado OT"
        Me.clmEstadoOT.Name = "clmEstadoOT"
        Me.clmEstadoOT.ReadOnly = True
        Me.clmEstadoOT.Width = 77
        '
        'clmCliente
        '
        Me.clmCliente.DataPropertyName = "vClienteAyN"
        Me.clmCliente.HeaderText = "Cliente"
        Me.clmCliente.Name = "clmCliente"
        Me.clmCliente.ReadOnly = True
        Me.clmCliente.Visible = False
        Me.clmCliente.Width = 64
        '
        'colClienteSucursal
        '
        Me.colClienteSucursal.DataPropertyName = "vOrdenClienteSucursal"
        Me.colClienteSucursal.HeaderText = "Cliente Sucursal"
        Me.colClienteSucursal.Name = "colClienteSucursal"
        Me.colClienteSucursal.ReadOnly = True
        Me.colClienteSucursal.Width = 99
        '
        'pnlFiltroEquipo
        '
        Me.pnlFiltroEquipo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFiltroEquipo.BackColor = System.Drawing.Color.White
        Me.pnlFiltroEquipo.Controls.Add(Me.cbxEstadoOT)
        Me.pnlFiltroEquipo.Controls.Add(Me.cbxEquipos)
        Me.pnlFiltroEquipo.Controls.Add(Me.lblEstadoOT)
        Me.pnlFiltroEquipo.Controls.Add(Me.lblEquipo)
        Me.pnlFiltroEquipo.Controls.Add(Me.btnExportar)
        Me.pnlFiltroEquipo.Controls.Add(Me.btnFiltroEquipo)
        Me.pnlFiltroEquipo.Location = New System.Drawing.Point(3, 16)
        Me.pnlFiltroEquipo.Name = "pnlFiltroEquipo"
        Me.pnlFiltroEquipo.Size = New System.Drawing.Size(851, 38)
        Me.pnlFiltroEquipo.TabIndex = 1
        '
        'cbxEstadoOT
        '
        Me.cbxEstadoOT.FormattingEnabled = True
        Me.cbxEstadoOT.Location = New System.Drawing.Point(53, 8)
        Me.cbxEstadoOT.Name = "cbxEstadoOT"
        Me.cbxEstadoOT.Size = New System.Drawing.Size(189, 21)
        Me.cbxEstadoOT.TabIndex = 212
        Me.cbxEstadoOT.Visible = False
        '
        'cbxEquipos
        '
        Me.cbxEquipos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxEquipos.FormattingEnabled = True
        Me.cbxEquipos.Location = New System.Drawing.Point(383, 9)
        Me.cbxEquipos.Name = "cbxEquipos"
        Me.cbxEquipos.Size = New System.Drawing.Size(219, 21)
        Me.cbxEquipos.TabIndex = 211
        Me.cbxEquipos.Visible = False
        '
        'lblEstadoOT
        '
        Me.lblEstadoOT.AutoSize = True
        Me.lblEstadoOT.ForeColor = System.Drawing.Color.Black
        Me.lblEstadoOT.Location = New System.Drawing.Point(4, 11)
        Me.lblEstadoOT.Name = "lblEstadoOT"
        Me.lblEstadoOT.Size = New System.Drawing.Size(43, 13)
        Me.lblEstadoOT.TabIndex = 176
        Me.lblEstadoOT.Text = "Estado:"
        '
        'lblEquipo
        '
        Me.lblEquipo.AutoSize = True
        Me.lblEquipo.ForeColor = System.Drawing.Color.Black
        Me.lblEquipo.Location = New System.Drawing.Point(334, 12)
        Me.lblEquipo.Name = "lblEquipo"
        Me.lblEquipo.Size = New System.Drawing.Size(43, 13)
        Me.lblEquipo.TabIndex = 176
        Me.lblEquipo.Text = "Equipo:"
        Me.lblEquipo.Visible = False
        '
        'btnExportar
        '
        Me.btnExportar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExportar.ForeColor = System.Drawing.Color.Black
        Me.btnExportar.Location = New System.Drawing.Point(744, 3)
        Me.btnExportar.Name = "btnExportar"
        Me.btnExportar.Size = New System.Drawing.Size(91, 30)
        Me.btnExportar.TabIndex = 174
        Me.btnExportar.Text = "Exportar"
        Me.btnExportar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExportar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnExportar.UseVisualStyleBackColor = True
        '
        'btnFiltroEquipo
        '
        Me.btnFiltroEquipo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFiltroEquipo.ForeColor = System.Drawing.Color.Black
        Me.btnFiltroEquipo.Location = New System.Drawing.Point(260, 3)
        Me.btnFiltroEquipo.Name = "btnFiltroEquipo"
        Me.btnFiltroEquipo.Size = New System.Drawing.Size(41, 30)
        Me.btnFiltroEquipo.TabIndex = 174
        Me.btnFiltroEquipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnFiltroEquipo.UseVisualStyleBackColor = True
        '
        'pnlFiltros
        '
        Me.pnlFiltros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFiltros.Controls.Add(Me.txtCodigoEquipo)
        Me.pnlFiltros.Controls.Add(Me.lblCodEquipo)
        Me.pnlFiltros.Controls.Add(Me.cbxSucursalea)
        Me.pnlFiltros.Controls.Add(Me.lblSucursal)
        Me.pnlFiltros.Controls.Add(Me.lblFechaDesde)
        Me.pnlFiltros.Controls.Add(Me.dtpDesde)
        Me.pnlFiltros.Controls.Add(Me.btnFitroFecha)
        Me.pnlFiltros.Controls.Add(Me.btnBuscar)
        Me.pnlFiltros.Controls.Add(Me.dtpHasta)
        Me.pnlFiltros.Controls.Add(Me.lblFechaHasta)
        Me.pnlFiltros.Location = New System.Drawing.Point(0, 0)
        Me.pnlFiltros.Name = "pnlFiltros"
        Me.pnlFiltros.Size = New System.Drawing.Size(855, 41)
        Me.pnlFiltros.TabIndex = 181
        '
        'txtCodigoEquipo
        '
        Me.txtCodigoEquipo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCodigoEquipo.Location = New System.Drawing.Point(381, 7)
        Me.txtCodigoEquipo.Name = "txtCodigoEquipo"
        Me.txtCodigoEquipo.Size = New System.Drawing.Size(113, 20)
        Me.txtCodigoEquipo.TabIndex = 3
        '
        'lblCodEquipo
        '
        Me.lblCodEquipo.AutoSize = True
        Me.lblCodEquipo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodEquipo.ForeColor = System.Drawing.Color.Black
        Me.lblCodEquipo.Location = New System.Drawing.Point(300, 11)
        Me.lblCodEquipo.Name = "lblCodEquipo"
        Me.lblCodEquipo.Size = New System.Drawing.Size(81, 13)
        Me.lblCodEquipo.TabIndex = 2
        Me.lblCodEquipo.Text = "Cód. Equipo:"
        Me.lblCodEquipo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbxSucursalea
        '
        Me.cbxSucursalea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSucursalea.FormattingEnabled = True
        Me.cbxSucursalea.Location = New System.Drawing.Point(567, 7)
        Me.cbxSucursalea.Name = "cbxSucursalea"
        Me.cbxSucursalea.Size = New System.Drawing.Size(220, 21)
        Me.cbxSucursalea.TabIndex = 6
        Me.cbxSucursalea.Visible = False
        '
        'lblSucursal
        '
        Me.lblSucursal.AutoSize = True
        Me.lblSucursal.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucursal.ForeColor = System.Drawing.Color.Black
        Me.lblSucursal.Location = New System.Drawing.Point(506, 11)
        Me.lblSucursal.Name = "lblSucursal"
        Me.lblSucursal.Size = New System.Drawing.Size(61, 13)
        Me.lblSucursal.TabIndex = 5
        Me.lblSucursal.Text = "Sucursal:"
        Me.lblSucursal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFechaDesde
        '
        Me.lblFechaDesde.AutoSize = True
        Me.lblFechaDesde.ForeColor = System.Drawing.Color.Black
        Me.lblFechaDesde.Location = New System.Drawing.Point(3, 11)
        Me.lblFechaDesde.Name = "lblFechaDesde"
        Me.lblFechaDesde.Size = New System.Drawing.Size(41, 13)
        Me.lblFechaDesde.TabIndex = 176
        Me.lblFechaDesde.Text = "Desde:"
        '
        'dtpDesde
        '
        Me.dtpDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDesde.Location = New System.Drawing.Point(47, 7)
        Me.dtpDesde.Name = "dtpDesde"
        Me.dtpDesde.Size = New System.Drawing.Size(98, 20)
        Me.dtpDesde.TabIndex = 0
        '
        'btnFitroFecha
        '
        Me.btnFitroFecha.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFitroFecha.ForeColor = System.Drawing.Color.Black
        Me.btnFitroFecha.Location = New System.Drawing.Point(502, 4)
        Me.btnFitroFecha.Name = "btnFitroFecha"
        Me.btnFitroFecha.Size = New System.Drawing.Size(41, 28)
        Me.btnFitroFecha.TabIndex = 4
        Me.btnFitroFecha.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnFitroFecha.UseVisualStyleBackColor = True
        Me.btnFitroFecha.Visible = False
        '
        'btnBuscar
        '
        Me.btnBuscar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Location = New System.Drawing.Point(795, 3)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(41, 30)
        Me.btnBuscar.TabIndex = 7
        Me.btnBuscar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'dtpHasta
        '
        Me.dtpHasta.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpHasta.Location = New System.Drawing.Point(191, 7)
        Me.dtpHasta.Name = "dtpHasta"
        Me.dtpHasta.Size = New System.Drawing.Size(98, 20)
        Me.dtpHasta.TabIndex = 1
        '
        'lblFechaHasta
        '
        Me.lblFechaHasta.AutoSize = True
        Me.lblFechaHasta.ForeColor = System.Drawing.Color.Black
        Me.lblFechaHasta.Location = New System.Drawing.Point(154, 11)
        Me.lblFechaHasta.Name = "lblFechaHasta"
        Me.lblFechaHasta.Size = New System.Drawing.Size(38, 13)
        Me.lblFechaHasta.TabIndex = 178
        Me.lblFechaHasta.Text = "Hasta:"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FrmGestionEquipoCliente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(868, 540)
        Me.Controls.Add(Me.tbcGestionEquipoCliente)
        Me.Name = "FrmGestionEquipoCliente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestión Equipos"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tbcGestionEquipoCliente.ResumeLayout(False)
        Me.tbpGestionEquipoCliente.ResumeLayout(False)
        Me.gbxOTrabajo.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgvOTrabajo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFiltroEquipo.ResumeLayout(False)
        Me.pnlFiltroEquipo.PerformLayout()
        Me.pnlFiltros.ResumeLayout(False)
        Me.pnlFiltros.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcGestionEquipoCliente As System.Windows.Forms.TabControl
    Public WithEvents tbpGestionEquipoCliente As System.Windows.Forms.TabPage
    Friend WithEvents pnlFiltros As System.Windows.Forms.Panel
    Friend WithEvents lblSucursal As Label
    Friend WithEvents lblFechaDesde As System.Windows.Forms.Label
    Friend WithEvents dtpDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents dtpHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFechaHasta As System.Windows.Forms.Label
    Friend WithEvents gbxOTrabajo As System.Windows.Forms.GroupBox
    Friend WithEvents dgvOTrabajo As System.Windows.Forms.DataGridView
    Friend WithEvents lblEquipo As System.Windows.Forms.Label
    Friend WithEvents cbxSucursalea As System.Windows.Forms.ComboBox
    Friend WithEvents cbxEquipos As System.Windows.Forms.ComboBox
    Friend WithEvents btnFiltroEquipo As Button
    Friend WithEvents pnlFiltroEquipo As Panel
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnExportar As Button
    Friend WithEvents btnFitroFecha As Button
    Friend WithEvents cbxEstadoOT As ComboBox
    Friend WithEvents lblEstadoOT As Label
    Friend WithEvents colFechaOT As DataGridViewTextBoxColumn
    Friend WithEvents clmCodigo As DataGridViewTextBoxColumn
    Friend WithEvents clmCantidad As DataGridViewTextBoxColumn
    Friend WithEvents clmDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents colEquipo As DataGridViewTextBoxColumn
    Friend WithEvents clmEstadoEquipo As DataGridViewTextBoxColumn
    Friend WithEvents clmNro_orden As DataGridViewTextBoxColumn
    Friend WithEvents clmEstadoOT As DataGridViewTextBoxColumn
    Friend WithEvents clmCliente As DataGridViewTextBoxColumn
    Friend WithEvents colClienteSucursal As DataGridViewTextBoxColumn
    Friend WithEvents lblCodEquipo As Label
    Friend WithEvents txtCodigoEquipo As TextBox
End Class
