<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmActualizacionTrabajos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmActualizacionTrabajos))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.spcTodo = New System.Windows.Forms.SplitContainer()
        Me.btnCerrar = New System.Windows.Forms.Button()
        Me.gbxResultados = New System.Windows.Forms.GroupBox()
        Me.pnlListasPrecios = New System.Windows.Forms.Panel()
        Me.chklListasPrecio = New System.Windows.Forms.CheckedListBox()
        Me.lblOtrasListas = New System.Windows.Forms.Label()
        Me.txtPorcentaje = New System.Windows.Forms.TextBox()
        Me.pnlRedondeo = New System.Windows.Forms.Panel()
        Me.rbtCercano = New System.Windows.Forms.RadioButton()
        Me.rbtArriba = New System.Windows.Forms.RadioButton()
        Me.rbtNoRedondear = New System.Windows.Forms.RadioButton()
        Me.rbtAbajo = New System.Windows.Forms.RadioButton()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnVistaPrevia = New System.Windows.Forms.Button()
        Me.btnActualizar = New System.Windows.Forms.Button()
        Me.lblTipo = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbxTipo = New System.Windows.Forms.ComboBox()
        Me.gbxFiltros = New System.Windows.Forms.GroupBox()
        Me.cbxRubros = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxCategoria = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlNombreRubro = New System.Windows.Forms.Panel()
        Me.txtNombreRubro = New System.Windows.Forms.TextBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.lklTodos = New System.Windows.Forms.LinkLabel()
        Me.lklNinguno = New System.Windows.Forms.LinkLabel()
        Me.btnRecalcular = New System.Windows.Forms.Button()
        Me.lblCantTrabajos = New System.Windows.Forms.Label()
        Me.pbxCerrarVistaPrevia = New System.Windows.Forms.PictureBox()
        Me.dgvTrabajos = New System.Windows.Forms.DataGridView()
        Me.colEsPrecioCalculado = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNroTrabajo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRubro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCategoria = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCosto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCostoActualizado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUtilidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUtilidadActualizada = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioNeto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioActual = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrecioModif = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.trabajo_precio_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAdicTrabajoPrecioId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnSeleccionarTodas = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.erpAdvertencia = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tmrBuscar = New System.Windows.Forms.Timer(Me.components)
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTodo.Panel1.SuspendLayout()
        Me.spcTodo.Panel2.SuspendLayout()
        Me.spcTodo.SuspendLayout()
        Me.gbxResultados.SuspendLayout()
        Me.pnlListasPrecios.SuspendLayout()
        Me.pnlRedondeo.SuspendLayout()
        Me.gbxFiltros.SuspendLayout()
        Me.pnlNombreRubro.SuspendLayout()
        CType(Me.pbxCerrarVistaPrevia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTrabajos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.erpAdvertencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spcTodo
        '
        Me.spcTodo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcTodo.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcTodo.Location = New System.Drawing.Point(0, 0)
        Me.spcTodo.Name = "spcTodo"
        '
        'spcTodo.Panel1
        '
        Me.spcTodo.Panel1.Controls.Add(Me.btnCerrar)
        Me.spcTodo.Panel1.Controls.Add(Me.gbxResultados)
        Me.spcTodo.Panel1.Controls.Add(Me.gbxFiltros)
        '
        'spcTodo.Panel2
        '
        Me.spcTodo.Panel2.Controls.Add(Me.lklTodos)
        Me.spcTodo.Panel2.Controls.Add(Me.lklNinguno)
        Me.spcTodo.Panel2.Controls.Add(Me.btnRecalcular)
        Me.spcTodo.Panel2.Controls.Add(Me.lblCantTrabajos)
        Me.spcTodo.Panel2.Controls.Add(Me.pbxCerrarVistaPrevia)
        Me.spcTodo.Panel2.Controls.Add(Me.dgvTrabajos)
        Me.spcTodo.Panel2MinSize = 301
        Me.spcTodo.Size = New System.Drawing.Size(938, 561)
        Me.spcTodo.SplitterDistance = 381
        Me.spcTodo.SplitterWidth = 8
        Me.spcTodo.TabIndex = 0
        '
        'btnCerrar
        '
        Me.btnCerrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCerrar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCerrar.ForeColor = System.Drawing.Color.Black
        Me.btnCerrar.Location = New System.Drawing.Point(280, 528)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(91, 23)
        Me.btnCerrar.TabIndex = 21
        Me.btnCerrar.Text = "Cerrar"
        Me.btnCerrar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCerrar.UseVisualStyleBackColor = True
        '
        'gbxResultados
        '
        Me.gbxResultados.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxResultados.Controls.Add(Me.pnlListasPrecios)
        Me.gbxResultados.Controls.Add(Me.txtPorcentaje)
        Me.gbxResultados.Controls.Add(Me.pnlRedondeo)
        Me.gbxResultados.Controls.Add(Me.btnCancelar)
        Me.gbxResultados.Controls.Add(Me.btnVistaPrevia)
        Me.gbxResultados.Controls.Add(Me.btnActualizar)
        Me.gbxResultados.Controls.Add(Me.lblTipo)
        Me.gbxResultados.Controls.Add(Me.Label3)
        Me.gbxResultados.Controls.Add(Me.cbxTipo)
        Me.gbxResultados.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxResultados.Location = New System.Drawing.Point(6, 132)
        Me.gbxResultados.Name = "gbxResultados"
        Me.gbxResultados.Size = New System.Drawing.Size(365, 369)
        Me.gbxResultados.TabIndex = 20
        Me.gbxResultados.TabStop = False
        Me.gbxResultados.Text = "Modificar Trabajos"
        '
        'pnlListasPrecios
        '
        Me.pnlListasPrecios.Controls.Add(Me.chklListasPrecio)
        Me.pnlListasPrecios.Controls.Add(Me.lblOtrasListas)
        Me.pnlListasPrecios.Location = New System.Drawing.Point(46, 211)
        Me.pnlListasPrecios.Name = "pnlListasPrecios"
        Me.pnlListasPrecios.Size = New System.Drawing.Size(284, 107)
        Me.pnlListasPrecios.TabIndex = 30
        '
        'chklListasPrecio
        '
        Me.chklListasPrecio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chklListasPrecio.FormattingEnabled = True
        Me.chklListasPrecio.Location = New System.Drawing.Point(4, 32)
        Me.chklListasPrecio.Name = "chklListasPrecio"
        Me.chklListasPrecio.Size = New System.Drawing.Size(275, 68)
        Me.chklListasPrecio.TabIndex = 179
        '
        'lblOtrasListas
        '
        Me.lblOtrasListas.AutoSize = True
        Me.lblOtrasListas.BackColor = System.Drawing.Color.Transparent
        Me.lblOtrasListas.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOtrasListas.ForeColor = System.Drawing.Color.Black
        Me.lblOtrasListas.Location = New System.Drawing.Point(3, 9)
        Me.lblOtrasListas.Name = "lblOtrasListas"
        Me.lblOtrasListas.Size = New System.Drawing.Size(166, 13)
        Me.lblOtrasListas.TabIndex = 178
        Me.lblOtrasListas.Text = "Otras listas a actualizar:"
        '
        'txtPorcentaje
        '
        Me.txtPorcentaje.Location = New System.Drawing.Point(226, 39)
        Me.txtPorcentaje.Name = "txtPorcentaje"
        Me.txtPorcentaje.Size = New System.Drawing.Size(49, 21)
        Me.txtPorcentaje.TabIndex = 19
        '
        'pnlRedondeo
        '
        Me.pnlRedondeo.BackColor = System.Drawing.Color.White
        Me.pnlRedondeo.Controls.Add(Me.rbtCercano)
        Me.pnlRedondeo.Controls.Add(Me.rbtArriba)
        Me.pnlRedondeo.Controls.Add(Me.rbtNoRedondear)
        Me.pnlRedondeo.Controls.Add(Me.rbtAbajo)
        Me.pnlRedondeo.ForeColor = System.Drawing.Color.White
        Me.pnlRedondeo.Location = New System.Drawing.Point(46, 102)
        Me.pnlRedondeo.Name = "pnlRedondeo"
        Me.pnlRedondeo.Size = New System.Drawing.Size(284, 87)
        Me.pnlRedondeo.TabIndex = 18
        '
        'rbtCercano
        '
        Me.rbtCercano.AutoSize = True
        Me.rbtCercano.ForeColor = System.Drawing.Color.Black
        Me.rbtCercano.Location = New System.Drawing.Point(3, 3)
        Me.rbtCercano.Name = "rbtCercano"
        Me.rbtCercano.Size = New System.Drawing.Size(219, 17)
        Me.rbtCercano.TabIndex = 5
        Me.rbtCercano.TabStop = True
        Me.rbtCercano.Text = "Redondear al entero más cercano"
        Me.rbtCercano.UseVisualStyleBackColor = True
        '
        'rbtArriba
        '
        Me.rbtArriba.AutoSize = True
        Me.rbtArriba.ForeColor = System.Drawing.Color.Black
        Me.rbtArriba.Location = New System.Drawing.Point(3, 24)
        Me.rbtArriba.Name = "rbtArriba"
        Me.rbtArriba.Size = New System.Drawing.Size(159, 17)
        Me.rbtArriba.TabIndex = 5
        Me.rbtArriba.TabStop = True
        Me.rbtArriba.Text = "Redondear hacia arriba"
        Me.rbtArriba.UseVisualStyleBackColor = True
        '
        'rbtNoRedondear
        '
        Me.rbtNoRedondear.AutoSize = True
        Me.rbtNoRedondear.ForeColor = System.Drawing.Color.Black
        Me.rbtNoRedondear.Location = New System.Drawing.Point(3, 66)
        Me.rbtNoRedondear.Name = "rbtNoRedondear"
        Me.rbtNoRedondear.Size = New System.Drawing.Size(103, 17)
        Me.rbtNoRedondear.TabIndex = 5
        Me.rbtNoRedondear.TabStop = True
        Me.rbtNoRedondear.Text = "No redondear"
        Me.rbtNoRedondear.UseVisualStyleBackColor = True
        '
        'rbtAbajo
        '
        Me.rbtAbajo.AutoSize = True
        Me.rbtAbajo.ForeColor = System.Drawing.Color.Black
        Me.rbtAbajo.Location = New System.Drawing.Point(3, 45)
        Me.rbtAbajo.Name = "rbtAbajo"
        Me.rbtAbajo.Size = New System.Drawing.Size(157, 17)
        Me.rbtAbajo.TabIndex = 5
        Me.rbtAbajo.TabStop = True
        Me.rbtAbajo.Text = "Redondear hacia abajo"
        Me.rbtAbajo.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.ForeColor = System.Drawing.Color.Black
        Me.btnCancelar.Image = CType(resources.GetObject("btnCancelar.Image"), System.Drawing.Image)
        Me.btnCancelar.Location = New System.Drawing.Point(127, 336)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(110, 27)
        Me.btnCancelar.TabIndex = 17
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnVistaPrevia
        '
        Me.btnVistaPrevia.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnVistaPrevia.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVistaPrevia.ForeColor = System.Drawing.Color.Black
        Me.btnVistaPrevia.Image = CType(resources.GetObject("btnVistaPrevia.Image"), System.Drawing.Image)
        Me.btnVistaPrevia.Location = New System.Drawing.Point(11, 336)
        Me.btnVistaPrevia.Name = "btnVistaPrevia"
        Me.btnVistaPrevia.Size = New System.Drawing.Size(110, 27)
        Me.btnVistaPrevia.TabIndex = 17
        Me.btnVistaPrevia.Text = "Vista Previa"
        Me.btnVistaPrevia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnVistaPrevia.UseVisualStyleBackColor = True
        '
        'btnActualizar
        '
        Me.btnActualizar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnActualizar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActualizar.ForeColor = System.Drawing.Color.Black
        Me.btnActualizar.Image = CType(resources.GetObject("btnActualizar.Image"), System.Drawing.Image)
        Me.btnActualizar.Location = New System.Drawing.Point(243, 336)
        Me.btnActualizar.Name = "btnActualizar"
        Me.btnActualizar.Size = New System.Drawing.Size(110, 27)
        Me.btnActualizar.TabIndex = 17
        Me.btnActualizar.Text = "Actualizar"
        Me.btnActualizar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnActualizar.UseVisualStyleBackColor = True
        '
        'lblTipo
        '
        Me.lblTipo.AutoSize = True
        Me.lblTipo.ForeColor = System.Drawing.Color.White
        Me.lblTipo.Location = New System.Drawing.Point(281, 42)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(19, 13)
        Me.lblTipo.TabIndex = 3
        Me.lblTipo.Text = "%"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Opciones de Actualización:"
        '
        'cbxTipo
        '
        Me.cbxTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxTipo.FormattingEnabled = True
        Me.cbxTipo.Items.AddRange(New Object() {"Incrementar COSTO", "Disminuir COSTO", "Definir COSTO", "Incrementar UTILIDAD", "Disminuir UTILIDAD", "Definir UTILIDAD", "Incrementar PRECIO VTA", "Disminuir PRECIO VTA", "Definir PRECIO VTA", "FIJAR Precio Vta", "CALCULAR Precio Vta"})
        Me.cbxTipo.Location = New System.Drawing.Point(65, 39)
        Me.cbxTipo.Name = "cbxTipo"
        Me.cbxTipo.Size = New System.Drawing.Size(155, 21)
        Me.cbxTipo.TabIndex = 0
        '
        'gbxFiltros
        '
        Me.gbxFiltros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxFiltros.Controls.Add(Me.cbxRubros)
        Me.gbxFiltros.Controls.Add(Me.Label1)
        Me.gbxFiltros.Controls.Add(Me.cbxCategoria)
        Me.gbxFiltros.Controls.Add(Me.Label2)
        Me.gbxFiltros.Controls.Add(Me.pnlNombreRubro)
        Me.gbxFiltros.Controls.Add(Me.btnBuscar)
        Me.gbxFiltros.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxFiltros.Location = New System.Drawing.Point(5, 6)
        Me.gbxFiltros.Name = "gbxFiltros"
        Me.gbxFiltros.Size = New System.Drawing.Size(366, 116)
        Me.gbxFiltros.TabIndex = 19
        Me.gbxFiltros.TabStop = False
        Me.gbxFiltros.Text = "Buscar"
        '
        'cbxRubros
        '
        Me.cbxRubros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxRubros.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRubros.FormattingEnabled = True
        Me.cbxRubros.Location = New System.Drawing.Point(81, 24)
        Me.cbxRubros.Name = "cbxRubros"
        Me.cbxRubros.Size = New System.Drawing.Size(205, 21)
        Me.cbxRubros.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(29, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Rubro:"
        '
        'cbxCategoria
        '
        Me.cbxCategoria.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxCategoria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCategoria.FormattingEnabled = True
        Me.cbxCategoria.Location = New System.Drawing.Point(81, 51)
        Me.cbxCategoria.Name = "cbxCategoria"
        Me.cbxCategoria.Size = New System.Drawing.Size(205, 21)
        Me.cbxCategoria.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(7, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Categoría:"
        '
        'pnlNombreRubro
        '
        Me.pnlNombreRubro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNombreRubro.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlNombreRubro.Controls.Add(Me.txtNombreRubro)
        Me.pnlNombreRubro.Location = New System.Drawing.Point(82, 37)
        Me.pnlNombreRubro.Name = "pnlNombreRubro"
        Me.pnlNombreRubro.Size = New System.Drawing.Size(188, 41)
        Me.pnlNombreRubro.TabIndex = 18
        Me.pnlNombreRubro.Visible = False
        '
        'txtNombreRubro
        '
        Me.txtNombreRubro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNombreRubro.Location = New System.Drawing.Point(13, 8)
        Me.txtNombreRubro.Name = "txtNombreRubro"
        Me.txtNombreRubro.Size = New System.Drawing.Size(159, 21)
        Me.txtNombreRubro.TabIndex = 0
        '
        'btnBuscar
        '
        Me.btnBuscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuscar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(292, 24)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(68, 48)
        Me.btnBuscar.TabIndex = 17
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'lklTodos
        '
        Me.lklTodos.AutoSize = True
        Me.lklTodos.Location = New System.Drawing.Point(3, 13)
        Me.lklTodos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lklTodos.Name = "lklTodos"
        Me.lklTodos.Size = New System.Drawing.Size(40, 13)
        Me.lklTodos.TabIndex = 25
        Me.lklTodos.TabStop = True
        Me.lklTodos.Text = "Todos"
        Me.lklTodos.Visible = False
        '
        'lklNinguno
        '
        Me.lklNinguno.AutoSize = True
        Me.lklNinguno.Location = New System.Drawing.Point(44, 13)
        Me.lklNinguno.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lklNinguno.Name = "lklNinguno"
        Me.lklNinguno.Size = New System.Drawing.Size(53, 13)
        Me.lklNinguno.TabIndex = 26
        Me.lklNinguno.TabStop = True
        Me.lklNinguno.Text = "Ninguno"
        Me.lklNinguno.Visible = False
        '
        'btnRecalcular
        '
        Me.btnRecalcular.Image = CType(resources.GetObject("btnRecalcular.Image"), System.Drawing.Image)
        Me.btnRecalcular.Location = New System.Drawing.Point(3, 12)
        Me.btnRecalcular.Name = "btnRecalcular"
        Me.btnRecalcular.Size = New System.Drawing.Size(26, 26)
        Me.btnRecalcular.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnRecalcular, "Recalcular")
        Me.btnRecalcular.UseVisualStyleBackColor = True
        '
        'lblCantTrabajos
        '
        Me.lblCantTrabajos.AutoSize = True
        Me.lblCantTrabajos.BackColor = System.Drawing.Color.Silver
        Me.lblCantTrabajos.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCantTrabajos.ForeColor = System.Drawing.Color.Black
        Me.lblCantTrabajos.Location = New System.Drawing.Point(179, 8)
        Me.lblCantTrabajos.Name = "lblCantTrabajos"
        Me.lblCantTrabajos.Size = New System.Drawing.Size(256, 18)
        Me.lblCantTrabajos.TabIndex = 3
        Me.lblCantTrabajos.Text = "Se encontraron 48 trabajos."
        Me.lblCantTrabajos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbxCerrarVistaPrevia
        '
        Me.pbxCerrarVistaPrevia.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxCerrarVistaPrevia.Image = CType(resources.GetObject("pbxCerrarVistaPrevia.Image"), System.Drawing.Image)
        Me.pbxCerrarVistaPrevia.Location = New System.Drawing.Point(513, 22)
        Me.pbxCerrarVistaPrevia.Name = "pbxCerrarVistaPrevia"
        Me.pbxCerrarVistaPrevia.Size = New System.Drawing.Size(16, 16)
        Me.pbxCerrarVistaPrevia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbxCerrarVistaPrevia.TabIndex = 7
        Me.pbxCerrarVistaPrevia.TabStop = False
        '
        'dgvTrabajos
        '
        Me.dgvTrabajos.AllowUserToAddRows = False
        Me.dgvTrabajos.AllowUserToDeleteRows = False
        Me.dgvTrabajos.AllowUserToResizeRows = False
        Me.dgvTrabajos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTrabajos.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvTrabajos.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTrabajos.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTrabajos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTrabajos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colEsPrecioCalculado, Me.colDescripcion, Me.colNroTrabajo, Me.colRubro, Me.colCategoria, Me.colCosto, Me.colCostoActualizado, Me.colUtilidad, Me.colUtilidadActualizada, Me.colPrecioNeto, Me.colPrecioActual, Me.colPrecioModif, Me.trabajo_precio_id, Me.colAdicTrabajoPrecioId})
        Me.dgvTrabajos.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTrabajos.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTrabajos.Location = New System.Drawing.Point(6, 51)
        Me.dgvTrabajos.MultiSelect = False
        Me.dgvTrabajos.Name = "dgvTrabajos"
        Me.dgvTrabajos.ReadOnly = True
        Me.dgvTrabajos.RowHeadersVisible = False
        Me.dgvTrabajos.RowHeadersWidth = 51
        Me.dgvTrabajos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrabajos.Size = New System.Drawing.Size(532, 507)
        Me.dgvTrabajos.TabIndex = 0
        '
        'colEsPrecioCalculado
        '
        Me.colEsPrecioCalculado.DataPropertyName = "es_precio_calculado"
        Me.colEsPrecioCalculado.HeaderText = "Calculado?"
        Me.colEsPrecioCalculado.Name = "colEsPrecioCalculado"
        Me.colEsPrecioCalculado.ReadOnly = True
        Me.colEsPrecioCalculado.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colEsPrecioCalculado.ToolTipText = "Indica si el precio es calculado o fijo"
        '
        'colDescripcion
        '
        Me.colDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colDescripcion.DataPropertyName = "v_trabajo_observacion"
        Me.colDescripcion.HeaderText = "Codigo"
        Me.colDescripcion.MinimumWidth = 6
        Me.colDescripcion.Name = "colDescripcion"
        Me.colDescripcion.ReadOnly = True
        Me.colDescripcion.Width = 72
        '
        'colNroTrabajo
        '
        Me.colNroTrabajo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colNroTrabajo.DataPropertyName = "nro_trabajo"
        Me.colNroTrabajo.HeaderText = "Nro"
        Me.colNroTrabajo.Name = "colNroTrabajo"
        Me.colNroTrabajo.ReadOnly = True
        Me.colNroTrabajo.Width = 52
        '
        'colRubro
        '
        Me.colRubro.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colRubro.DataPropertyName = "v_Rubro"
        Me.colRubro.HeaderText = "Rubro"
        Me.colRubro.MinimumWidth = 6
        Me.colRubro.Name = "colRubro"
        Me.colRubro.ReadOnly = True
        Me.colRubro.Width = 66
        '
        'colCategoria
        '
        Me.colCategoria.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCategoria.DataPropertyName = "v_Categoria"
        Me.colCategoria.HeaderText = "Categoría"
        Me.colCategoria.MinimumWidth = 6
        Me.colCategoria.Name = "colCategoria"
        Me.colCategoria.ReadOnly = True
        Me.colCategoria.Width = 88
        '
        'colCosto
        '
        Me.colCosto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCosto.DataPropertyName = "costo"
        DataGridViewCellStyle3.Format = "C2"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.colCosto.DefaultCellStyle = DataGridViewCellStyle3
        Me.colCosto.HeaderText = "Costo"
        Me.colCosto.MinimumWidth = 6
        Me.colCosto.Name = "colCosto"
        Me.colCosto.ReadOnly = True
        Me.colCosto.Width = 65
        '
        'colCostoActualizado
        '
        Me.colCostoActualizado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCostoActualizado.DataPropertyName = "v_costoActualizado"
        DataGridViewCellStyle4.Format = "C2"
        Me.colCostoActualizado.DefaultCellStyle = DataGridViewCellStyle4
        Me.colCostoActualizado.HeaderText = "Nuevo Costo"
        Me.colCostoActualizado.MinimumWidth = 6
        Me.colCostoActualizado.Name = "colCostoActualizado"
        Me.colCostoActualizado.ReadOnly = True
        Me.colCostoActualizado.Width = 105
        '
        'colUtilidad
        '
        Me.colUtilidad.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colUtilidad.DataPropertyName = "utilidad"
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.colUtilidad.DefaultCellStyle = DataGridViewCellStyle5
        Me.colUtilidad.HeaderText = "Utilidad"
        Me.colUtilidad.MinimumWidth = 6
        Me.colUtilidad.Name = "colUtilidad"
        Me.colUtilidad.ReadOnly = True
        Me.colUtilidad.Width = 74
        '
        'colUtilidadActualizada
        '
        Me.colUtilidadActualizada.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colUtilidadActualizada.DataPropertyName = "v_utilidadActualizada"
        DataGridViewCellStyle6.Format = "N2"
        Me.colUtilidadActualizada.DefaultCellStyle = DataGridViewCellStyle6
        Me.colUtilidadActualizada.HeaderText = "Nueva Utilidad"
        Me.colUtilidadActualizada.MinimumWidth = 6
        Me.colUtilidadActualizada.Name = "colUtilidadActualizada"
        Me.colUtilidadActualizada.ReadOnly = True
        Me.colUtilidadActualizada.Width = 114
        '
        'colPrecioNeto
        '
        Me.colPrecioNeto.DataPropertyName = "vPrecioSinIVA"
        DataGridViewCellStyle7.Format = "C2"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.colPrecioNeto.DefaultCellStyle = DataGridViewCellStyle7
        Me.colPrecioNeto.HeaderText = "Neto"
        Me.colPrecioNeto.MinimumWidth = 6
        Me.colPrecioNeto.Name = "colPrecioNeto"
        Me.colPrecioNeto.ReadOnly = True
        Me.colPrecioNeto.Width = 125
        '
        'colPrecioActual
        '
        Me.colPrecioActual.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPrecioActual.DataPropertyName = "precio"
        DataGridViewCellStyle8.Format = "C2"
        Me.colPrecioActual.DefaultCellStyle = DataGridViewCellStyle8
        Me.colPrecioActual.HeaderText = "Precio"
        Me.colPrecioActual.MinimumWidth = 6
        Me.colPrecioActual.Name = "colPrecioActual"
        Me.colPrecioActual.ReadOnly = True
        Me.colPrecioActual.Width = 67
        '
        'colPrecioModif
        '
        Me.colPrecioModif.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPrecioModif.DataPropertyName = "v_precioActualizado"
        DataGridViewCellStyle9.Format = "C2"
        Me.colPrecioModif.DefaultCellStyle = DataGridViewCellStyle9
        Me.colPrecioModif.HeaderText = "Nuevo Precio"
        Me.colPrecioModif.MinimumWidth = 6
        Me.colPrecioModif.Name = "colPrecioModif"
        Me.colPrecioModif.ReadOnly = True
        Me.colPrecioModif.Width = 107
        '
        'trabajo_precio_id
        '
        Me.trabajo_precio_id.DataPropertyName = "id"
        Me.trabajo_precio_id.HeaderText = "trabajo_precio_id"
        Me.trabajo_precio_id.Name = "trabajo_precio_id"
        Me.trabajo_precio_id.ReadOnly = True
        Me.trabajo_precio_id.Visible = False
        '
        'colAdicTrabajoPrecioId
        '
        Me.colAdicTrabajoPrecioId.DataPropertyName = "vTrabajoPrecioIdAdic"
        Me.colAdicTrabajoPrecioId.HeaderText = "vTrabajoPrecioIdAdic"
        Me.colAdicTrabajoPrecioId.Name = "colAdicTrabajoPrecioId"
        Me.colAdicTrabajoPrecioId.ReadOnly = True
        Me.colAdicTrabajoPrecioId.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSeleccionarTodas})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(168, 26)
        '
        'btnSeleccionarTodas
        '
        Me.btnSeleccionarTodas.Name = "btnSeleccionarTodas"
        Me.btnSeleccionarTodas.Size = New System.Drawing.Size(167, 22)
        Me.btnSeleccionarTodas.Text = "Seleccionar Todas"
        Me.btnSeleccionarTodas.Visible = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'erpAdvertencia
        '
        Me.erpAdvertencia.ContainerControl = Me
        Me.erpAdvertencia.Icon = CType(resources.GetObject("erpAdvertencia.Icon"), System.Drawing.Icon)
        '
        'tmrBuscar
        '
        Me.tmrBuscar.Interval = 5000
        '
        'FrmActualizacionTrabajos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(938, 561)
        Me.Controls.Add(Me.spcTodo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmActualizacionTrabajos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualizar Precios de Trabajos"
        Me.spcTodo.Panel1.ResumeLayout(False)
        Me.spcTodo.Panel2.ResumeLayout(False)
        Me.spcTodo.Panel2.PerformLayout()
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.ResumeLayout(False)
        Me.gbxResultados.ResumeLayout(False)
        Me.gbxResultados.PerformLayout()
        Me.pnlListasPrecios.ResumeLayout(False)
        Me.pnlListasPrecios.PerformLayout()
        Me.pnlRedondeo.ResumeLayout(False)
        Me.pnlRedondeo.PerformLayout()
        Me.gbxFiltros.ResumeLayout(False)
        Me.gbxFiltros.PerformLayout()
        Me.pnlNombreRubro.ResumeLayout(False)
        Me.pnlNombreRubro.PerformLayout()
        CType(Me.pbxCerrarVistaPrevia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTrabajos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.erpAdvertencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents spcTodo As SplitContainer
    Friend WithEvents btnCerrar As Button
    Friend WithEvents gbxResultados As GroupBox
    Friend WithEvents rbtAbajo As RadioButton
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnActualizar As Button
    Friend WithEvents rbtArriba As RadioButton
    Friend WithEvents rbtCercano As RadioButton
    Friend WithEvents Label3 As Label
    Friend WithEvents cbxTipo As ComboBox
    Friend WithEvents gbxFiltros As GroupBox
    Friend WithEvents cbxCategoria As ComboBox
    Friend WithEvents cbxRubros As ComboBox
    Friend WithEvents btnBuscar As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblCantTrabajos As Label
    Friend WithEvents dgvTrabajos As DataGridView
    Friend WithEvents pnlRedondeo As Panel
    Friend WithEvents rbtNoRedondear As RadioButton
    Friend WithEvents txtPorcentaje As TextBox
    Friend WithEvents lblTipo As Label
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents erpAdvertencia As ErrorProvider
    Protected WithEvents pnlNombreRubro As Panel
    Protected WithEvents txtNombreRubro As TextBox
    Protected WithEvents tmrBuscar As Timer
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents btnSeleccionarTodas As ToolStripMenuItem
    Protected Friend WithEvents btnRecalcular As Button
    Protected Friend WithEvents pbxCerrarVistaPrevia As PictureBox
    Protected Friend WithEvents btnVistaPrevia As Button
    Friend WithEvents lklTodos As LinkLabel
    Friend WithEvents lklNinguno As LinkLabel
    Friend WithEvents pnlListasPrecios As Panel
    Friend WithEvents chklListasPrecio As CheckedListBox
    Friend WithEvents lblOtrasListas As Label
    Friend WithEvents colEsPrecioCalculado As DataGridViewCheckBoxColumn
    Friend WithEvents colDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents colNroTrabajo As DataGridViewTextBoxColumn
    Friend WithEvents colRubro As DataGridViewTextBoxColumn
    Friend WithEvents colCategoria As DataGridViewTextBoxColumn
    Friend WithEvents colCosto As DataGridViewTextBoxColumn
    Friend WithEvents colCostoActualizado As DataGridViewTextBoxColumn
    Friend WithEvents colUtilidad As DataGridViewTextBoxColumn
    Friend WithEvents colUtilidadActualizada As DataGridViewTextBoxColumn
    Friend WithEvents colPrecioNeto As DataGridViewTextBoxColumn
    Friend WithEvents colPrecioActual As DataGridViewTextBoxColumn
    Friend WithEvents colPrecioModif As DataGridViewTextBoxColumn
    Friend WithEvents trabajo_precio_id As DataGridViewTextBoxColumn
    Friend WithEvents colAdicTrabajoPrecioId As DataGridViewTextBoxColumn
End Class
