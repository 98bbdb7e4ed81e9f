<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgOrdenMaterial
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgOrdenMaterial))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.gbxMaterial = New System.Windows.Forms.GroupBox()
        Me.pbxAutorizarUtilidad = New System.Windows.Forms.PictureBox()
        Me.lblCoeficiente = New System.Windows.Forms.Label()
        Me.lblImporte = New System.Windows.Forms.Label()
        Me.cbxPertenece = New System.Windows.Forms.ComboBox()
        Me.lblTitCoeficiente = New System.Windows.Forms.Label()
        Me.txtCoeficiente = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbxMateriales = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblTitImporte = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCantidad = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxMaterial.SuspendLayout()
        CType(Me.pbxAutorizarUtilidad, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(205, 150)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(132, 29)
        Me.TableLayoutPanel1.TabIndex = 170
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.Location = New System.Drawing.Point(70, 3)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(58, 23)
        Me.btnCancelar.TabIndex = 251
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAceptar.Location = New System.Drawing.Point(4, 3)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(58, 23)
        Me.btnAceptar.TabIndex = 241
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'gbxMaterial
        '
        Me.gbxMaterial.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxMaterial.Controls.Add(Me.pbxAutorizarUtilidad)
        Me.gbxMaterial.Controls.Add(Me.lblCoeficiente)
        Me.gbxMaterial.Controls.Add(Me.lblImporte)
        Me.gbxMaterial.Controls.Add(Me.cbxPertenece)
        Me.gbxMaterial.Controls.Add(Me.lblTitCoeficiente)
        Me.gbxMaterial.Controls.Add(Me.txtCoeficiente)
        Me.gbxMaterial.Controls.Add(Me.Label4)
        Me.gbxMaterial.Controls.Add(Me.cbxMateriales)
        Me.gbxMaterial.Controls.Add(Me.Label3)
        Me.gbxMaterial.Controls.Add(Me.lblTitImporte)
        Me.gbxMaterial.Controls.Add(Me.Label1)
        Me.gbxMaterial.Controls.Add(Me.Label2)
        Me.gbxMaterial.Controls.Add(Me.txtCantidad)
        Me.gbxMaterial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxMaterial.Location = New System.Drawing.Point(13, 13)
        Me.gbxMaterial.Name = "gbxMaterial"
        Me.gbxMaterial.Size = New System.Drawing.Size(320, 131)
        Me.gbxMaterial.TabIndex = 171
        Me.gbxMaterial.TabStop = False
        Me.gbxMaterial.Text = "Material"
        '
        'pbxAutorizarUtilidad
        '
        Me.pbxAutorizarUtilidad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxAutorizarUtilidad.Image = CType(resources.GetObject("pbxAutorizarUtilidad.Image"), System.Drawing.Image)
        Me.pbxAutorizarUtilidad.Location = New System.Drawing.Point(291, 79)
        Me.pbxAutorizarUtilidad.Name = "pbxAutorizarUtilidad"
        Me.pbxAutorizarUtilidad.Size = New System.Drawing.Size(16, 16)
        Me.pbxAutorizarUtilidad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbxAutorizarUtilidad.TabIndex = 190
        Me.pbxAutorizarUtilidad.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbxAutorizarUtilidad, "Autorizar cambio de utilidad")
        '
        'lblCoeficiente
        '
        Me.lblCoeficiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCoeficiente.AutoSize = True
        Me.lblCoeficiente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoeficiente.ForeColor = System.Drawing.Color.White
        Me.lblCoeficiente.Location = New System.Drawing.Point(235, 78)
        Me.lblCoeficiente.Name = "lblCoeficiente"
        Me.lblCoeficiente.Size = New System.Drawing.Size(39, 13)
        Me.lblCoeficiente.TabIndex = 187
        Me.lblCoeficiente.Text = "Coef:"
        '
        'lblImporte
        '
        Me.lblImporte.AutoSize = True
        Me.lblImporte.ForeColor = System.Drawing.Color.White
        Me.lblImporte.Location = New System.Drawing.Point(79, 108)
        Me.lblImporte.Name = "lblImporte"
        Me.lblImporte.Size = New System.Drawing.Size(67, 13)
        Me.lblImporte.TabIndex = 189
        Me.lblImporte.Text = "$.................."
        '
        'cbxPertenece
        '
        Me.cbxPertenece.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxPertenece.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxPertenece.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxPertenece.FormattingEnabled = True
        Me.cbxPertenece.Location = New System.Drawing.Point(82, 48)
        Me.cbxPertenece.Name = "cbxPertenece"
        Me.cbxPertenece.Size = New System.Drawing.Size(226, 21)
        Me.cbxPertenece.TabIndex = 188
        '
        'lblTitCoeficiente
        '
        Me.lblTitCoeficiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitCoeficiente.AutoSize = True
        Me.lblTitCoeficiente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitCoeficiente.ForeColor = System.Drawing.Color.White
        Me.lblTitCoeficiente.Location = New System.Drawing.Point(190, 78)
        Me.lblTitCoeficiente.Name = "lblTitCoeficiente"
        Me.lblTitCoeficiente.Size = New System.Drawing.Size(39, 13)
        Me.lblTitCoeficiente.TabIndex = 187
        Me.lblTitCoeficiente.Text = "Coef:"
        '
        'txtCoeficiente
        '
        Me.txtCoeficiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCoeficiente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCoeficiente.Location = New System.Drawing.Point(235, 74)
        Me.txtCoeficiente.Name = "txtCoeficiente"
        Me.txtCoeficiente.Size = New System.Drawing.Size(46, 21)
        Me.txtCoeficiente.TabIndex = 186
        Me.txtCoeficiente.Text = "2,2"
        Me.txtCoeficiente.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtCoeficiente.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(19, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 185
        Me.Label4.Text = "Material:"
        '
        'cbxMateriales
        '
        Me.cbxMateriales.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxMateriales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxMateriales.FormattingEnabled = True
        Me.cbxMateriales.Location = New System.Drawing.Point(82, 21)
        Me.cbxMateriales.Name = "cbxMateriales"
        Me.cbxMateriales.Size = New System.Drawing.Size(226, 21)
        Me.cbxMateriales.TabIndex = 177
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(48, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 13)
        Me.Label3.TabIndex = 184
        Me.Label3.Text = "De:"
        '
        'lblTitImporte
        '
        Me.lblTitImporte.AutoSize = True
        Me.lblTitImporte.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitImporte.ForeColor = System.Drawing.Color.White
        Me.lblTitImporte.Location = New System.Drawing.Point(18, 108)
        Me.lblTitImporte.Name = "lblTitImporte"
        Me.lblTitImporte.Size = New System.Drawing.Size(58, 13)
        Me.lblTitImporte.TabIndex = 182
        Me.lblTitImporte.Text = "Importe:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(138, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 181
        Me.Label1.Text = "(gr)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(13, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 181
        Me.Label2.Text = "Cantidad:"
        '
        'txtCantidad
        '
        Me.txtCantidad.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCantidad.Location = New System.Drawing.Point(82, 75)
        Me.txtCantidad.Name = "txtCantidad"
        Me.txtCantidad.Size = New System.Drawing.Size(50, 21)
        Me.txtCantidad.TabIndex = 178
        Me.txtCantidad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DlgOrdenMaterial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(343, 191)
        Me.Controls.Add(Me.gbxMaterial)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(287, 188)
        Me.Name = "DlgOrdenMaterial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Materiales"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxMaterial.ResumeLayout(False)
        Me.gbxMaterial.PerformLayout()
        CType(Me.pbxAutorizarUtilidad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnAceptar As Button
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents gbxMaterial As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cbxMateriales As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents lblTitImporte As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtCantidad As TextBox
    Friend WithEvents lblTitCoeficiente As Label
    Friend WithEvents txtCoeficiente As TextBox
    Friend WithEvents cbxPertenece As ComboBox
    Friend WithEvents lblImporte As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblCoeficiente As Label
    Friend WithEvents pbxAutorizarUtilidad As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
