<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgPresupuestosLineas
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvPresupuestoLinea = New System.Windows.Forms.DataGridView()
        Me.colLinCheck = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colLinPresupNro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colProducto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colImporte = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescuento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSubTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvPresupuestos = New System.Windows.Forms.DataGridView()
        Me.colPresCheck = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPresTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.spcTodo = New System.Windows.Forms.SplitContainer()
        Me.lklPresNinguno = New System.Windows.Forms.LinkLabel()
        Me.lklPresTodos = New System.Windows.Forms.LinkLabel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.lblVehiculo = New System.Windows.Forms.Label()
        Me.lblActivos = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.lblTitTotal = New System.Windows.Forms.Label()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.lklLinNinguna = New System.Windows.Forms.LinkLabel()
        Me.lklLinTodas = New System.Windows.Forms.LinkLabel()
        Me.lblDetalle = New System.Windows.Forms.Label()
        CType(Me.dgvPresupuestoLinea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPresupuestos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTodo.Panel1.SuspendLayout()
        Me.spcTodo.Panel2.SuspendLayout()
        Me.spcTodo.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvPresupuestoLinea
        '
        Me.dgvPresupuestoLinea.AllowUserToAddRows = False
        Me.dgvPresupuestoLinea.AllowUserToDeleteRows = False
        Me.dgvPresupuestoLinea.AllowUserToOrderColumns = True
        Me.dgvPresupuestoLinea.AllowUserToResizeRows = False
        Me.dgvPresupuestoLinea.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPresupuestoLinea.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.dgvPresupuestoLinea.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPresupuestoLinea.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colLinCheck, Me.colLinPresupNro, Me.colCantidad, Me.colProducto, Me.colDescripcion, Me.colImporte, Me.colDescuento, Me.colSubTotal})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(36, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(105, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPresupuestoLinea.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvPresupuestoLinea.Location = New System.Drawing.Point(12, 49)
        Me.dgvPresupuestoLinea.Name = "dgvPresupuestoLinea"
        Me.dgvPresupuestoLinea.ReadOnly = True
        Me.dgvPresupuestoLinea.RowHeadersVisible = False
        Me.dgvPresupuestoLinea.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPresupuestoLinea.Size = New System.Drawing.Size(560, 132)
        Me.dgvPresupuestoLinea.TabIndex = 2
        '
        'colLinCheck
        '
        Me.colLinCheck.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colLinCheck.DataPropertyName = "vCheck"
        Me.colLinCheck.HeaderText = ""
        Me.colLinCheck.Name = "colLinCheck"
        Me.colLinCheck.ReadOnly = True
        Me.colLinCheck.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colLinCheck.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colLinCheck.Width = 20
        '
        'colLinPresupNro
        '
        Me.colLinPresupNro.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colLinPresupNro.DataPropertyName = "vNroPresupuesto"
        Me.colLinPresupNro.HeaderText = "Nro Pres"
        Me.colLinPresupNro.Name = "colLinPresupNro"
        Me.colLinPresupNro.ReadOnly = True
        Me.colLinPresupNro.Width = 73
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
        'colProducto
        '
        Me.colProducto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colProducto.DataPropertyName = "vProductoDescripcion"
        Me.colProducto.HeaderText = "Producto"
        Me.colProducto.Name = "colProducto"
        Me.colProducto.ReadOnly = True
        Me.colProducto.Visible = False
        Me.colProducto.Width = 180
        '
        'colDescripcion
        '
        Me.colDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDescripcion.DataPropertyName = "descripcion"
        Me.colDescripcion.HeaderText = "Descripción"
        Me.colDescripcion.Name = "colDescripcion"
        Me.colDescripcion.ReadOnly = True
        '
        'colImporte
        '
        Me.colImporte.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colImporte.DataPropertyName = "precio"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "C2"
        Me.colImporte.DefaultCellStyle = DataGridViewCellStyle2
        Me.colImporte.HeaderText = "P.U."
        Me.colImporte.Name = "colImporte"
        Me.colImporte.ReadOnly = True
        Me.colImporte.Width = 53
        '
        'colDescuento
        '
        Me.colDescuento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colDescuento.DataPropertyName = "vDescuentoTotalMostrar"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "C2"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.colDescuento.DefaultCellStyle = DataGridViewCellStyle3
        Me.colDescuento.HeaderText = "Desc/Rec"
        Me.colDescuento.Name = "colDescuento"
        Me.colDescuento.ReadOnly = True
        Me.colDescuento.Width = 82
        '
        'colSubTotal
        '
        Me.colSubTotal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colSubTotal.DataPropertyName = "vTotalLinea"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "C2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.colSubTotal.DefaultCellStyle = DataGridViewCellStyle4
        Me.colSubTotal.HeaderText = "Sub Total"
        Me.colSubTotal.Name = "colSubTotal"
        Me.colSubTotal.ReadOnly = True
        Me.colSubTotal.Width = 78
        '
        'dgvPresupuestos
        '
        Me.dgvPresupuestos.AllowUserToAddRows = False
        Me.dgvPresupuestos.AllowUserToDeleteRows = False
        Me.dgvPresupuestos.AllowUserToOrderColumns = True
        Me.dgvPresupuestos.AllowUserToResizeRows = False
        Me.dgvPresupuestos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPresupuestos.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.dgvPresupuestos.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPresupuestos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPresCheck, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn6, Me.colPresTotal, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn25})
        Me.dgvPresupuestos.Location = New System.Drawing.Point(12, 93)
        Me.dgvPresupuestos.MultiSelect = False
        Me.dgvPresupuestos.Name = "dgvPresupuestos"
        Me.dgvPresupuestos.ReadOnly = True
        Me.dgvPresupuestos.RowHeadersVisible = False
        Me.dgvPresupuestos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPresupuestos.Size = New System.Drawing.Size(560, 139)
        Me.dgvPresupuestos.TabIndex = 16
        '
        'colPresCheck
        '
        Me.colPresCheck.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colPresCheck.HeaderText = ""
        Me.colPresCheck.Name = "colPresCheck"
        Me.colPresCheck.ReadOnly = True
        Me.colPresCheck.Width = 20
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "fechahora"
        DataGridViewCellStyle5.Format = "g"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn3.HeaderText = "Fecha"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 62
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "nro_presupuesto"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Número"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 69
        '
        'colPresTotal
        '
        Me.colPresTotal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPresTotal.DataPropertyName = "vPrecioTotal"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "C2"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.colPresTotal.DefaultCellStyle = DataGridViewCellStyle6
        Me.colPresTotal.HeaderText = "Total"
        Me.colPresTotal.Name = "colPresTotal"
        Me.colPresTotal.ReadOnly = True
        Me.colPresTotal.Width = 56
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn24.DataPropertyName = "vUsuario"
        Me.DataGridViewTextBoxColumn24.HeaderText = "Vendedor"
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        Me.DataGridViewTextBoxColumn24.ReadOnly = True
        Me.DataGridViewTextBoxColumn24.Width = 78
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn25.DataPropertyName = "observaciones"
        Me.DataGridViewTextBoxColumn25.HeaderText = "Observación"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.ReadOnly = True
        Me.DataGridViewTextBoxColumn25.Width = 92
        '
        'spcTodo
        '
        Me.spcTodo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcTodo.Location = New System.Drawing.Point(0, 0)
        Me.spcTodo.Name = "spcTodo"
        Me.spcTodo.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcTodo.Panel1
        '
        Me.spcTodo.Panel1.Controls.Add(Me.lklPresNinguno)
        Me.spcTodo.Panel1.Controls.Add(Me.lklPresTodos)
        Me.spcTodo.Panel1.Controls.Add(Me.lblTitulo)
        Me.spcTodo.Panel1.Controls.Add(Me.lblVehiculo)
        Me.spcTodo.Panel1.Controls.Add(Me.lblActivos)
        Me.spcTodo.Panel1.Controls.Add(Me.dgvPresupuestos)
        '
        'spcTodo.Panel2
        '
        Me.spcTodo.Panel2.Controls.Add(Me.lblTotal)
        Me.spcTodo.Panel2.Controls.Add(Me.lblTitTotal)
        Me.spcTodo.Panel2.Controls.Add(Me.btnCancelar)
        Me.spcTodo.Panel2.Controls.Add(Me.btnAceptar)
        Me.spcTodo.Panel2.Controls.Add(Me.lklLinNinguna)
        Me.spcTodo.Panel2.Controls.Add(Me.lklLinTodas)
        Me.spcTodo.Panel2.Controls.Add(Me.lblDetalle)
        Me.spcTodo.Panel2.Controls.Add(Me.dgvPresupuestoLinea)
        Me.spcTodo.Size = New System.Drawing.Size(584, 482)
        Me.spcTodo.SplitterDistance = 235
        Me.spcTodo.SplitterWidth = 8
        Me.spcTodo.TabIndex = 17
        '
        'lklPresNinguno
        '
        Me.lklPresNinguno.AutoSize = True
        Me.lklPresNinguno.Location = New System.Drawing.Point(54, 77)
        Me.lklPresNinguno.Name = "lklPresNinguno"
        Me.lklPresNinguno.Size = New System.Drawing.Size(47, 13)
        Me.lklPresNinguno.TabIndex = 18
        Me.lklPresNinguno.TabStop = True
        Me.lklPresNinguno.Text = "Ninguno"
        '
        'lklPresTodos
        '
        Me.lklPresTodos.AutoSize = True
        Me.lklPresTodos.Location = New System.Drawing.Point(11, 77)
        Me.lklPresTodos.Name = "lklPresTodos"
        Me.lklPresTodos.Size = New System.Drawing.Size(37, 13)
        Me.lklPresTodos.TabIndex = 18
        Me.lklPresTodos.TabStop = True
        Me.lklPresTodos.Text = "Todos"
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(12, 24)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(242, 18)
        Me.lblTitulo.TabIndex = 17
        Me.lblTitulo.Text = "Agregar Presupuestos del Vehículo:"
        '
        'lblVehiculo
        '
        Me.lblVehiculo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVehiculo.AutoEllipsis = True
        Me.lblVehiculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVehiculo.Location = New System.Drawing.Point(260, 24)
        Me.lblVehiculo.Name = "lblVehiculo"
        Me.lblVehiculo.Size = New System.Drawing.Size(312, 47)
        Me.lblVehiculo.TabIndex = 17
        Me.lblVehiculo.Text = "Chapa Marca Modelo"
        '
        'lblActivos
        '
        Me.lblActivos.AutoSize = True
        Me.lblActivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivos.Location = New System.Drawing.Point(12, 53)
        Me.lblActivos.Name = "lblActivos"
        Me.lblActivos.Size = New System.Drawing.Size(172, 18)
        Me.lblActivos.TabIndex = 17
        Me.lblActivos.Text = "Presupuestos Activos"
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(49, 178)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(44, 16)
        Me.lblTotal.TabIndex = 21
        Me.lblTotal.Text = "$0,00"
        '
        'lblTitTotal
        '
        Me.lblTitTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTitTotal.AutoSize = True
        Me.lblTitTotal.Location = New System.Drawing.Point(11, 180)
        Me.lblTitTotal.Name = "lblTitTotal"
        Me.lblTitTotal.Size = New System.Drawing.Size(34, 13)
        Me.lblTitTotal.TabIndex = 22
        Me.lblTitTotal.Text = "Total:"
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Location = New System.Drawing.Point(486, 178)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(86, 23)
        Me.btnCancelar.TabIndex = 20
        Me.btnCancelar.Text = "&Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.Location = New System.Drawing.Point(386, 178)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(94, 23)
        Me.btnAceptar.TabIndex = 19
        Me.btnAceptar.Text = "&Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'lklLinNinguna
        '
        Me.lklLinNinguna.AutoSize = True
        Me.lklLinNinguna.Location = New System.Drawing.Point(54, 33)
        Me.lklLinNinguna.Name = "lklLinNinguna"
        Me.lklLinNinguna.Size = New System.Drawing.Size(47, 13)
        Me.lklLinNinguna.TabIndex = 18
        Me.lklLinNinguna.TabStop = True
        Me.lklLinNinguna.Text = "Ninguna"
        '
        'lklLinTodas
        '
        Me.lklLinTodas.AutoSize = True
        Me.lklLinTodas.Location = New System.Drawing.Point(11, 33)
        Me.lklLinTodas.Name = "lklLinTodas"
        Me.lklLinTodas.Size = New System.Drawing.Size(37, 13)
        Me.lklLinTodas.TabIndex = 18
        Me.lklLinTodas.TabStop = True
        Me.lklLinTodas.Text = "Todas"
        '
        'lblDetalle
        '
        Me.lblDetalle.AutoSize = True
        Me.lblDetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetalle.Location = New System.Drawing.Point(9, 5)
        Me.lblDetalle.Name = "lblDetalle"
        Me.lblDetalle.Size = New System.Drawing.Size(373, 18)
        Me.lblDetalle.TabIndex = 17
        Me.lblDetalle.Text = "Seleccione las líneas de presupuestos a agregar"
        '
        'DlgPresupuestosLineas
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(584, 482)
        Me.Controls.Add(Me.spcTodo)
        Me.KeyPreview = True
        Me.Name = "DlgPresupuestosLineas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Seleccionar Líneas de Presupuestos"
        CType(Me.dgvPresupuestoLinea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPresupuestos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.Panel1.ResumeLayout(False)
        Me.spcTodo.Panel1.PerformLayout()
        Me.spcTodo.Panel2.ResumeLayout(False)
        Me.spcTodo.Panel2.PerformLayout()
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvPresupuestoLinea As System.Windows.Forms.DataGridView
    Friend WithEvents dgvPresupuestos As System.Windows.Forms.DataGridView
    Friend WithEvents spcTodo As System.Windows.Forms.SplitContainer
    Friend WithEvents lklPresNinguno As System.Windows.Forms.LinkLabel
    Friend WithEvents lklPresTodos As System.Windows.Forms.LinkLabel
    Friend WithEvents lblActivos As System.Windows.Forms.Label
    Friend WithEvents lklLinNinguna As System.Windows.Forms.LinkLabel
    Friend WithEvents lklLinTodas As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDetalle As System.Windows.Forms.Label
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblTitTotal As System.Windows.Forms.Label
    Friend WithEvents colLinCheck As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colLinPresupNro As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCantidad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProducto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colImporte As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescuento As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSubTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents lblVehiculo As System.Windows.Forms.Label
    Friend WithEvents colPresCheck As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPresTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
