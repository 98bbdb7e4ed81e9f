<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTrabajo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTrabajo))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmsTrabajoPrecio = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnAgregarPrecio = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAgregarPrecioRelacionada = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarPrecio = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEliminarPrecio = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFornituras = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnAgregarFornitura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnQuitarFornitura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAgregarFornTodos = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnQuitarFornTodos = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTrabajos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CambiarRubroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDuplicar = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopiarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PegarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtTrabBus = New System.Windows.Forms.ToolStripTextBox()
        Me.btnBuscar = New System.Windows.Forms.ToolStripButton()
        Me.btnNuevo = New System.Windows.Forms.ToolStripButton()
        Me.chkFiltroBaja = New System.Windows.Forms.CheckBox()
        Me.erpAdvertencia = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.spcTodo = New System.Windows.Forms.SplitContainer()
        Me.spcFiltrosDatos = New System.Windows.Forms.SplitContainer()
        Me.chkFiltrarModelos = New System.Windows.Forms.CheckBox()
        Me.spcDatos = New System.Windows.Forms.SplitContainer()
        Me.dgvTrabajos = New System.Windows.Forms.DataGridView()
        Me.colBaja = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colRubro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCategoria = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.spcAbm = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnAgregarTrabajo = New System.Windows.Forms.ToolStripButton()
        Me.btnModificarTrabajo = New System.Windows.Forms.ToolStripButton()
        Me.btnEliminarTrabajo = New System.Windows.Forms.ToolStripButton()
        Me.btnGuardar = New System.Windows.Forms.ToolStripButton()
        Me.btnCancelar = New System.Windows.Forms.ToolStripButton()
        Me.btnExportarExcel = New System.Windows.Forms.ToolStripButton()
        Me.spcTrabajo = New System.Windows.Forms.SplitContainer()
        Me.txtTrabajo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxCategoria = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbxRubros = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.spcAbajo = New System.Windows.Forms.SplitContainer()
        Me.pbxInfoListaPrecios = New System.Windows.Forms.PictureBox()
        Me.chkTPBaja = New System.Windows.Forms.CheckBox()
        Me.dgvTrabajoPrecio = New System.Windows.Forms.DataGridView()
        Me.colTPBaja = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colTPImagenes = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colTPRubro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPTrabajoCat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPGrupo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNroTrabajo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPVariacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPMarca = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPSimboloMon = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPcosto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPPrecio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPCostoPesos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPPrecioNeto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPPrecioPesos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPmoneda = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTPListaPrecios = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblListaPrecios = New System.Windows.Forms.Label()
        Me.gbxFornituras = New System.Windows.Forms.GroupBox()
        Me.dgvFornituras = New System.Windows.Forms.DataGridView()
        Me.FornituraDescripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFornituraCosto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFornituraPrecio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmsTrabajosDlg = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnModificarDlg = New System.Windows.Forms.ToolStripMenuItem()
        Me.cbxRubrosBus = New Telerik.WinControls.UI.RadDropDownList()
        Me.cbxCategoriaBus = New Telerik.WinControls.UI.RadDropDownList()
        Me.ttp = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmsTrabajoPrecio.SuspendLayout()
        Me.cmsFornituras.SuspendLayout()
        Me.cmsTrabajos.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.erpAdvertencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTodo.Panel1.SuspendLayout()
        Me.spcTodo.Panel2.SuspendLayout()
        Me.spcTodo.SuspendLayout()
        CType(Me.spcFiltrosDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcFiltrosDatos.Panel1.SuspendLayout()
        Me.spcFiltrosDatos.Panel2.SuspendLayout()
        Me.spcFiltrosDatos.SuspendLayout()
        CType(Me.spcDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcDatos.Panel1.SuspendLayout()
        Me.spcDatos.Panel2.SuspendLayout()
        Me.spcDatos.SuspendLayout()
        CType(Me.dgvTrabajos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spcAbm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcAbm.Panel1.SuspendLayout()
        Me.spcAbm.Panel2.SuspendLayout()
        Me.spcAbm.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.spcTrabajo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTrabajo.Panel1.SuspendLayout()
        Me.spcTrabajo.Panel2.SuspendLayout()
        Me.spcTrabajo.SuspendLayout()
        CType(Me.spcAbajo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcAbajo.Panel1.SuspendLayout()
        Me.spcAbajo.Panel2.SuspendLayout()
        Me.spcAbajo.SuspendLayout()
        CType(Me.pbxInfoListaPrecios, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTrabajoPrecio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxFornituras.SuspendLayout()
        CType(Me.dgvFornituras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.cmsTrabajosDlg.SuspendLayout()
        CType(Me.cbxRubrosBus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbxCategoriaBus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmsTrabajoPrecio
        '
        Me.cmsTrabajoPrecio.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAgregarPrecio, Me.btnAgregarPrecioRelacionada, Me.btnModificarPrecio, Me.btnEliminarPrecio})
        Me.cmsTrabajoPrecio.Name = "cmsTrabajo"
        Me.cmsTrabajoPrecio.Size = New System.Drawing.Size(235, 92)
        '
        'btnAgregarPrecio
        '
        Me.btnAgregarPrecio.Image = CType(resources.GetObject("btnAgregarPrecio.Image"), System.Drawing.Image)
        Me.btnAgregarPrecio.Name = "btnAgregarPrecio"
        Me.btnAgregarPrecio.Size = New System.Drawing.Size(234, 22)
        Me.btnAgregarPrecio.Text = "Agregar Variacion de Trabajo"
        '
        'btnAgregarPrecioRelacionada
        '
        Me.btnAgregarPrecioRelacionada.Name = "btnAgregarPrecioRelacionada"
        Me.btnAgregarPrecioRelacionada.Size = New System.Drawing.Size(234, 22)
        Me.btnAgregarPrecioRelacionada.Text = "Agregar Variacion Relacionada"
        Me.btnAgregarPrecioRelacionada.Visible = False
        '
        'btnModificarPrecio
        '
        Me.btnModificarPrecio.Image = CType(resources.GetObject("btnModificarPrecio.Image"), System.Drawing.Image)
        Me.btnModificarPrecio.Name = "btnModificarPrecio"
        Me.btnModificarPrecio.Size = New System.Drawing.Size(234, 22)
        Me.btnModificarPrecio.Text = "Modificar Variacion de Trabajo"
        '
        'btnEliminarPrecio
        '
        Me.btnEliminarPrecio.Image = CType(resources.GetObject("btnEliminarPrecio.Image"), System.Drawing.Image)
        Me.btnEliminarPrecio.Name = "btnEliminarPrecio"
        Me.btnEliminarPrecio.Size = New System.Drawing.Size(234, 22)
        Me.btnEliminarPrecio.Text = "Eliminar Variacion de Trabajo"
        '
        'cmsFornituras
        '
        Me.cmsFornituras.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAgregarFornitura, Me.btnQuitarFornitura, Me.btnAgregarFornTodos, Me.btnQuitarFornTodos})
        Me.cmsFornituras.Name = "cmsFornituras"
        Me.cmsFornituras.Size = New System.Drawing.Size(296, 92)
        '
        'btnAgregarFornitura
        '
        Me.btnAgregarFornitura.Image = CType(resources.GetObject("btnAgregarFornitura.Image"), System.Drawing.Image)
        Me.btnAgregarFornitura.Name = "btnAgregarFornitura"
        Me.btnAgregarFornitura.Size = New System.Drawing.Size(295, 22)
        Me.btnAgregarFornitura.Text = "Agregar Fornitura"
        '
        'btnQuitarFornitura
        '
        Me.btnQuitarFornitura.Image = CType(resources.GetObject("btnQuitarFornitura.Image"), System.Drawing.Image)
        Me.btnQuitarFornitura.Name = "btnQuitarFornitura"
        Me.btnQuitarFornitura.Size = New System.Drawing.Size(295, 22)
        Me.btnQuitarFornitura.Text = "Quitar Fornitura"
        '
        'btnAgregarFornTodos
        '
        Me.btnAgregarFornTodos.Name = "btnAgregarFornTodos"
        Me.btnAgregarFornTodos.Size = New System.Drawing.Size(295, 22)
        Me.btnAgregarFornTodos.Text = "Agregar a todas las variaciones del trabajo"
        '
        'btnQuitarFornTodos
        '
        Me.btnQuitarFornTodos.Name = "btnQuitarFornTodos"
        Me.btnQuitarFornTodos.Size = New System.Drawing.Size(295, 22)
        Me.btnQuitarFornTodos.Text = "Quitar de todas las variaciones del trabajo"
        '
        'cmsTrabajos
        '
        Me.cmsTrabajos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CambiarRubroToolStripMenuItem, Me.btnDuplicar, Me.CopiarToolStripMenuItem, Me.PegarToolStripMenuItem})
        Me.cmsTrabajos.Name = "ContextMenuStrip1"
        Me.cmsTrabajos.Size = New System.Drawing.Size(155, 92)
        '
        'CambiarRubroToolStripMenuItem
        '
        Me.CambiarRubroToolStripMenuItem.Name = "CambiarRubroToolStripMenuItem"
        Me.CambiarRubroToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CambiarRubroToolStripMenuItem.Text = "Cambiar Rubro"
        '
        'btnDuplicar
        '
        Me.btnDuplicar.Image = CType(resources.GetObject("btnDuplicar.Image"), System.Drawing.Image)
        Me.btnDuplicar.Name = "btnDuplicar"
        Me.btnDuplicar.Size = New System.Drawing.Size(154, 22)
        Me.btnDuplicar.Text = "Duplicar"
        '
        'CopiarToolStripMenuItem
        '
        Me.CopiarToolStripMenuItem.Image = CType(resources.GetObject("CopiarToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopiarToolStripMenuItem.Name = "CopiarToolStripMenuItem"
        Me.CopiarToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CopiarToolStripMenuItem.Text = "Copiar"
        '
        'PegarToolStripMenuItem
        '
        Me.PegarToolStripMenuItem.Image = CType(resources.GetObject("PegarToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PegarToolStripMenuItem.Name = "PegarToolStripMenuItem"
        Me.PegarToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.PegarToolStripMenuItem.Text = "Pegar"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripLabel3, Me.ToolStripLabel1, Me.txtTrabBus, Me.btnBuscar, Me.btnNuevo})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(826, 25)
        Me.ToolStrip1.TabIndex = 167
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Margin = New System.Windows.Forms.Padding(0, 1, 150, 2)
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(46, 22)
        Me.ToolStripLabel2.Text = "Rubro:"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Margin = New System.Windows.Forms.Padding(1, 1, 150, 2)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripLabel3.Text = "Tipo:"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(52, 22)
        Me.ToolStripLabel1.Text = "Detalle:"
        '
        'txtTrabBus
        '
        Me.txtTrabBus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTrabBus.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtTrabBus.Name = "txtTrabBus"
        Me.txtTrabBus.Size = New System.Drawing.Size(160, 25)
        Me.txtTrabBus.ToolTipText = "Buscar por: código, grupo, variación, rubro o tipo de trabajo"
        '
        'btnBuscar
        '
        Me.btnBuscar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(23, 22)
        '
        'btnNuevo
        '
        Me.btnNuevo.Image = CType(resources.GetObject("btnNuevo.Image"), System.Drawing.Image)
        Me.btnNuevo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNuevo.Name = "btnNuevo"
        Me.btnNuevo.Size = New System.Drawing.Size(63, 22)
        Me.btnNuevo.Text = "Nuevo"
        '
        'chkFiltroBaja
        '
        Me.chkFiltroBaja.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFiltroBaja.AutoSize = True
        Me.chkFiltroBaja.BackColor = System.Drawing.SystemColors.Control
        Me.chkFiltroBaja.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFiltroBaja.Location = New System.Drawing.Point(724, 5)
        Me.chkFiltroBaja.Name = "chkFiltroBaja"
        Me.chkFiltroBaja.Size = New System.Drawing.Size(96, 16)
        Me.chkFiltroBaja.TabIndex = 169
        Me.chkFiltroBaja.Text = "Dados de Baja"
        Me.chkFiltroBaja.UseVisualStyleBackColor = False
        '
        'erpAdvertencia
        '
        Me.erpAdvertencia.ContainerControl = Me
        Me.erpAdvertencia.Icon = CType(resources.GetObject("erpAdvertencia.Icon"), System.Drawing.Icon)
        '
        'spcTodo
        '
        Me.spcTodo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcTodo.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spcTodo.IsSplitterFixed = True
        Me.spcTodo.Location = New System.Drawing.Point(0, 25)
        Me.spcTodo.Name = "spcTodo"
        Me.spcTodo.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcTodo.Panel1
        '
        Me.spcTodo.Panel1.Controls.Add(Me.spcFiltrosDatos)
        '
        'spcTodo.Panel2
        '
        Me.spcTodo.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.spcTodo.Size = New System.Drawing.Size(826, 515)
        Me.spcTodo.SplitterDistance = 413
        Me.spcTodo.SplitterWidth = 8
        Me.spcTodo.TabIndex = 170
        '
        'spcFiltrosDatos
        '
        Me.spcFiltrosDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcFiltrosDatos.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcFiltrosDatos.IsSplitterFixed = True
        Me.spcFiltrosDatos.Location = New System.Drawing.Point(0, 0)
        Me.spcFiltrosDatos.Name = "spcFiltrosDatos"
        Me.spcFiltrosDatos.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcFiltrosDatos.Panel1
        '
        Me.spcFiltrosDatos.Panel1.Controls.Add(Me.chkFiltrarModelos)
        Me.spcFiltrosDatos.Panel1MinSize = 10
        '
        'spcFiltrosDatos.Panel2
        '
        Me.spcFiltrosDatos.Panel2.Controls.Add(Me.spcDatos)
        Me.spcFiltrosDatos.Size = New System.Drawing.Size(826, 413)
        Me.spcFiltrosDatos.SplitterDistance = 25
        Me.spcFiltrosDatos.SplitterWidth = 8
        Me.spcFiltrosDatos.TabIndex = 172
        '
        'chkFiltrarModelos
        '
        Me.chkFiltrarModelos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFiltrarModelos.AutoSize = True
        Me.chkFiltrarModelos.BackColor = System.Drawing.Color.Transparent
        Me.chkFiltrarModelos.ForeColor = System.Drawing.Color.White
        Me.chkFiltrarModelos.Location = New System.Drawing.Point(696, 3)
        Me.chkFiltrarModelos.Name = "chkFiltrarModelos"
        Me.chkFiltrarModelos.Size = New System.Drawing.Size(127, 17)
        Me.chkFiltrarModelos.TabIndex = 205
        Me.chkFiltrarModelos.Text = "Filtrar p/ modelo?"
        Me.chkFiltrarModelos.UseVisualStyleBackColor = False
        '
        'spcDatos
        '
        Me.spcDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcDatos.Location = New System.Drawing.Point(0, 0)
        Me.spcDatos.Name = "spcDatos"
        Me.spcDatos.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcDatos.Panel1
        '
        Me.spcDatos.Panel1.Controls.Add(Me.dgvTrabajos)
        '
        'spcDatos.Panel2
        '
        Me.spcDatos.Panel2.Controls.Add(Me.spcAbm)
        Me.spcDatos.Size = New System.Drawing.Size(826, 380)
        Me.spcDatos.SplitterDistance = 135
        Me.spcDatos.SplitterWidth = 8
        Me.spcDatos.TabIndex = 171
        '
        'dgvTrabajos
        '
        Me.dgvTrabajos.AllowUserToAddRows = False
        Me.dgvTrabajos.AllowUserToDeleteRows = False
        Me.dgvTrabajos.AllowUserToOrderColumns = True
        Me.dgvTrabajos.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvTrabajos.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTrabajos.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.dgvTrabajos.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTrabajos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colBaja, Me.colRubro, Me.colDescripcion, Me.colCategoria})
        Me.dgvTrabajos.ContextMenuStrip = Me.cmsTrabajos
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTrabajos.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTrabajos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTrabajos.Location = New System.Drawing.Point(0, 0)
        Me.dgvTrabajos.Name = "dgvTrabajos"
        Me.dgvTrabajos.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTrabajos.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvTrabajos.RowHeadersVisible = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvTrabajos.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvTrabajos.RowTemplate.Height = 24
        Me.dgvTrabajos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrabajos.Size = New System.Drawing.Size(826, 135)
        Me.dgvTrabajos.TabIndex = 49
        '
        'colBaja
        '
        Me.colBaja.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colBaja.DataPropertyName = "vBaja"
        Me.colBaja.HeaderText = "Baja"
        Me.colBaja.Name = "colBaja"
        Me.colBaja.ReadOnly = True
        Me.colBaja.Visible = False
        '
        'colRubro
        '
        Me.colRubro.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colRubro.DataPropertyName = "v_rubro_completo"
        Me.colRubro.HeaderText = "Rubro"
        Me.colRubro.Name = "colRubro"
        Me.colRubro.ReadOnly = True
        Me.colRubro.Width = 66
        '
        'colDescripcion
        '
        Me.colDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colDescripcion.DataPropertyName = "trabajo"
        Me.colDescripcion.HeaderText = "Grupo"
        Me.colDescripcion.Name = "colDescripcion"
        Me.colDescripcion.ReadOnly = True
        Me.colDescripcion.Width = 67
        '
        'colCategoria
        '
        Me.colCategoria.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCategoria.DataPropertyName = "vCategoria"
        Me.colCategoria.HeaderText = "Tipo de Trabajo"
        Me.colCategoria.Name = "colCategoria"
        Me.colCategoria.ReadOnly = True
        Me.colCategoria.Width = 121
        '
        'spcAbm
        '
        Me.spcAbm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcAbm.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcAbm.IsSplitterFixed = True
        Me.spcAbm.Location = New System.Drawing.Point(0, 0)
        Me.spcAbm.Name = "spcAbm"
        Me.spcAbm.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcAbm.Panel1
        '
        Me.spcAbm.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'spcAbm.Panel2
        '
        Me.spcAbm.Panel2.Controls.Add(Me.spcTrabajo)
        Me.spcAbm.Size = New System.Drawing.Size(826, 237)
        Me.spcAbm.SplitterDistance = 26
        Me.spcAbm.TabIndex = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AutoSize = False
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAgregarTrabajo, Me.btnModificarTrabajo, Me.btnEliminarTrabajo, Me.btnGuardar, Me.btnCancelar, Me.btnExportarExcel})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(826, 25)
        Me.ToolStrip2.TabIndex = 44
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnAgregarTrabajo
        '
        Me.btnAgregarTrabajo.ForeColor = System.Drawing.Color.Black
        Me.btnAgregarTrabajo.Image = CType(resources.GetObject("btnAgregarTrabajo.Image"), System.Drawing.Image)
        Me.btnAgregarTrabajo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAgregarTrabajo.Name = "btnAgregarTrabajo"
        Me.btnAgregarTrabajo.Size = New System.Drawing.Size(110, 22)
        Me.btnAgregarTrabajo.Text = "&Agregar Trabajo"
        '
        'btnModificarTrabajo
        '
        Me.btnModificarTrabajo.ForeColor = System.Drawing.Color.Black
        Me.btnModificarTrabajo.Image = CType(resources.GetObject("btnModificarTrabajo.Image"), System.Drawing.Image)
        Me.btnModificarTrabajo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnModificarTrabajo.Name = "btnModificarTrabajo"
        Me.btnModificarTrabajo.Size = New System.Drawing.Size(119, 22)
        Me.btnModificarTrabajo.Text = "&Modificar Trabajo"
        '
        'btnEliminarTrabajo
        '
        Me.btnEliminarTrabajo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEliminarTrabajo.Image = CType(resources.GetObject("btnEliminarTrabajo.Image"), System.Drawing.Image)
        Me.btnEliminarTrabajo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEliminarTrabajo.Name = "btnEliminarTrabajo"
        Me.btnEliminarTrabajo.Size = New System.Drawing.Size(111, 22)
        Me.btnEliminarTrabajo.Text = "&Eliminar Trabajo"
        '
        'btnGuardar
        '
        Me.btnGuardar.Image = CType(resources.GetObject("btnGuardar.Image"), System.Drawing.Image)
        Me.btnGuardar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(69, 22)
        Me.btnGuardar.Text = "Guardar"
        '
        'btnCancelar
        '
        Me.btnCancelar.ForeColor = System.Drawing.Color.Black
        Me.btnCancelar.Image = CType(resources.GetObject("btnCancelar.Image"), System.Drawing.Image)
        Me.btnCancelar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(73, 22)
        Me.btnCancelar.Text = "Cancelar"
        '
        'btnExportarExcel
        '
        Me.btnExportarExcel.Image = My.Resources.Resources.excel8
        Me.btnExportarExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportarExcel.Name = "btnExportarExcel"
        Me.btnExportarExcel.Size = New System.Drawing.Size(71, 22)
        Me.btnExportarExcel.Text = "Exportar"
        Me.btnExportarExcel.Visible = False
        '
        'spcTrabajo
        '
        Me.spcTrabajo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcTrabajo.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcTrabajo.IsSplitterFixed = True
        Me.spcTrabajo.Location = New System.Drawing.Point(0, 0)
        Me.spcTrabajo.Name = "spcTrabajo"
        Me.spcTrabajo.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcTrabajo.Panel1
        '
        Me.spcTrabajo.Panel1.Controls.Add(Me.txtTrabajo)
        Me.spcTrabajo.Panel1.Controls.Add(Me.Label2)
        Me.spcTrabajo.Panel1.Controls.Add(Me.cbxCategoria)
        Me.spcTrabajo.Panel1.Controls.Add(Me.Label5)
        Me.spcTrabajo.Panel1.Controls.Add(Me.cbxRubros)
        Me.spcTrabajo.Panel1.Controls.Add(Me.Label1)
        '
        'spcTrabajo.Panel2
        '
        Me.spcTrabajo.Panel2.Controls.Add(Me.spcAbajo)
        Me.spcTrabajo.Size = New System.Drawing.Size(826, 207)
        Me.spcTrabajo.SplitterDistance = 65
        Me.spcTrabajo.SplitterWidth = 8
        Me.spcTrabajo.TabIndex = 0
        '
        'txtTrabajo
        '
        Me.txtTrabajo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTrabajo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtTrabajo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtTrabajo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTrabajo.Location = New System.Drawing.Point(63, 35)
        Me.txtTrabajo.Name = "txtTrabajo"
        Me.txtTrabajo.Size = New System.Drawing.Size(751, 21)
        Me.txtTrabajo.TabIndex = 184
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(366, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 187
        Me.Label2.Text = "Tipo de Trabajo:"
        '
        'cbxCategoria
        '
        Me.cbxCategoria.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxCategoria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCategoria.DropDownWidth = 350
        Me.cbxCategoria.FormattingEnabled = True
        Me.cbxCategoria.Location = New System.Drawing.Point(474, 7)
        Me.cbxCategoria.Name = "cbxCategoria"
        Me.cbxCategoria.Size = New System.Drawing.Size(340, 21)
        Me.cbxCategoria.TabIndex = 183
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(11, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 186
        Me.Label5.Text = "Rubro:"
        '
        'cbxRubros
        '
        Me.cbxRubros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxRubros.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRubros.DropDownWidth = 450
        Me.cbxRubros.FormattingEnabled = True
        Me.cbxRubros.Location = New System.Drawing.Point(63, 8)
        Me.cbxRubros.Name = "cbxRubros"
        Me.cbxRubros.Size = New System.Drawing.Size(297, 21)
        Me.cbxRubros.TabIndex = 182
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(10, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 185
        Me.Label1.Text = "Grupo:"
        '
        'spcAbajo
        '
        Me.spcAbajo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcAbajo.Location = New System.Drawing.Point(0, 0)
        Me.spcAbajo.Name = "spcAbajo"
        '
        'spcAbajo.Panel1
        '
        Me.spcAbajo.Panel1.Controls.Add(Me.pbxInfoListaPrecios)
        Me.spcAbajo.Panel1.Controls.Add(Me.chkTPBaja)
        Me.spcAbajo.Panel1.Controls.Add(Me.dgvTrabajoPrecio)
        Me.spcAbajo.Panel1.Controls.Add(Me.lblListaPrecios)
        '
        'spcAbajo.Panel2
        '
        Me.spcAbajo.Panel2.Controls.Add(Me.gbxFornituras)
        Me.spcAbajo.Size = New System.Drawing.Size(826, 134)
        Me.spcAbajo.SplitterDistance = 479
        Me.spcAbajo.SplitterWidth = 8
        Me.spcAbajo.TabIndex = 178
        '
        'pbxInfoListaPrecios
        '
        Me.pbxInfoListaPrecios.Location = New System.Drawing.Point(12, 3)
        Me.pbxInfoListaPrecios.Name = "pbxInfoListaPrecios"
        Me.pbxInfoListaPrecios.Size = New System.Drawing.Size(19, 19)
        Me.pbxInfoListaPrecios.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxInfoListaPrecios.TabIndex = 187
        Me.pbxInfoListaPrecios.TabStop = False
        '
        'chkTPBaja
        '
        Me.chkTPBaja.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTPBaja.AutoSize = True
        Me.chkTPBaja.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTPBaja.ForeColor = System.Drawing.Color.White
        Me.chkTPBaja.Location = New System.Drawing.Point(380, 3)
        Me.chkTPBaja.Name = "chkTPBaja"
        Me.chkTPBaja.Size = New System.Drawing.Size(96, 16)
        Me.chkTPBaja.TabIndex = 170
        Me.chkTPBaja.Text = "Dados de Baja"
        Me.chkTPBaja.UseVisualStyleBackColor = False
        '
        'dgvTrabajoPrecio
        '
        Me.dgvTrabajoPrecio.AllowUserToAddRows = False
        Me.dgvTrabajoPrecio.AllowUserToDeleteRows = False
        Me.dgvTrabajoPrecio.AllowUserToOrderColumns = True
        Me.dgvTrabajoPrecio.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvTrabajoPrecio.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvTrabajoPrecio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTrabajoPrecio.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvTrabajoPrecio.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.dgvTrabajoPrecio.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTrabajoPrecio.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTPBaja, Me.colTPImagenes, Me.colTPRubro, Me.colTPTrabajoCat, Me.colTPGrupo, Me.colNroTrabajo, Me.colTPVariacion, Me.colTPMarca, Me.colTPSimboloMon, Me.colTPcosto, Me.colTPPrecio, Me.colTPCostoPesos, Me.colTPPrecioNeto, Me.colTPPrecioPesos, Me.colTPmoneda, Me.colTPListaPrecios})
        Me.dgvTrabajoPrecio.ContextMenuStrip = Me.cmsTrabajoPrecio
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTrabajoPrecio.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvTrabajoPrecio.Location = New System.Drawing.Point(24, 21)
        Me.dgvTrabajoPrecio.Name = "dgvTrabajoPrecio"
        Me.dgvTrabajoPrecio.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTrabajoPrecio.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvTrabajoPrecio.RowHeadersVisible = False
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvTrabajoPrecio.RowsDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvTrabajoPrecio.RowTemplate.Height = 24
        Me.dgvTrabajoPrecio.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrabajoPrecio.Size = New System.Drawing.Size(443, 110)
        Me.dgvTrabajoPrecio.TabIndex = 2
        '
        'colTPBaja
        '
        Me.colTPBaja.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTPBaja.DataPropertyName = "vBaja"
        Me.colTPBaja.HeaderText = "Baja"
        Me.colTPBaja.Name = "colTPBaja"
        Me.colTPBaja.ReadOnly = True
        Me.colTPBaja.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colTPBaja.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colTPBaja.Visible = False
        '
        'colTPImagenes
        '
        Me.colTPImagenes.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTPImagenes.DataPropertyName = "vImagenes"
        Me.colTPImagenes.HeaderText = ""
        Me.colTPImagenes.Name = "colTPImagenes"
        Me.colTPImagenes.ReadOnly = True
        Me.colTPImagenes.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colTPImagenes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colTPImagenes.Width = 19
        '
        'colTPRubro
        '
        Me.colTPRubro.DataPropertyName = "v_Rubro"
        Me.colTPRubro.HeaderText = "Rubro"
        Me.colTPRubro.Name = "colTPRubro"
        Me.colTPRubro.ReadOnly = True
        Me.colTPRubro.Visible = False
        Me.colTPRubro.Width = 66
        '
        'colTPTrabajoCat
        '
        Me.colTPTrabajoCat.DataPropertyName = "v_Categoria"
        Me.colTPTrabajoCat.HeaderText = "Trabajo"
        Me.colTPTrabajoCat.Name = "colTPTrabajoCat"
        Me.colTPTrabajoCat.ReadOnly = True
        Me.colTPTrabajoCat.Visible = False
        Me.colTPTrabajoCat.Width = 75
        '
        'colTPGrupo
        '
        Me.colTPGrupo.DataPropertyName = "vTrabajo"
        Me.colTPGrupo.HeaderText = "Grupo"
        Me.colTPGrupo.Name = "colTPGrupo"
        Me.colTPGrupo.ReadOnly = True
        Me.colTPGrupo.Visible = False
        Me.colTPGrupo.Width = 67
        '
        'colNroTrabajo
        '
        Me.colNroTrabajo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colNroTrabajo.DataPropertyName = "nro_trabajo"
        Me.colNroTrabajo.HeaderText = "Código"
        Me.colNroTrabajo.Name = "colNroTrabajo"
        Me.colNroTrabajo.ReadOnly = True
        Me.colNroTrabajo.Width = 72
        '
        'colTPVariacion
        '
        Me.colTPVariacion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTPVariacion.DataPropertyName = "observacion"
        Me.colTPVariacion.HeaderText = "Variaciones de Trabajo"
        Me.colTPVariacion.Name = "colTPVariacion"
        Me.colTPVariacion.ReadOnly = True
        Me.colTPVariacion.Width = 162
        '
        'colTPMarca
        '
        Me.colTPMarca.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTPMarca.DataPropertyName = "marca"
        Me.colTPMarca.HeaderText = "Características"
        Me.colTPMarca.Name = "colTPMarca"
        Me.colTPMarca.ReadOnly = True
        Me.colTPMarca.Width = 117
        '
        'colTPSimboloMon
        '
        Me.colTPSimboloMon.DataPropertyName = "vMonedaSimb"
        Me.colTPSimboloMon.HeaderText = ""
        Me.colTPSimboloMon.Name = "colTPSimboloMon"
        Me.colTPSimboloMon.ReadOnly = True
        Me.colTPSimboloMon.Width = 19
        '
        'colTPcosto
        '
        Me.colTPcosto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTPcosto.DataPropertyName = "costo"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N2"
        Me.colTPcosto.DefaultCellStyle = DataGridViewCellStyle7
        Me.colTPcosto.HeaderText = "Costo"
        Me.colTPcosto.Name = "colTPcosto"
        Me.colTPcosto.ReadOnly = True
        Me.colTPcosto.Width = 65
        '
        'colTPPrecio
        '
        Me.colTPPrecio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTPPrecio.DataPropertyName = "precio"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N2"
        Me.colTPPrecio.DefaultCellStyle = DataGridViewCellStyle9
        Me.colTPPrecio.HeaderText = "Precio"
        Me.colTPPrecio.Name = "colTPPrecio"
        Me.colTPPrecio.ReadOnly = True
        Me.colTPPrecio.Width = 67
        '
        'colTPCostoPesos
        '
        Me.colTPCostoPesos.DataPropertyName = "v_costoPesos"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "C2"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.colTPCostoPesos.DefaultCellStyle = DataGridViewCellStyle11
        Me.colTPCostoPesos.HeaderText = "Costo $"
        Me.colTPCostoPesos.Name = "colTPCostoPesos"
        Me.colTPCostoPesos.ReadOnly = True
        Me.colTPCostoPesos.Width = 76
        '
        'colTPPrecioNeto
        '
        Me.colTPPrecioNeto.DataPropertyName = "vPrecioSinIVA"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "C2"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.colTPPrecioNeto.DefaultCellStyle = DataGridViewCellStyle8
        Me.colTPPrecioNeto.HeaderText = "Neto $"
        Me.colTPPrecioNeto.Name = "colTPPrecioNeto"
        Me.colTPPrecioNeto.ReadOnly = True
        Me.colTPPrecioNeto.Width = 69
        '
        'colTPPrecioPesos
        '
        Me.colTPPrecioPesos.DataPropertyName = "v_precioPesos"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "C2"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.colTPPrecioPesos.DefaultCellStyle = DataGridViewCellStyle10
        Me.colTPPrecioPesos.HeaderText = "Precio $"
        Me.colTPPrecioPesos.Name = "colTPPrecioPesos"
        Me.colTPPrecioPesos.ReadOnly = True
        Me.colTPPrecioPesos.Width = 78
        '
        'colTPmoneda
        '
        Me.colTPmoneda.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colTPmoneda.DataPropertyName = "v_monedaTrabajo"
        Me.colTPmoneda.HeaderText = "Moneda"
        Me.colTPmoneda.Name = "colTPmoneda"
        Me.colTPmoneda.ReadOnly = True
        '
        'colTPListaPrecios
        '
        Me.colTPListaPrecios.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTPListaPrecios.DataPropertyName = "vListaPrecios"
        Me.colTPListaPrecios.HeaderText = "Lista de Precios"
        Me.colTPListaPrecios.Name = "colTPListaPrecios"
        Me.colTPListaPrecios.ReadOnly = True
        Me.colTPListaPrecios.Visible = False
        '
        'lblListaPrecios
        '
        Me.lblListaPrecios.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblListaPrecios.AutoEllipsis = True
        Me.lblListaPrecios.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblListaPrecios.ForeColor = System.Drawing.Color.White
        Me.lblListaPrecios.Location = New System.Drawing.Point(37, 5)
        Me.lblListaPrecios.Name = "lblListaPrecios"
        Me.lblListaPrecios.Size = New System.Drawing.Size(325, 13)
        Me.lblListaPrecios.TabIndex = 186
        Me.lblListaPrecios.Text = "Info sobre Lista de Precios"
        '
        'gbxFornituras
        '
        Me.gbxFornituras.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxFornituras.Controls.Add(Me.dgvFornituras)
        Me.gbxFornituras.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxFornituras.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxFornituras.Location = New System.Drawing.Point(6, 4)
        Me.gbxFornituras.Name = "gbxFornituras"
        Me.gbxFornituras.Size = New System.Drawing.Size(323, 127)
        Me.gbxFornituras.TabIndex = 176
        Me.gbxFornituras.TabStop = False
        Me.gbxFornituras.Text = "Fornituras"
        '
        'dgvFornituras
        '
        Me.dgvFornituras.AllowUserToAddRows = False
        Me.dgvFornituras.AllowUserToDeleteRows = False
        Me.dgvFornituras.AllowUserToResizeRows = False
        Me.dgvFornituras.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvFornituras.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvFornituras.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.dgvFornituras.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvFornituras.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFornituras.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FornituraDescripcion, Me.colFornituraCosto, Me.colFornituraPrecio})
        Me.dgvFornituras.ContextMenuStrip = Me.cmsFornituras
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFornituras.DefaultCellStyle = DataGridViewCellStyle13
        Me.dgvFornituras.Location = New System.Drawing.Point(6, 17)
        Me.dgvFornituras.MultiSelect = False
        Me.dgvFornituras.Name = "dgvFornituras"
        Me.dgvFornituras.ReadOnly = True
        Me.dgvFornituras.RowHeadersVisible = False
        Me.dgvFornituras.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFornituras.Size = New System.Drawing.Size(311, 107)
        Me.dgvFornituras.TabIndex = 0
        '
        'FornituraDescripcion
        '
        Me.FornituraDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.FornituraDescripcion.DataPropertyName = "v_FornituraDescripcion"
        Me.FornituraDescripcion.HeaderText = "Descripción"
        Me.FornituraDescripcion.Name = "FornituraDescripcion"
        Me.FornituraDescripcion.ReadOnly = True
        '
        'colFornituraCosto
        '
        Me.colFornituraCosto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colFornituraCosto.DataPropertyName = "v_FornituraCosto"
        Me.colFornituraCosto.HeaderText = "Costo"
        Me.colFornituraCosto.Name = "colFornituraCosto"
        Me.colFornituraCosto.ReadOnly = True
        Me.colFornituraCosto.Width = 65
        '
        'colFornituraPrecio
        '
        Me.colFornituraPrecio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colFornituraPrecio.DataPropertyName = "v_FornituraPrecio"
        Me.colFornituraPrecio.HeaderText = "Precio"
        Me.colFornituraPrecio.Name = "colFornituraPrecio"
        Me.colFornituraPrecio.ReadOnly = True
        Me.colFornituraPrecio.Width = 67
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnAceptar, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button1, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(645, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 29)
        Me.TableLayoutPanel1.TabIndex = 156
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAceptar.Location = New System.Drawing.Point(3, 3)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(78, 23)
        Me.btnAceptar.TabIndex = 0
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(88, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(78, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Cancelar"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cmsTrabajosDlg
        '
        Me.cmsTrabajosDlg.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModificarDlg})
        Me.cmsTrabajosDlg.Name = "cmsTrabajos"
        Me.cmsTrabajosDlg.Size = New System.Drawing.Size(126, 26)
        '
        'btnModificarDlg
        '
        Me.btnModificarDlg.Image = CType(resources.GetObject("btnModificarDlg.Image"), System.Drawing.Image)
        Me.btnModificarDlg.Name = "btnModificarDlg"
        Me.btnModificarDlg.Size = New System.Drawing.Size(125, 22)
        Me.btnModificarDlg.Text = "Modificar"
        '
        'cbxRubrosBus
        '
        Me.cbxRubrosBus.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cbxRubrosBus.Location = New System.Drawing.Point(53, 1)
        Me.cbxRubrosBus.Name = "cbxRubrosBus"
        '
        '
        '
        Me.cbxRubrosBus.RootElement.ControlBounds = New System.Drawing.Rectangle(53, 1, 125, 20)
        Me.cbxRubrosBus.RootElement.StretchVertically = True
        Me.cbxRubrosBus.Size = New System.Drawing.Size(150, 20)
        Me.cbxRubrosBus.TabIndex = 203
        '
        'cbxCategoriaBus
        '
        Me.cbxCategoriaBus.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cbxCategoriaBus.Location = New System.Drawing.Point(240, 1)
        Me.cbxCategoriaBus.Name = "cbxCategoriaBus"
        '
        '
        '
        Me.cbxCategoriaBus.RootElement.ControlBounds = New System.Drawing.Rectangle(240, 1, 125, 20)
        Me.cbxCategoriaBus.RootElement.StretchVertically = True
        Me.cbxCategoriaBus.Size = New System.Drawing.Size(150, 20)
        Me.cbxCategoriaBus.TabIndex = 204
        '
        'FrmTrabajo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(826, 540)
        Me.Controls.Add(Me.cbxCategoriaBus)
        Me.Controls.Add(Me.cbxRubrosBus)
        Me.Controls.Add(Me.spcTodo)
        Me.Controls.Add(Me.chkFiltroBaja)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(842, 511)
        Me.Name = "FrmTrabajo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trabajos, Costos y Precios"
        Me.cmsTrabajoPrecio.ResumeLayout(False)
        Me.cmsFornituras.ResumeLayout(False)
        Me.cmsTrabajos.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.erpAdvertencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.Panel1.ResumeLayout(False)
        Me.spcTodo.Panel2.ResumeLayout(False)
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.ResumeLayout(False)
        Me.spcFiltrosDatos.Panel1.ResumeLayout(False)
        Me.spcFiltrosDatos.Panel1.PerformLayout()
        Me.spcFiltrosDatos.Panel2.ResumeLayout(False)
        CType(Me.spcFiltrosDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcFiltrosDatos.ResumeLayout(False)
        Me.spcDatos.Panel1.ResumeLayout(False)
        Me.spcDatos.Panel2.ResumeLayout(False)
        CType(Me.spcDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcDatos.ResumeLayout(False)
        CType(Me.dgvTrabajos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcAbm.Panel1.ResumeLayout(False)
        Me.spcAbm.Panel2.ResumeLayout(False)
        CType(Me.spcAbm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcAbm.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.spcTrabajo.Panel1.ResumeLayout(False)
        Me.spcTrabajo.Panel1.PerformLayout()
        Me.spcTrabajo.Panel2.ResumeLayout(False)
        CType(Me.spcTrabajo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTrabajo.ResumeLayout(False)
        Me.spcAbajo.Panel1.ResumeLayout(False)
        Me.spcAbajo.Panel1.PerformLayout()
        Me.spcAbajo.Panel2.ResumeLayout(False)
        CType(Me.spcAbajo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcAbajo.ResumeLayout(False)
        CType(Me.pbxInfoListaPrecios, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTrabajoPrecio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxFornituras.ResumeLayout(False)
        CType(Me.dgvFornituras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.cmsTrabajosDlg.ResumeLayout(False)
        CType(Me.cbxRubrosBus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbxCategoriaBus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmsTrabajoPrecio As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnAgregarPrecio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnModificarPrecio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnBuscar As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtTrabBus As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmsFornituras As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnAgregarFornitura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnQuitarFornitura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAgregarFornTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnQuitarFornTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEliminarPrecio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsTrabajos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CambiarRubroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkFiltroBaja As System.Windows.Forms.CheckBox
    Friend WithEvents btnDuplicar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents erpAdvertencia As System.Windows.Forms.ErrorProvider
    Friend WithEvents dgvTrabajos As System.Windows.Forms.DataGridView
    Friend WithEvents colBaja As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colRubro As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCategoria As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAgregarTrabajo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnModificarTrabajo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEliminarTrabajo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGuardar As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancelar As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtTrabajo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxCategoria As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbxRubros As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents spcAbajo As System.Windows.Forms.SplitContainer
    Friend WithEvents chkTPBaja As System.Windows.Forms.CheckBox
    Friend WithEvents dgvTrabajoPrecio As System.Windows.Forms.DataGridView
    Friend WithEvents gbxFornituras As System.Windows.Forms.GroupBox
    Friend WithEvents dgvFornituras As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnNuevo As System.Windows.Forms.ToolStripButton
    Protected Friend WithEvents spcTodo As System.Windows.Forms.SplitContainer
    Protected Friend WithEvents spcDatos As System.Windows.Forms.SplitContainer
    Protected Friend WithEvents spcAbm As System.Windows.Forms.SplitContainer
    Protected Friend WithEvents spcTrabajo As System.Windows.Forms.SplitContainer
    Friend WithEvents FornituraDescripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFornituraCosto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFornituraPrecio As System.Windows.Forms.DataGridViewTextBoxColumn
    Protected Friend WithEvents cmsTrabajosDlg As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnModificarDlg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopiarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PegarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExportarExcel As System.Windows.Forms.ToolStripButton
    Private WithEvents cbxRubrosBus As Telerik.WinControls.UI.RadDropDownList
    Private WithEvents cbxCategoriaBus As Telerik.WinControls.UI.RadDropDownList

    Friend WithEvents chkFiltrarModelos As System.Windows.Forms.CheckBox
    Friend WithEvents spcFiltrosDatos As System.Windows.Forms.SplitContainer
    Friend WithEvents btnAgregarPrecioRelacionada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colTPBaja As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colTPImagenes As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colTPRubro As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPTrabajoCat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPGrupo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNroTrabajo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPVariacion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPMarca As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPSimboloMon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPcosto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPPrecio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPCostoPesos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPPrecioNeto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPPrecioPesos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPmoneda As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTPListaPrecios As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pbxInfoListaPrecios As System.Windows.Forms.PictureBox
    Friend WithEvents lblListaPrecios As System.Windows.Forms.Label
    Friend WithEvents ttp As System.Windows.Forms.ToolTip
End Class
