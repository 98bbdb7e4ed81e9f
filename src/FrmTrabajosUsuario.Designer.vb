<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmTrabajosUsuario
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.spcTodo = New System.Windows.Forms.SplitContainer()
        Me.lblOrden = New System.Windows.Forms.Label()
        Me.lblUsuario = New System.Windows.Forms.Label()
        Me.cbxUsuario = New System.Windows.Forms.ComboBox()
        Me.btnAsignar = New System.Windows.Forms.Button()
        Me.btnNinguno = New System.Windows.Forms.Button()
        Me.btnTodos = New System.Windows.Forms.Button()
        Me.lklNinguno = New System.Windows.Forms.LinkLabel()
        Me.lklSinasignar = New System.Windows.Forms.LinkLabel()
        Me.lklTodos = New System.Windows.Forms.LinkLabel()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.clbTrabajos = New System.Windows.Forms.CheckedListBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcTodo.Panel1.SuspendLayout()
        Me.spcTodo.Panel2.SuspendLayout()
        Me.spcTodo.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.spcTodo.Panel1.Controls.Add(Me.lblOrden)
        Me.spcTodo.Panel1.Controls.Add(Me.lblUsuario)
        Me.spcTodo.Panel1.Controls.Add(Me.cbxUsuario)
        Me.spcTodo.Panel1.Controls.Add(Me.btnAsignar)
        '
        'spcTodo.Panel2
        '
        Me.spcTodo.Panel2.Controls.Add(Me.btnNinguno)
        Me.spcTodo.Panel2.Controls.Add(Me.btnTodos)
        Me.spcTodo.Panel2.Controls.Add(Me.lklNinguno)
        Me.spcTodo.Panel2.Controls.Add(Me.lklSinasignar)
        Me.spcTodo.Panel2.Controls.Add(Me.lklTodos)
        Me.spcTodo.Panel2.Controls.Add(Me.btnCancelar)
        Me.spcTodo.Panel2.Controls.Add(Me.btnAceptar)
        Me.spcTodo.Panel2.Controls.Add(Me.clbTrabajos)
        Me.spcTodo.Size = New System.Drawing.Size(615, 435)
        Me.spcTodo.SplitterDistance = 119
        Me.spcTodo.SplitterWidth = 8
        Me.spcTodo.TabIndex = 0
        '
        'lblOrden
        '
        Me.lblOrden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOrden.AutoEllipsis = True
        Me.lblOrden.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrden.Location = New System.Drawing.Point(12, 18)
        Me.lblOrden.Name = "lblOrden"
        Me.lblOrden.Size = New System.Drawing.Size(591, 18)
        Me.lblOrden.TabIndex = 1
        Me.lblOrden.Text = "Orden Nro: 0000-00000000"
        Me.lblOrden.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblUsuario
        '
        Me.lblUsuario.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUsuario.AutoSize = True
        Me.lblUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsuario.Location = New System.Drawing.Point(12, 57)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Size = New System.Drawing.Size(228, 18)
        Me.lblUsuario.TabIndex = 1
        Me.lblUsuario.Text = "Indique los trabjas realizados por:"
        '
        'cbxUsuario
        '
        Me.cbxUsuario.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbxUsuario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxUsuario.FormattingEnabled = True
        Me.cbxUsuario.Location = New System.Drawing.Point(12, 85)
        Me.cbxUsuario.Name = "cbxUsuario"
        Me.cbxUsuario.Size = New System.Drawing.Size(458, 24)
        Me.cbxUsuario.TabIndex = 0
        '
        'btnAsignar
        '
        Me.btnAsignar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAsignar.Location = New System.Drawing.Point(518, 85)
        Me.btnAsignar.Name = "btnAsignar"
        Me.btnAsignar.Size = New System.Drawing.Size(85, 23)
        Me.btnAsignar.TabIndex = 2
        Me.btnAsignar.Text = "&Asignar"
        Me.btnAsignar.UseVisualStyleBackColor = True
        '
        'btnNinguno
        '
        Me.btnNinguno.Location = New System.Drawing.Point(12, 296)
        Me.btnNinguno.Name = "btnNinguno"
        Me.btnNinguno.Size = New System.Drawing.Size(75, 23)
        Me.btnNinguno.TabIndex = 4
        Me.btnNinguno.Text = "Ninguno"
        Me.btnNinguno.UseVisualStyleBackColor = True
        '
        'btnTodos
        '
        Me.btnTodos.Location = New System.Drawing.Point(12, 270)
        Me.btnTodos.Name = "btnTodos"
        Me.btnTodos.Size = New System.Drawing.Size(75, 23)
        Me.btnTodos.TabIndex = 4
        Me.btnTodos.Text = "Todos"
        Me.btnTodos.UseVisualStyleBackColor = True
        '
        'lklNinguno
        '
        Me.lklNinguno.AutoSize = True
        Me.lklNinguno.Location = New System.Drawing.Point(128, 10)
        Me.lklNinguno.Name = "lklNinguno"
        Me.lklNinguno.Size = New System.Drawing.Size(47, 13)
        Me.lklNinguno.TabIndex = 3
        Me.lklNinguno.TabStop = True
        Me.lklNinguno.Text = "Ninguno"
        Me.ToolTip1.SetToolTip(Me.lklNinguno, "Desmarcar todos los trabajos")
        '
        'lklSinasignar
        '
        Me.lklSinasignar.AutoSize = True
        Me.lklSinasignar.Location = New System.Drawing.Point(59, 10)
        Me.lklSinasignar.Name = "lklSinasignar"
        Me.lklSinasignar.Size = New System.Drawing.Size(60, 13)
        Me.lklSinasignar.TabIndex = 3
        Me.lklSinasignar.TabStop = True
        Me.lklSinasignar.Text = "Sin Asignar"
        Me.ToolTip1.SetToolTip(Me.lklSinasignar, "Marcar los trabajos sin asignar")
        '
        'lklTodos
        '
        Me.lklTodos.AutoSize = True
        Me.lklTodos.Location = New System.Drawing.Point(11, 10)
        Me.lklTodos.Name = "lklTodos"
        Me.lklTodos.Size = New System.Drawing.Size(37, 13)
        Me.lklTodos.TabIndex = 3
        Me.lklTodos.TabStop = True
        Me.lklTodos.Text = "Todos"
        Me.ToolTip1.SetToolTip(Me.lklTodos, "Marcar todos los trabajos")
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Location = New System.Drawing.Point(519, 261)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(84, 23)
        Me.btnCancelar.TabIndex = 1
        Me.btnCancelar.Text = "&Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.Location = New System.Drawing.Point(428, 261)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(85, 23)
        Me.btnAceptar.TabIndex = 2
        Me.btnAceptar.Text = "&Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'clbTrabajos
        '
        Me.clbTrabajos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbTrabajos.CheckOnClick = True
        Me.clbTrabajos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clbTrabajos.FormattingEnabled = True
        Me.clbTrabajos.Location = New System.Drawing.Point(12, 33)
        Me.clbTrabajos.Name = "clbTrabajos"
        Me.clbTrabajos.Size = New System.Drawing.Size(591, 212)
        Me.clbTrabajos.TabIndex = 0
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FrmTrabajosUsuario
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 435)
        Me.Controls.Add(Me.spcTodo)
        Me.Name = "FrmTrabajosUsuario"
        Me.Text = "Trabajos Realizados"
        Me.spcTodo.Panel1.ResumeLayout(False)
        Me.spcTodo.Panel1.PerformLayout()
        Me.spcTodo.Panel2.ResumeLayout(False)
        Me.spcTodo.Panel2.PerformLayout()
        CType(Me.spcTodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcTodo.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents spcTodo As SplitContainer
    Friend WithEvents lblOrden As Label
    Friend WithEvents lblUsuario As Label
    Friend WithEvents cbxUsuario As ComboBox
    Friend WithEvents clbTrabajos As CheckedListBox
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnAceptar As Button
    Friend WithEvents lklNinguno As LinkLabel
    Friend WithEvents lklTodos As LinkLabel
    Friend WithEvents btnNinguno As Button
    Friend WithEvents btnTodos As Button
    Friend WithEvents btnAsignar As Button
    Friend WithEvents lklSinasignar As LinkLabel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ErrorProvider1 As ErrorProvider
End Class
