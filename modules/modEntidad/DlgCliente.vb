''' <summary>Finds a client by name, company name or document (or enters a new one) and returns the chosen one in Tag.</summary>
Public Class DlgCliente
    Inherits Form

    Private ReadOnly txtBuscar As New TextBox With {.Width = 260}
    Private ReadOnly dgvClientes As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        Text = "Buscar cliente"
        Size = New Size(640, 440)
        StartPosition = FormStartPosition.CenterParent
        Dim arriba As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        Dim btnBuscar As New Button With {.Text = "Buscar"}
        Dim btnNuevo As New Button With {.Text = "Nuevo..."}
        arriba.Controls.AddRange({New Label With {.Text = "Nombre / documento:", .AutoSize = True, .Anchor = AnchorStyles.Left}, txtBuscar, btnBuscar, btnNuevo})
        ' Each entry is a property name and a column header, separated by "|".
        For Each c In {"ApeyNom|Cliente", "documento|Documento", "telefono|Teléfono", "email|E-mail"}
            Dim p = c.Split("|"c)
            dgvClientes.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = p(0), .HeaderText = p(1)})
        Next
        Controls.Add(dgvClientes)
        Controls.Add(arriba)
        Controls.Add(Botones(Me, AddressOf Aceptar))
        ' Enter runs a search, not Aceptar.
        AcceptButton = btnBuscar
        AddHandler btnBuscar.Click, Sub() Buscar()
        ' On opening, the empty text becomes "%%", so the first 500 clients are shown.
        AddHandler Load, Sub() Buscar()
        AddHandler btnNuevo.Click, AddressOf Nuevo
        ' A double click on the header row (RowIndex -1) is ignored.
        AddHandler dgvClientes.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then Aceptar()
    End Sub

    Private Sub Buscar()
        ' Wrapping the text in % matches it anywhere. Any % or _ the user types also acts as a
        ' LIKE wildcard.
        Dim texto = "%" & txtBuscar.Text.Trim & "%"
        ' All four fields are joined with spaces, so "Perez Juan" matches a surname followed by a
        ' name.
        dgvClientes.DataSource = EntidadBase.Lista(Of cliente)("WHERE CONCAT_WS(' ', tp.apellido, tp.nombre, tp.razon_social, tp.documento) LIKE @p0 ORDER BY tp.apellido, tp.nombre, tp.razon_social LIMIT 500",
                                                               ClsVariablesSesion.Instancia.getConn, texto)
    End Sub

    Private Sub Nuevo(sender As Object, e As EventArgs)
        Using frm As New FrmAsociado(New cliente)
            ' If the new client is cancelled, the grid is left as it was.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim cli = CType(frm.Tag, cliente)
            ' The grid then shows only the new client, so it becomes the current row that Aceptar
            ' returns.
            dgvClientes.DataSource = New List(Of cliente) From {cli}
        End Using
    End Sub

    Private Sub Aceptar()
        If dgvClientes.CurrentRow Is Nothing Then
            MessageBox.Show("Elija un cliente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' DataBoundItem is the cliente bound to the row.
        Tag = dgvClientes.CurrentRow.DataBoundItem
        DialogResult = DialogResult.OK
    End Sub

End Class
