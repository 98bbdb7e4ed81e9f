<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEnvioOrden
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
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEnvioOrden))
    Me.Label3 = New System.Windows.Forms.Label()
    Me.lblMensaje = New System.Windows.Forms.Label()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.btnCancelar = New System.Windows.Forms.Button()
    Me.btnAceptar = New System.Windows.Forms.Button()
    Me.gbxOrden = New System.Windows.Forms.GroupBox()
    Me.txtDetalleOrden = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.rlcMateriales = New Telerik.WinControls.UI.RadListControl()
    Me.rlcTrabajos = New Telerik.WinControls.UI.RadListControl()
    Me.gbxEnvios = New System.Windows.Forms.GroupBox()
    Me.pnlEnvios = New System.Windows.Forms.Panel()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.RadListControl1 = New Telerik.WinControls.UI.RadListControl()
    Me.RadListControl2 = New Telerik.WinControls.UI.RadListControl()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.RadListControl4 = New Telerik.WinControls.UI.RadListControl()
    Me.RadListControl3 = New Telerik.WinControls.UI.RadListControl()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.TableLayoutPanel1.SuspendLayout()
    Me.gbxOrden.SuspendLayout()
    CType(Me.rlcMateriales, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.rlcTrabajos, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.gbxEnvios.SuspendLayout()
    Me.pnlEnvios.SuspendLayout()
    Me.Panel2.SuspendLayout()
    CType(Me.RadListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RadListControl2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel1.SuspendLayout()
    CType(Me.RadListControl4, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RadListControl3, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Label3
    '
    Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.Color.Gainsboro
    Me.Label3.Location = New System.Drawing.Point(21, 44)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(726, 40)
    Me.Label3.TabIndex = 203
    Me.Label3.Text = "Arrastre los trabajos y materiales disponibles al envío que corresponda. Recuerde " &
    "que podrá modificar los datos de un envío ANTES de que éste sea recibido."
    '
    'lblMensaje
    '
    Me.lblMensaje.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblMensaje.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblMensaje.ForeColor = System.Drawing.Color.LightSteelBlue
    Me.lblMensaje.Location = New System.Drawing.Point(18, 20)
    Me.lblMensaje.Name = "lblMensaje"
    Me.lblMensaje.Size = New System.Drawing.Size(711, 28)
    Me.lblMensaje.TabIndex = 204
    Me.lblMensaje.Text = "Indique los trabajos y materiales de cada envío realizado."
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel1.ColumnCount = 2
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.btnCancelar, 1, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.btnAceptar, 0, 0)
    Me.TableLayoutPanel1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(585, 449)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 1
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 29)
    Me.TableLayoutPanel1.TabIndex = 197
    '
    'btnCancelar
    '
    Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancelar.Location = New System.Drawing.Point(88, 3)
    Me.btnCancelar.Name = "btnCancelar"
    Me.btnCancelar.Size = New System.Drawing.Size(79, 23)
    Me.btnCancelar.TabIndex = 18
    Me.btnCancelar.Text = "Cancelar"
    Me.btnCancelar.UseVisualStyleBackColor = True
    '
    'btnAceptar
    '
    Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnAceptar.Location = New System.Drawing.Point(3, 3)
    Me.btnAceptar.Name = "btnAceptar"
    Me.btnAceptar.Size = New System.Drawing.Size(79, 23)
    Me.btnAceptar.TabIndex = 17
    Me.btnAceptar.Text = "Aceptar"
    Me.btnAceptar.UseVisualStyleBackColor = True
    '
    'gbxOrden
    '
    Me.gbxOrden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.gbxOrden.Controls.Add(Me.txtDetalleOrden)
    Me.gbxOrden.Controls.Add(Me.Label2)
    Me.gbxOrden.Controls.Add(Me.Label1)
    Me.gbxOrden.Controls.Add(Me.rlcMateriales)
    Me.gbxOrden.Controls.Add(Me.rlcTrabajos)
    Me.gbxOrden.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.gbxOrden.Location = New System.Drawing.Point(21, 97)
    Me.gbxOrden.Name = "gbxOrden"
    Me.gbxOrden.Size = New System.Drawing.Size(264, 339)
    Me.gbxOrden.TabIndex = 205
    Me.gbxOrden.TabStop = False
    Me.gbxOrden.Text = "Orden Nro: "
    '
    'txtDetalleOrden
    '
    Me.txtDetalleOrden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtDetalleOrden.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
    Me.txtDetalleOrden.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.txtDetalleOrden.ForeColor = System.Drawing.Color.White
    Me.txtDetalleOrden.Location = New System.Drawing.Point(14, 20)
    Me.txtDetalleOrden.Multiline = True
    Me.txtDetalleOrden.Name = "txtDetalleOrden"
    Me.txtDetalleOrden.ReadOnly = True
    Me.txtDetalleOrden.Size = New System.Drawing.Size(235, 50)
    Me.txtDetalleOrden.TabIndex = 211
    '
    'Label2
    '
    Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Label2.AutoSize = True
    Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.Label2.Location = New System.Drawing.Point(12, 208)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(132, 13)
    Me.Label2.TabIndex = 208
    Me.Label2.Text = "Materiales sin Asignar"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.Label1.Location = New System.Drawing.Point(10, 72)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(124, 13)
    Me.Label1.TabIndex = 209
    Me.Label1.Text = "Trabajos sin Asignar"
    '
    'rlcMateriales
    '
    Me.rlcMateriales.AllowDrop = True
    Me.rlcMateriales.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.rlcMateriales.AutoScroll = True
    Me.rlcMateriales.CaseSensitiveSort = True
    Me.rlcMateriales.FitItemsToSize = False
    Me.rlcMateriales.ItemHeight = 18
    Me.rlcMateriales.Location = New System.Drawing.Point(14, 229)
    Me.rlcMateriales.Name = "rlcMateriales"
    Me.rlcMateriales.Size = New System.Drawing.Size(235, 95)
    Me.rlcMateriales.TabIndex = 206
    Me.rlcMateriales.Text = "RadListControl1"
    '
    'rlcTrabajos
    '
    Me.rlcTrabajos.AllowDrop = True
    Me.rlcTrabajos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.rlcTrabajos.AutoScroll = True
    Me.rlcTrabajos.CaseSensitiveSort = True
    Me.rlcTrabajos.FitItemsToSize = False
    Me.rlcTrabajos.ItemHeight = 18
    Me.rlcTrabajos.Location = New System.Drawing.Point(14, 92)
    Me.rlcTrabajos.Name = "rlcTrabajos"
    Me.rlcTrabajos.Size = New System.Drawing.Size(235, 104)
    Me.rlcTrabajos.TabIndex = 207
    Me.rlcTrabajos.Text = "RadListControl1"
    '
    'gbxEnvios
    '
    Me.gbxEnvios.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.gbxEnvios.Controls.Add(Me.pnlEnvios)
    Me.gbxEnvios.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.gbxEnvios.Location = New System.Drawing.Point(302, 97)
    Me.gbxEnvios.Name = "gbxEnvios"
    Me.gbxEnvios.Size = New System.Drawing.Size(453, 339)
    Me.gbxEnvios.TabIndex = 206
    Me.gbxEnvios.TabStop = False
    Me.gbxEnvios.Text = "Envíos"
    '
    'pnlEnvios
    '
    Me.pnlEnvios.AutoScroll = True
    Me.pnlEnvios.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
    Me.pnlEnvios.Controls.Add(Me.Label4)
    Me.pnlEnvios.Controls.Add(Me.Label5)
    Me.pnlEnvios.Controls.Add(Me.Panel2)
    Me.pnlEnvios.Controls.Add(Me.Panel1)
    Me.pnlEnvios.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlEnvios.Location = New System.Drawing.Point(3, 17)
    Me.pnlEnvios.Name = "pnlEnvios"
    Me.pnlEnvios.Size = New System.Drawing.Size(447, 319)
    Me.pnlEnvios.TabIndex = 199
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.Label4.Location = New System.Drawing.Point(25, -2)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(168, 13)
    Me.Label4.TabIndex = 211
    Me.Label4.Text = "Envío a Taller 20 - 28/04/12"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.Label5.Location = New System.Drawing.Point(23, 154)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(161, 13)
    Me.Label5.TabIndex = 210
    Me.Label5.Text = "Envío a Taller 5 - 04/05/12"
    '
    'Panel2
    '
    Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel2.Controls.Add(Me.RadListControl1)
    Me.Panel2.Controls.Add(Me.RadListControl2)
    Me.Panel2.Location = New System.Drawing.Point(6, 160)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(436, 147)
    Me.Panel2.TabIndex = 178
    '
    'RadListControl1
    '
    Me.RadListControl1.CaseSensitiveSort = True
    Me.RadListControl1.ItemHeight = 18
    Me.RadListControl1.Location = New System.Drawing.Point(248, 22)
    Me.RadListControl1.Name = "RadListControl1"
    Me.RadListControl1.Size = New System.Drawing.Size(168, 101)
    Me.RadListControl1.TabIndex = 176
    Me.RadListControl1.Text = "RadListControl1"
    '
    'RadListControl2
    '
    Me.RadListControl2.CaseSensitiveSort = True
    Me.RadListControl2.ItemHeight = 18
    Me.RadListControl2.Location = New System.Drawing.Point(19, 22)
    Me.RadListControl2.Name = "RadListControl2"
    Me.RadListControl2.Size = New System.Drawing.Size(209, 101)
    Me.RadListControl2.TabIndex = 175
    Me.RadListControl2.Text = "RadListControl1"
    '
    'Panel1
    '
    Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel1.Controls.Add(Me.RadListControl4)
    Me.Panel1.Controls.Add(Me.RadListControl3)
    Me.Panel1.Location = New System.Drawing.Point(6, 4)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(436, 147)
    Me.Panel1.TabIndex = 178
    '
    'RadListControl4
    '
    Me.RadListControl4.CaseSensitiveSort = True
    Me.RadListControl4.ItemHeight = 18
    Me.RadListControl4.Location = New System.Drawing.Point(248, 22)
    Me.RadListControl4.Name = "RadListControl4"
    Me.RadListControl4.Size = New System.Drawing.Size(168, 101)
    Me.RadListControl4.TabIndex = 176
    Me.RadListControl4.Text = "RadListControl1"
    '
    'RadListControl3
    '
    Me.RadListControl3.CaseSensitiveSort = True
    Me.RadListControl3.ItemHeight = 18
    Me.RadListControl3.Location = New System.Drawing.Point(19, 22)
    Me.RadListControl3.Name = "RadListControl3"
    Me.RadListControl3.Size = New System.Drawing.Size(209, 101)
    Me.RadListControl3.TabIndex = 175
    Me.RadListControl3.Text = "RadListControl1"
    '
    'FrmEnvioOrden
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
    Me.ClientSize = New System.Drawing.Size(765, 488)
    Me.Controls.Add(Me.gbxEnvios)
    Me.Controls.Add(Me.gbxOrden)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.lblMensaje)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ForeColor = System.Drawing.Color.White
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "FrmEnvioOrden"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Detalle de Envíos - Orden Nro: "
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.gbxOrden.ResumeLayout(False)
    Me.gbxOrden.PerformLayout()
    CType(Me.rlcMateriales, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.rlcTrabajos, System.ComponentModel.ISupportInitialize).EndInit()
    Me.gbxEnvios.ResumeLayout(False)
    Me.pnlEnvios.ResumeLayout(False)
    Me.pnlEnvios.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    CType(Me.RadListControl1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RadListControl2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Panel1.ResumeLayout(False)
    CType(Me.RadListControl4, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RadListControl3, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblMensaje As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents gbxOrden As System.Windows.Forms.GroupBox
    Friend WithEvents txtDetalleOrden As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rlcMateriales As Telerik.WinControls.UI.RadListControl
    Friend WithEvents rlcTrabajos As Telerik.WinControls.UI.RadListControl
    Friend WithEvents gbxEnvios As System.Windows.Forms.GroupBox
    Friend WithEvents pnlEnvios As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RadListControl1 As Telerik.WinControls.UI.RadListControl
    Friend WithEvents RadListControl2 As Telerik.WinControls.UI.RadListControl
    Friend WithEvents RadListControl4 As Telerik.WinControls.UI.RadListControl
    Friend WithEvents RadListControl3 As Telerik.WinControls.UI.RadListControl
    Friend WithEvents Label4 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents rlcLista As Telerik.WinControls.UI.RadListControl
End Class
