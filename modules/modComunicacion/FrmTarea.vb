''' <summary>
''' Creates a task of a category for a party (a client or a workshop), tied to a communication
''' line: what to do, when, its priority and who is responsible. With guardar it is saved in a
''' transaction of its own; the task goes back in Tag.
''' </summary>
Public Class FrmTarea
    Inherits Form

    Private ReadOnly linea As comunicacion_linea
    Private ReadOnly guardar As Boolean
    Private ReadOnly entidad As entidad
    Private ReadOnly categoriaId As Integer
    Private ReadOnly txtDescripcion As New TextBox With {.Multiline = True, .Height = 60}
    Private ReadOnly dtpFecha As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy HH:mm"}
    ''' <summary>
    ''' Priority runs from 1 to 10 and starts at 5.
    ''' </summary>
    Private ReadOnly nudPrioridad As New NumericUpDown With {.Minimum = 1, .Maximum = 10, .Value = 5}
    Private ReadOnly cboResponsable As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "login"}
    Private ReadOnly txtTelefono As New TextBox
    Private ReadOnly txtObservaciones As New TextBox With {.Multiline = True, .Height = 60}

    Public Sub New(lineaCom As comunicacion_linea, guardar As Boolean, responsable As usuario, ent As entidad, tareaCategoriaId As Integer)
        linea = lineaCom
        Me.guardar = guardar
        entidad = ent
        categoriaId = tareaCategoriaId
        Text = "Nueva tarea - " & Nombre(ent)
        Size = New Size(480, 400)
        StartPosition = FormStartPosition.CenterParent
        Dim t = Tabla()
        Fila(t, "Tarea:", txtDescripcion)
        Fila(t, "Fecha:", dtpFecha)
        Fila(t, "Prioridad:", nudPrioridad)
        Fila(t, "Responsable:", cboResponsable)
        Fila(t, "Teléfono:", txtTelefono)
        Fila(t, "Observaciones:", txtObservaciones)
        Controls.Add(t)
        Controls.Add(Botones(Me, AddressOf Aceptar))

        ' The task's date starts at the current date and time.
        dtpFecha.Value = ClsMain.FechaHora
        Dim usuarios = EntidadBase.Lista(Of usuario)("WHERE t.activo = 1 ORDER BY t.login", ClsVariablesSesion.Instancia.getConn)
        cboResponsable.DataSource = usuarios
        ' Without a responsable, the session's user is proposed.
        Dim idResp = If(responsable?.id, ClsVariablesSesion.Instancia.Usuario.id)
        ' If that user is not among the active ones, nothing is selected, and Aceptar will ask for
        ' one.
        cboResponsable.SelectedItem = usuarios.Find(Function(u) u.id = idResp)
        txtTelefono.Text = If(ent?.v_telefonos, "")
    End Sub

    Private Sub Aceptar()
        Dim resp = TryCast(cboResponsable.SelectedItem, usuario)
        If txtDescripcion.Text.Trim = "" OrElse resp Is Nothing Then
            MessageBox.Show("Indique la tarea y su responsable.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim tar As New tarea
        With tar
            .descripcion = txtDescripcion.Text.Trim
            .observaciones = txtObservaciones.Text.Trim
            .prioridad = CInt(nudPrioridad.Value)
            ' fecha_hora is when the task is recorded. fecha_hora_tarea is when it is due.
            .fecha_hora = ClsMain.FechaHora
            .fecha_hora_tarea = dtpFecha.Value
            .estado = "INICIADA"
            .Entidad = entidad
            ' ent must be given, since its id is read here without a check.
            .entidad_id = entidad.id
            .telefono_contacto = txtTelefono.Text.Trim
            ' Takes the line's id as it stands at this moment.
            .comunicacion_linea_id = linea.id
            .usuario_id_registro = ClsVariablesSesion.Instancia.Usuario.id
            .usuario_id_responsable = resp.id
            .tarea_categoria_id = categoriaId
        End With
        ' Without guardar the task is only returned in Tag. If saving fails, the dialog stays
        ' open.
        If guardar AndAlso Not UIComun.Guardar(Sub() tar.Insert(ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.getTrn)) Then Return
        ' Sets the line's task list to Nothing, so the list it held from before this task is not
        ' kept.
        linea.lst_Tarea = Nothing
        Tag = tar
        DialogResult = DialogResult.OK
    End Sub

End Class
