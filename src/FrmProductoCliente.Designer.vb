<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProductoCliente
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
        Me.spcTodo = New System.Windows.Forms.SplitContainer()
        Me.gridFinderBuscador = New modFunciones.GridFinder()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnNuevo = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.dgvProductos = New System.Windows.Forms.DataGridView()
        Me.colDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMarca = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDetalle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRubro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUltimoIngreso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTodo.Panel1.SuspendLayout()
        Me.spcTodo.Panel2.SuspendLayout()
        Me.spcTodo.SuspendLayout()
        CType(Me.dgvProductos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.spcTodo.Panel1.Controls.Add(Me.gridFinderBuscador)
        '
        'spcTodo.Panel2
        '
        Me.spcTodo.Panel2.Controls.Add(Me.btnCancelar)
        Me.spcTodo.Panel2.Controls.Add(Me.btnNuevo)
        Me.spcTodo.Panel2.Controls.Add(Me.btnAceptar)
        Me.spcTodo.Panel2.Controls.Add(Me.dgvProductos)
        Me.spcTodo.Size = New System.Drawing.Size(542, 393)
        Me.spcTodo.SplitterDistance = 62
        Me.spcTodo.SplitterWidth = 8
        Me.spcTodo.TabIndex = 0
        '
        'gridFinderBuscador
        '
        Me.gridFinderBuscador.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridFinderBuscador.Location = New System.Drawing.Point(12, 3)
        Me.gridFinderBuscador.Name = "gridFinderBuscador"
        Me.gridFinderBuscador.Size = New System.Drawing.Size(518, 56)
        Me.gridFinderBuscador.TabIndex = 14
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Location = New System.Drawing.Point(455, 268)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 1
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnNuevo
        '
        Me.btnNuevo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNuevo.Location = New System.Drawing.Point(12, 260)
        Me.btnNuevo.Name = "btnNuevo"
        Me.btnNuevo.Size = New System.Drawing.Size(96, 31)
        Me.btnNuevo.TabIndex = 1
        Me.btnNuevo.Text = "Nuevo"
        Me.btnNuevo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnNuevo.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.Location = New System.Drawing.Point(374, 268)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.btnAceptar.TabIndex = 1
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'dgvProductos
        '
        Me.dgvProductos.AllowUserToAddRows = False
        Me.dgvProductos.AllowUserToDeleteRows = False
        Me.dgvProductos.AllowUserToResizeRows = False
        Me.dgvProductos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvProductos.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvProductos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProductos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDescripcion, Me.colMarca, Me.colDetalle, Me.colRubro, Me.colUltimoIngreso})
        Me.dgvProductos.Location = New System.Drawing.Point(12, 3)
        Me.dgvProductos.MultiSelect = False
        Me.dgvProductos.Name = "dgvProductos"
        Me.dgvProductos.ReadOnly = True
        Me.dgvProductos.RowHeadersVisible = False
        Me.dgvProductos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProductos.Size = New System.Drawing.Size(518, 251)
        Me.dgvProductos.TabIndex = 0
        '
        'colDescripcion
        '
        Me.colDescripcion.DataPropertyName = "descripcion"
        Me.colDescripcion.HeaderText = "Descripción"
        Me.colDescripcion.Name = "colDescripcion"
        Me.colDescripcion.ReadOnly = True
        Me.colDescripcion.Width = 88
        '
        'colMarca
        '
        Me.colMarca.DataPropertyName = "v_Marca"
        Me.colMarca.HeaderText = "Marca"
        Me.colMarca.Name = "colMarca"
        Me.colMarca.ReadOnly = True
        Me.colMarca.Width = 62
        '
        'colDetalle
        '
        Me.colDetalle.DataPropertyName = "detalles"
        Me.colDetalle.HeaderText = "Detalle"
        Me.colDetalle.Name = "colDetalle"
        Me.colDetalle.ReadOnly = True
        Me.colDetalle.Width = 65
        '
        'colRubro
        '
        Me.colRubro.DataPropertyName = "StringRubro"
        Me.colRubro.HeaderText = "Rubro"
        Me.colRubro.Name = "colRubro"
        Me.colRubro.ReadOnly = True
        Me.colRubro.Width = 61
        '
        'colUltimoIngreso
        '
        Me.colUltimoIngreso.DataPropertyName = "vUltimoIngreso"
        Me.colUltimoIngreso.HeaderText = "Último Ingreso"
        Me.colUltimoIngreso.Name = "colUltimoIngreso"
        Me.colUltimoIngreso.ReadOnly = True
        Me.colUltimoIngreso.Width = 99
        '
        'FrmProductoCliente
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(542, 393)
        Me.Controls.Add(Me.spcTodo)
        Me.KeyPreview = True
        Me.Name = "FrmProductoCliente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Productos del Cliente"
        Me.spcTodo.Panel1.ResumeLayout(False)
        Me.spcTodo.Panel2.ResumeLayout(False)
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.ResumeLayout(False)
        CType(Me.dgvProductos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcTodo As System.Windows.Forms.SplitContainer
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents dgvProductos As System.Windows.Forms.DataGridView
    Friend WithEvents gridFinderBuscador As modFunciones.GridFinder
    Friend WithEvents btnNuevo As System.Windows.Forms.Button
    Friend WithEvents colDescripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMarca As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDetalle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRubro As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUltimoIngreso As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
