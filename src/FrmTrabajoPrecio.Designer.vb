<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTrabajoPrecio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTrabajoPrecio))
        Me.lblMonedaTit = New System.Windows.Forms.Label()
        Me.lblCosto = New System.Windows.Forms.Label()
        Me.cbxMonedas = New System.Windows.Forms.ComboBox()
        Me.lblUtilidad = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUtilidad = New System.Windows.Forms.TextBox()
        Me.txtCosto = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCodigo = New System.Windows.Forms.TextBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.gbxTrabajo = New System.Windows.Forms.GroupBox()
        Me.spcTodo = New System.Windows.Forms.SplitContainer()
        Me.txtNombre = New System.Windows.Forms.TextBox()
        Me.pnlCaracteristica = New System.Windows.Forms.Panel()
        Me.lblCaracteristicaDesc = New System.Windows.Forms.Label()
        Me.btnQuitarCaracteristica = New System.Windows.Forms.Button()
        Me.lblCaracteristica = New System.Windows.Forms.Label()
        Me.btnBuscarCaracteristica = New System.Windows.Forms.Button()
        Me.pbxCaracteristica = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.clbMarca = New System.Windows.Forms.CheckedListBox()
        Me.btnCuenta = New System.Windows.Forms.Button()
        Me.txtPrecioVta = New System.Windows.Forms.TextBox()
        Me.lblCuenta = New System.Windows.Forms.Label()
        Me.lblPrecioVta = New System.Windows.Forms.Label()
        Me.lblCuentaTit = New System.Windows.Forms.Label()
        Me.lblPrecio = New System.Windows.Forms.Label()
        Me.lblPorc = New System.Windows.Forms.Label()
        Me.cbxListaPrecios = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxTrabajo.SuspendLayout()
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTodo.Panel1.SuspendLayout()
        Me.spcTodo.Panel2.SuspendLayout()
        Me.spcTodo.SuspendLayout()
        Me.pnlCaracteristica.SuspendLayout()
        CType(Me.pbxCaracteristica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMonedaTit
        '
        Me.lblMonedaTit.AutoSize = True
        Me.lblMonedaTit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMonedaTit.ForeColor = System.Drawing.Color.White
        Me.lblMonedaTit.Location = New System.Drawing.Point(367, 46)
        Me.lblMonedaTit.Name = "lblMonedaTit"
        Me.lblMonedaTit.Size = New System.Drawing.Size(56, 13)
        Me.lblMonedaTit.TabIndex = 50
        Me.lblMonedaTit.Text = "Moneda:"
        '
        'lblCosto
        '
        Me.lblCosto.AutoEllipsis = True
        Me.lblCosto.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCosto.ForeColor = System.Drawing.Color.White
        Me.lblCosto.Location = New System.Drawing.Point(4, 74)
        Me.lblCosto.Name = "lblCosto"
        Me.lblCosto.Size = New System.Drawing.Size(94, 13)
        Me.lblCosto.TabIndex = 15
        Me.lblCosto.Text = "Costo:"
        Me.lblCosto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbxMonedas
        '
        Me.cbxMonedas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxMonedas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxMonedas.DropDownWidth = 200
        Me.cbxMonedas.FormattingEnabled = True
        Me.cbxMonedas.Location = New System.Drawing.Point(429, 43)
        Me.cbxMonedas.Name = "cbxMonedas"
        Me.cbxMonedas.Size = New System.Drawing.Size(121, 21)
        Me.cbxMonedas.TabIndex = 4
        '
        'lblUtilidad
        '
        Me.lblUtilidad.AutoSize = True
        Me.lblUtilidad.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUtilidad.ForeColor = System.Drawing.Color.White
        Me.lblUtilidad.Location = New System.Drawing.Point(201, 74)
        Me.lblUtilidad.Name = "lblUtilidad"
        Me.lblUtilidad.Size = New System.Drawing.Size(54, 13)
        Me.lblUtilidad.TabIndex = 14
        Me.lblUtilidad.Text = "Utilidad:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(41, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Nombre:"
        '
        'txtUtilidad
        '
        Me.txtUtilidad.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUtilidad.Location = New System.Drawing.Point(268, 71)
        Me.txtUtilidad.Name = "txtUtilidad"
        Me.txtUtilidad.Size = New System.Drawing.Size(74, 21)
        Me.txtUtilidad.TabIndex = 6
        '
        'txtCosto
        '
        Me.txtCosto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCosto.Location = New System.Drawing.Point(105, 71)
        Me.txtCosto.Name = "txtCosto"
        Me.txtCosto.Size = New System.Drawing.Size(76, 21)
        Me.txtCosto.TabIndex = 5
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(46, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Código:"
        '
        'txtCodigo
        '
        Me.txtCodigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCodigo.Location = New System.Drawing.Point(105, 43)
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.Size = New System.Drawing.Size(76, 21)
        Me.txtCodigo.TabIndex = 1
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.Location = New System.Drawing.Point(418, 316)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.btnAceptar.TabIndex = 0
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Location = New System.Drawing.Point(499, 316)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 1
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'gbxTrabajo
        '
        Me.gbxTrabajo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxTrabajo.Controls.Add(Me.spcTodo)
        Me.gbxTrabajo.Location = New System.Drawing.Point(12, 12)
        Me.gbxTrabajo.Name = "gbxTrabajo"
        Me.gbxTrabajo.Size = New System.Drawing.Size(562, 298)
        Me.gbxTrabajo.TabIndex = 55
        Me.gbxTrabajo.TabStop = False
        '
        'spcTodo
        '
        Me.spcTodo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcTodo.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcTodo.IsSplitterFixed = True
        Me.spcTodo.Location = New System.Drawing.Point(3, 17)
        Me.spcTodo.Name = "spcTodo"
        Me.spcTodo.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcTodo.Panel1
        '
        Me.spcTodo.Panel1.Controls.Add(Me.txtUtilidad)
        Me.spcTodo.Panel1.Controls.Add(Me.lblUtilidad)
        Me.spcTodo.Panel1.Controls.Add(Me.txtNombre)
        Me.spcTodo.Panel1.Controls.Add(Me.pnlCaracteristica)
        Me.spcTodo.Panel1.Controls.Add(Me.lblCosto)
        Me.spcTodo.Panel1.Controls.Add(Me.Label5)
        Me.spcTodo.Panel1.Controls.Add(Me.clbMarca)
        Me.spcTodo.Panel1.Controls.Add(Me.cbxMonedas)
        Me.spcTodo.Panel1.Controls.Add(Me.btnCuenta)
        Me.spcTodo.Panel1.Controls.Add(Me.lblMonedaTit)
        Me.spcTodo.Panel1.Controls.Add(Me.Label2)
        Me.spcTodo.Panel1.Controls.Add(Me.txtCosto)
        Me.spcTodo.Panel1.Controls.Add(Me.txtPrecioVta)
        Me.spcTodo.Panel1.Controls.Add(Me.txtCodigo)
        Me.spcTodo.Panel1.Controls.Add(Me.lblCuenta)
        Me.spcTodo.Panel1.Controls.Add(Me.lblPrecioVta)
        Me.spcTodo.Panel1.Controls.Add(Me.lblCuentaTit)
        Me.spcTodo.Panel1.Controls.Add(Me.lblPrecio)
        Me.spcTodo.Panel1.Controls.Add(Me.Label1)
        Me.spcTodo.Panel1.Controls.Add(Me.lblPorc)
        '
        'spcTodo.Panel2
        '
        Me.spcTodo.Panel2.Controls.Add(Me.cbxListaPrecios)
        Me.spcTodo.Panel2.Controls.Add(Me.Label3)
        Me.spcTodo.Size = New System.Drawing.Size(556, 278)
        Me.spcTodo.SplitterDistance = 235
        Me.spcTodo.TabIndex = 54
        '
        'txtNombre
        '
        Me.txtNombre.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNombre.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtNombre.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtNombre.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNombre.Location = New System.Drawing.Point(104, 15)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(446, 21)
        Me.txtNombre.TabIndex = 0
        '
        'pnlCaracteristica
        '
        Me.pnlCaracteristica.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCaracteristica.Controls.Add(Me.lblCaracteristicaDesc)
        Me.pnlCaracteristica.Controls.Add(Me.btnQuitarCaracteristica)
        Me.pnlCaracteristica.Controls.Add(Me.lblCaracteristica)
        Me.pnlCaracteristica.Controls.Add(Me.btnBuscarCaracteristica)
        Me.pnlCaracteristica.Controls.Add(Me.pbxCaracteristica)
        Me.pnlCaracteristica.Location = New System.Drawing.Point(3, 202)
        Me.pnlCaracteristica.Name = "pnlCaracteristica"
        Me.pnlCaracteristica.Size = New System.Drawing.Size(550, 30)
        Me.pnlCaracteristica.TabIndex = 10
        '
        'lblCaracteristicaDesc
        '
        Me.lblCaracteristicaDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCaracteristicaDesc.AutoEllipsis = True
        Me.lblCaracteristicaDesc.ForeColor = System.Drawing.Color.White
        Me.lblCaracteristicaDesc.Location = New System.Drawing.Point(224, 9)
        Me.lblCaracteristicaDesc.Name = "lblCaracteristicaDesc"
        Me.lblCaracteristicaDesc.Size = New System.Drawing.Size(317, 13)
        Me.lblCaracteristicaDesc.TabIndex = 2
        Me.lblCaracteristicaDesc.Text = "(Indique una imagen)"
        '
        'btnQuitarCaracteristica
        '
        Me.btnQuitarCaracteristica.Image = CType(resources.GetObject("btnQuitarCaracteristica.Image"), System.Drawing.Image)
        Me.btnQuitarCaracteristica.Location = New System.Drawing.Point(131, 3)
        Me.btnQuitarCaracteristica.Name = "btnQuitarCaracteristica"
        Me.btnQuitarCaracteristica.Size = New System.Drawing.Size(26, 26)
        Me.btnQuitarCaracteristica.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnQuitarCaracteristica, "Quitar Imagen/Color")
        Me.btnQuitarCaracteristica.UseVisualStyleBackColor = True
        '
        'lblCaracteristica
        '
        Me.lblCaracteristica.AutoSize = True
        Me.lblCaracteristica.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaracteristica.ForeColor = System.Drawing.Color.White
        Me.lblCaracteristica.Location = New System.Drawing.Point(5, 9)
        Me.lblCaracteristica.Name = "lblCaracteristica"
        Me.lblCaracteristica.Size = New System.Drawing.Size(92, 13)
        Me.lblCaracteristica.TabIndex = 15
        Me.lblCaracteristica.Tag = "caracteristica_id"
        Me.lblCaracteristica.Text = "Imagen/Color:"
        '
        'btnBuscarCaracteristica
        '
        Me.btnBuscarCaracteristica.Image = CType(resources.GetObject("btnBuscarCaracteristica.Image"), System.Drawing.Image)
        Me.btnBuscarCaracteristica.Location = New System.Drawing.Point(103, 3)
        Me.btnBuscarCaracteristica.Name = "btnBuscarCaracteristica"
        Me.btnBuscarCaracteristica.Size = New System.Drawing.Size(26, 26)
        Me.btnBuscarCaracteristica.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.btnBuscarCaracteristica, "Buscar Imagen/Color")
        Me.btnBuscarCaracteristica.UseVisualStyleBackColor = True
        '
        'pbxCaracteristica
        '
        Me.pbxCaracteristica.Location = New System.Drawing.Point(163, 3)
        Me.pbxCaracteristica.Name = "pbxCaracteristica"
        Me.pbxCaracteristica.Size = New System.Drawing.Size(55, 26)
        Me.pbxCaracteristica.TabIndex = 55
        Me.pbxCaracteristica.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(1, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Características:"
        '
        'clbMarca
        '
        Me.clbMarca.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbMarca.CheckOnClick = True
        Me.clbMarca.ColumnWidth = 140
        Me.clbMarca.FormattingEnabled = True
        Me.clbMarca.Location = New System.Drawing.Point(104, 99)
        Me.clbMarca.MultiColumn = True
        Me.clbMarca.Name = "clbMarca"
        Me.clbMarca.Size = New System.Drawing.Size(446, 100)
        Me.clbMarca.TabIndex = 9
        '
        'btnCuenta
        '
        Me.btnCuenta.Image = CType(resources.GetObject("btnCuenta.Image"), System.Drawing.Image)
        Me.btnCuenta.Location = New System.Drawing.Point(335, 39)
        Me.btnCuenta.Name = "btnCuenta"
        Me.btnCuenta.Size = New System.Drawing.Size(26, 26)
        Me.btnCuenta.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnCuenta, "Buscar cuenta")
        Me.btnCuenta.UseVisualStyleBackColor = True
        '
        'txtPrecioVta
        '
        Me.txtPrecioVta.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPrecioVta.Location = New System.Drawing.Point(268, 78)
        Me.txtPrecioVta.Name = "txtPrecioVta"
        Me.txtPrecioVta.Size = New System.Drawing.Size(74, 21)
        Me.txtPrecioVta.TabIndex = 6
        '
        'lblCuenta
        '
        Me.lblCuenta.AutoEllipsis = True
        Me.lblCuenta.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCuenta.ForeColor = System.Drawing.Color.White
        Me.lblCuenta.Location = New System.Drawing.Point(239, 46)
        Me.lblCuenta.Name = "lblCuenta"
        Me.lblCuenta.Size = New System.Drawing.Size(90, 13)
        Me.lblCuenta.TabIndex = 2
        Me.lblCuenta.Text = "(Seleccionar..)"
        '
        'lblPrecioVta
        '
        Me.lblPrecioVta.AutoSize = True
        Me.lblPrecioVta.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrecioVta.ForeColor = System.Drawing.Color.White
        Me.lblPrecioVta.Location = New System.Drawing.Point(181, 81)
        Me.lblPrecioVta.Name = "lblPrecioVta"
        Me.lblPrecioVta.Size = New System.Drawing.Size(74, 13)
        Me.lblPrecioVta.TabIndex = 14
        Me.lblPrecioVta.Text = "Precio Vta.:"
        '
        'lblCuentaTit
        '
        Me.lblCuentaTit.AutoSize = True
        Me.lblCuentaTit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCuentaTit.ForeColor = System.Drawing.Color.White
        Me.lblCuentaTit.Location = New System.Drawing.Point(187, 46)
        Me.lblCuentaTit.Name = "lblCuentaTit"
        Me.lblCuentaTit.Size = New System.Drawing.Size(53, 13)
        Me.lblCuentaTit.TabIndex = 53
        Me.lblCuentaTit.Text = "Cuenta:"
        '
        'lblPrecio
        '
        Me.lblPrecio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrecio.AutoEllipsis = True
        Me.lblPrecio.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrecio.ForeColor = System.Drawing.Color.White
        Me.lblPrecio.Location = New System.Drawing.Point(370, 75)
        Me.lblPrecio.Name = "lblPrecio"
        Me.lblPrecio.Size = New System.Drawing.Size(180, 17)
        Me.lblPrecio.TabIndex = 8
        Me.lblPrecio.Text = "Precio:"
        '
        'lblPorc
        '
        Me.lblPorc.AutoSize = True
        Me.lblPorc.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPorc.ForeColor = System.Drawing.Color.White
        Me.lblPorc.Location = New System.Drawing.Point(347, 75)
        Me.lblPorc.Name = "lblPorc"
        Me.lblPorc.Size = New System.Drawing.Size(19, 13)
        Me.lblPorc.TabIndex = 7
        Me.lblPorc.Text = "%"
        '
        'cbxListaPrecios
        '
        Me.cbxListaPrecios.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxListaPrecios.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxListaPrecios.FormattingEnabled = True
        Me.cbxListaPrecios.Location = New System.Drawing.Point(106, 8)
        Me.cbxListaPrecios.Name = "cbxListaPrecios"
        Me.cbxListaPrecios.Size = New System.Drawing.Size(255, 21)
        Me.cbxListaPrecios.TabIndex = 54
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(-1, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 13)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Lista de Precios:"
        '
        'FrmTrabajoPrecio
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(586, 349)
        Me.Controls.Add(Me.gbxTrabajo)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmTrabajoPrecio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Agregar Variacion de Trabajo"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxTrabajo.ResumeLayout(False)
        Me.spcTodo.Panel1.ResumeLayout(False)
        Me.spcTodo.Panel1.PerformLayout()
        Me.spcTodo.Panel2.ResumeLayout(False)
        Me.spcTodo.Panel2.PerformLayout()
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.ResumeLayout(False)
        Me.pnlCaracteristica.ResumeLayout(False)
        Me.pnlCaracteristica.PerformLayout()
        CType(Me.pbxCaracteristica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMonedaTit As Label
    Friend WithEvents lblCosto As Label
    Friend WithEvents cbxMonedas As ComboBox
    Friend WithEvents lblUtilidad As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtUtilidad As TextBox
    Friend WithEvents txtCosto As TextBox
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents Label1 As Label
    Friend WithEvents txtCodigo As TextBox
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnAceptar As Button
    Friend WithEvents gbxTrabajo As GroupBox
    Friend WithEvents clbMarca As CheckedListBox
    Friend WithEvents Label5 As Label
    Friend WithEvents lblPorc As Label
    Friend WithEvents lblPrecio As Label
    Friend WithEvents txtNombre As TextBox
    Friend WithEvents lblCaracteristica As Label
    Friend WithEvents pbxCaracteristica As PictureBox
    Friend WithEvents btnBuscarCaracteristica As Button
    Friend WithEvents btnQuitarCaracteristica As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents lblCaracteristicaDesc As Label
    Friend WithEvents pnlCaracteristica As Panel
    Friend WithEvents btnCuenta As Button
    Friend WithEvents lblCuenta As Label
    Friend WithEvents lblCuentaTit As Label
    Friend WithEvents spcTodo As SplitContainer
    Friend WithEvents Label3 As Label
    Friend WithEvents cbxListaPrecios As ComboBox
    Friend WithEvents txtPrecioVta As TextBox
    Friend WithEvents lblPrecioVta As Label
End Class
