<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgHistorialProdCliente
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgHistorialProdCliente))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvProdOrdenes = New System.Windows.Forms.DataGridView
        Me.NroOrden = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FechaOrden = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.domicilio_laboral = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Descripcion = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmsOrden = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnVerOrden = New System.Windows.Forms.ToolStripMenuItem
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnAceptar = New System.Windows.Forms.Button
        Me.btnCancelar = New System.Windows.Forms.Button
        Me.tabHistorial = New System.Windows.Forms.TabControl
        Me.tpgOrdenes = New System.Windows.Forms.TabPage
        Me.tpgFacturas = New System.Windows.Forms.TabPage
        Me.dgvProdFacturas = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgvProdOrdenes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsOrden.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tabHistorial.SuspendLayout()
        Me.tpgOrdenes.SuspendLayout()
        Me.tpgFacturas.SuspendLayout()
        CType(Me.dgvProdFacturas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'dgvProdOrdenes
        Me.dgvProdOrdenes.AllowUserToAddRows = False
        Me.dgvProdOrdenes.AllowUserToDeleteRows = False
        Me.dgvProdOrdenes.AllowUserToOrderColumns = True
        Me.dgvProdOrdenes.AllowUserToResizeRows = False
        Me.dgvProdOrdenes.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvProdOrdenes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvProdOrdenes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NroOrden, Me.FechaOrden, Me.domicilio_laboral, Me.Descripcion})
        Me.dgvProdOrdenes.ContextMenuStrip = Me.cmsOrden
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProdOrdenes.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvProdOrdenes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProdOrdenes.Location = New System.Drawing.Point(3, 3)
        Me.dgvProdOrdenes.Name = "dgvProdOrdenes"
        Me.dgvProdOrdenes.ReadOnly = True
        Me.dgvProdOrdenes.RowHeadersVisible = False
        Me.dgvProdOrdenes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProdOrdenes.Size = New System.Drawing.Size(772, 249)
        Me.dgvProdOrdenes.TabIndex = 4
        'NroOrden
        Me.NroOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.NroOrden.DataPropertyName = "v_OrdenNro"
        Me.NroOrden.HeaderText = "Nro."
        Me.NroOrden.Name = "NroOrden"
        Me.NroOrden.ReadOnly = True
        Me.NroOrden.Width = 56
        'FechaOrden
        Me.FechaOrden.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.FechaOrden.DataPropertyName = "v_OrdenFecha"
        Me.FechaOrden.HeaderText = "Fecha"
        Me.FechaOrden.Name = "FechaOrden"
        Me.FechaOrden.ReadOnly = True
        Me.FechaOrden.Width = 65
        'domicilio_laboral
        Me.domicilio_laboral.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.domicilio_laboral.DataPropertyName = "v_ProdCodBar"
        Me.domicilio_laboral.HeaderText = "Código"
        Me.domicilio_laboral.Name = "domicilio_laboral"
        Me.domicilio_laboral.ReadOnly = True
        Me.domicilio_laboral.Width = 72
        'Descripcion
        Me.Descripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Descripcion.DataPropertyName = "v_ProdDescripcion"
        Me.Descripcion.HeaderText = "Descripción"
        Me.Descripcion.Name = "Descripcion"
        Me.Descripcion.ReadOnly = True
        Me.Descripcion.Width = 98
        'cmsOrden
        Me.cmsOrden.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnVerOrden})
        Me.cmsOrden.Name = "cmsOrden"
        Me.cmsOrden.Size = New System.Drawing.Size(92, 26)
        'btnVerOrden
        Me.btnVerOrden.Image = CType(resources.GetObject("btnVerOrden.Image"), System.Drawing.Image)
        Me.btnVerOrden.Name = "btnVerOrden"
        Me.btnVerOrden.Size = New System.Drawing.Size(91, 22)
        Me.btnVerOrden.Text = "Ver"
        'TableLayoutPanel1
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnAceptar, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancelar, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(621, 299)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 29)
        Me.TableLayoutPanel1.TabIndex = 156
        'btnAceptar
        Me.btnAceptar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAceptar.Location = New System.Drawing.Point(3, 3)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(78, 23)
        Me.btnAceptar.TabIndex = 0
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        'btnCancelar
        Me.btnCancelar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.Location = New System.Drawing.Point(88, 3)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(78, 23)
        Me.btnCancelar.TabIndex = 1
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        'tabHistorial
        Me.tabHistorial.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabHistorial.Controls.Add(Me.tpgOrdenes)
        Me.tabHistorial.Controls.Add(Me.tpgFacturas)
        Me.tabHistorial.Location = New System.Drawing.Point(5, 12)
        Me.tabHistorial.Name = "tabHistorial"
        Me.tabHistorial.SelectedIndex = 0
        Me.tabHistorial.Size = New System.Drawing.Size(786, 281)
        Me.tabHistorial.TabIndex = 159
        'tpgOrdenes
        Me.tpgOrdenes.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.tpgOrdenes.Controls.Add(Me.dgvProdOrdenes)
        Me.tpgOrdenes.Location = New System.Drawing.Point(4, 22)
        Me.tpgOrdenes.Name = "tpgOrdenes"
        Me.tpgOrdenes.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgOrdenes.Size = New System.Drawing.Size(778, 255)
        Me.tpgOrdenes.TabIndex = 0
        Me.tpgOrdenes.Text = "Órdenes"
        'tpgFacturas
        Me.tpgFacturas.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.tpgFacturas.Controls.Add(Me.dgvProdFacturas)
        Me.tpgFacturas.Location = New System.Drawing.Point(4, 22)
        Me.tpgFacturas.Name = "tpgFacturas"
        Me.tpgFacturas.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgFacturas.Size = New System.Drawing.Size(778, 255)
        Me.tpgFacturas.TabIndex = 1
        Me.tpgFacturas.Text = "Facturas"
        'dgvProdFacturas
        Me.dgvProdFacturas.AllowUserToAddRows = False
        Me.dgvProdFacturas.AllowUserToDeleteRows = False
        Me.dgvProdFacturas.AllowUserToOrderColumns = True
        Me.dgvProdFacturas.AllowUserToResizeRows = False
        Me.dgvProdFacturas.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvProdFacturas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvProdFacturas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProdFacturas.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvProdFacturas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProdFacturas.Location = New System.Drawing.Point(3, 3)
        Me.dgvProdFacturas.Name = "dgvProdFacturas"
        Me.dgvProdFacturas.ReadOnly = True
        Me.dgvProdFacturas.RowHeadersVisible = False
        Me.dgvProdFacturas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProdFacturas.Size = New System.Drawing.Size(772, 249)
        Me.dgvProdFacturas.TabIndex = 5
        'DataGridViewTextBoxColumn1
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "v_FacturaNro"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Nro."
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 56
        'DataGridViewTextBoxColumn2
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "v_FacturaFecha"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Fecha"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 65
        'DataGridViewTextBoxColumn3
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "v_CodigoBarra"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Código"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 72
        'DataGridViewTextBoxColumn4
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "v_ProdDescripcion"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Descripción"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 98
        'DlgHistorialProdCliente
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(794, 334)
        Me.Controls.Add(Me.tabHistorial)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(800, 272)
        Me.Name = "DlgHistorialProdCliente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ordenes y Facturas del Cliente:"
        CType(Me.dgvProdOrdenes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsOrden.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tabHistorial.ResumeLayout(False)
        Me.tpgOrdenes.ResumeLayout(False)
        Me.tpgFacturas.ResumeLayout(False)
        CType(Me.dgvProdFacturas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvProdOrdenes As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents tabHistorial As System.Windows.Forms.TabControl
    Friend WithEvents tpgOrdenes As System.Windows.Forms.TabPage
    Friend WithEvents tpgFacturas As System.Windows.Forms.TabPage
    Friend WithEvents NroOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FechaOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents domicilio_laboral As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Descripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvProdFacturas As System.Windows.Forms.DataGridView
    Friend WithEvents cmsOrden As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnVerOrden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
