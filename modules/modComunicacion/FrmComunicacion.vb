''' <summary>
''' Writes or confirms a communication line: its motive (among those of the party: CLIENTE,
''' PROVEEDOR, INTERNA), its rating and its text. On Aceptar the line goes back in Tag; with
''' guardar it is also saved (with its communication) in a transaction of its own.
''' </summary>
Public Class FrmComunicacion
    Inherits Form

    Private ReadOnly linea As comunicacion_linea
    Private ReadOnly guardar As Boolean
    Private ReadOnly cboMotivo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "descripcion"}
    Private ReadOnly cboValoracion As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly txtObservaciones As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Height = 160}

    Public Sub New(lineaCom As comunicacion_linea, pertenece As String, Optional guardar As Boolean = True, Optional elegirMotivo As Boolean = True)
        linea = lineaCom
        Me.guardar = guardar
        Text = "Comunicación - " & pertenece
        Size = New Size(520, 380)
        StartPosition = FormStartPosition.CenterParent
        Dim contacto = If(linea.Entidad IsNot Nothing AndAlso linea.Entidad.id > 0, linea.Entidad, linea.Comunicacion?.Entidad)
        Dim t = Tabla()
        Fila(t, "Contacto:", New Label With {.Text = Nombre(contacto), .AutoSize = True})
        Fila(t, "Motivo:", cboMotivo)
        Fila(t, "Valoración:", cboValoracion)
        Fila(t, "Observaciones:", txtObservaciones)
        Controls.Add(t)
        Controls.Add(Botones(Me, AddressOf Aceptar))

        ' The line's motive and the active ones of the party below or beside it (all of the party where it has none).
        Dim motivos = EntidadBase.Lista(Of motivo)("WHERE t.id = @p1 OR (t.activo = 1 AND t.pertenece IN (@p0, '') AND (@p1 = 0 OR t.motivo_padre_id = @p1 OR " &
            "t.motivo_padre_id = (SELECT m.motivo_padre_id FROM motivo m WHERE m.id = @p1))) ORDER BY t.orden, t.descripcion", ClsVariablesSesion.Instancia.getConn, pertenece, linea.motivo_id)
        cboMotivo.DataSource = motivos
        cboMotivo.SelectedItem = motivos.Find(Function(m) m.id = linea.motivo_id)
        cboMotivo.Enabled = elegirMotivo OrElse linea.motivo_id = 0
        cboValoracion.Items.AddRange(ClsEnumerados.Instancia.lst_Valoracion_Com_Linea.Cast(Of Object).ToArray)
        cboValoracion.SelectedItem = If(linea.valoracion <> "", linea.valoracion, ClsEnumerados.Instancia.lst_Valoracion_Com_Linea.LastOrDefault)
        txtObservaciones.Text = linea.observaciones
    End Sub

    Private Sub Aceptar()
        Dim mot = TryCast(cboMotivo.SelectedItem, motivo)
        If mot Is Nothing Then
            MessageBox.Show("Indique el motivo de la comunicación.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If txtObservaciones.Text.Trim = "" Then
            MessageBox.Show("Escriba el texto de la comunicación.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        linea.motivo_id = mot.id
        linea.MotivoLinea = mot
        linea.valoracion = CStr(cboValoracion.SelectedItem)
        linea.observaciones = txtObservaciones.Text.Trim
        If linea.usuario_id = 0 Then linea.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
        If guardar Then
            Dim cls As New ClsComunicacion With {.Comunicacion_linea = linea}
            If Not UIComun.Guardar(Sub() cls.PersistirComunicacion(0)) Then Return
        End If
        Tag = linea
        DialogResult = DialogResult.OK
    End Sub

End Class
