' Picks a fornitura from the shared catalogue list, hiding any whose id is in the list given to
' the constructor, and lets the user add or edit one. Grid selection keeps cls.Fornitura current.
' Agregar or Modificar stamps its row state and unlocks the edit group through Habilitar, and
' Guardar saves the fields inside a transaction and then rebinds the grid. A double-click or
' Aceptar returns the current row in Tag with DialogResult OK.
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports System.ComponentModel

Public Class DlgFornituras
    Private cls As New ClsServicios
    ''' <summary>
    ''' Ids listed here are hidden from the grid; the list stays empty when the constructor gets
    ''' Nothing.
    ''' </summary>
    Private blacklst As New List(Of fornitura)
    Sub New()
        InitializeComponent()
    End Sub

    Sub New(ByVal blackList As List(Of fornitura))
        InitializeComponent()
        ' Keeping the empty default means the Find filters in Load and Guardar never run on
        ' Nothing.
        If Not IsNothing(blackList) Then
            blacklst = blackList
        End If
    End Sub
    Private Sub DlgFornituras_Load(sender As Object, e As EventArgs) Handles Me.Load
        dgvFornituras.AutoGenerateColumns = False
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)

        ' Only items whose id matches no blacklst entry are shown; for example, blacklist ids {3}
        ' against catalogue ids {1,3,5} shows 1 and 5.
        dgvFornituras.DataSource = (From f As fornitura In ClsEnumerados.Instancia.lstFornituras Where blacklst.Find(Function(x) x.id = f.id) Is Nothing).ToList
        Habilitar(False)
    End Sub

    Private Sub btnAgregar_Click(sender As Object, e As EventArgs) Handles btnAgregar.Click
        cls.Fornitura = New fornitura
        ' "N" marks a new entity and "U" (set in Modificar) an update; the flag stays on the
        ' entity passed to PersistirFornitura.
        cls.Fornitura.EstadoFila = "N"c
        txtDescripcion.Text = ""
        txtCosto.Text = ""
        txtPrecio.Text = ""
        Habilitar(True)
    End Sub

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        ' Nothing when the grid has no current row, so there is nothing to edit.
        If IsNothing(cls.Fornitura) Then Exit Sub
        With cls.Fornitura
            .EstadoFila = "U"c
            txtDescripcion.Text = .descripcion
            txtCosto.Text = .costo
            txtPrecio.Text = .precio
        End With
        Habilitar(True)
    End Sub

    Private Sub dgvFornituras_SelectionChanged(sender As Object, e As EventArgs) Handles dgvFornituras.SelectionChanged
        ' Cancelar calls this to drop an unsaved new entity and go back to the selected row.
        If Not IsNothing(dgvFornituras.CurrentRow) Then cls.Fornitura = CType(dgvFornituras.CurrentRow.DataBoundItem, fornitura) Else cls.Fornitura = Nothing
    End Sub

    ''' <summary>
    ''' True enters edit mode and False browse mode; the edit group, Guardar and Cancelar always
    ''' take the opposite state to the grid and the other buttons.
    ''' </summary>
    Private Sub Habilitar(valor As Boolean)
        gbxFronitura.Enabled = valor
        btnGuardar.Enabled = valor
        btnCancelar.Enabled = valor

        btnAgregar.Enabled = Not valor
        btnModificar.Enabled = Not valor
        dgvFornituras.Enabled = Not valor

        btnAceptar.Enabled = Not valor
        btnCanc.Enabled = Not valor
    End Sub

    Private Sub dgvFornituras_DoubleClick(sender As Object, e As EventArgs) Handles dgvFornituras.DoubleClick
        If Not IsNothing(dgvFornituras.CurrentRow) Then
            ' The chosen entity reaches the caller through Tag.
            Me.Tag = dgvFornituras.CurrentRow.DataBoundItem
            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub dgvFornituras_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dgvFornituras.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then
            Me.Close()
        End If
    End Sub

    Private Sub txtCosto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPrecio.KeyPress, txtCosto.KeyPress
        e.KeyChar = contDecimal(sender, e.KeyChar, False, 2)
    End Sub

    Private Sub txt_Validating(sender As Object, e As CancelEventArgs) Handles txtPrecio.Validating, txtCosto.Validating, txtDescripcion.Validating
        ' Empty boxes are rejected only while the edit group is enabled, so focus can leave them
        ' freely in browse mode.
        If sender.Text.Length = 0 And gbxFronitura.Enabled Then
            ErrorProvider1.SetError(sender, "Campo obligatorio")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(sender, Nothing)
        End If
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        ' Runs the Validating handlers, and any empty field stops the save.
        If ValidateChildren() Then
            Habilitar(False)
            Dim isok As Boolean = False
            ' The transaction starts before the Try so that both Commit and Rollback have one to
            ' act on.
            cls.IniciarTrn()
            Try
                With cls.Fornitura
                    .descripcion = txtDescripcion.Text
                    .costo = txtCosto.Text
                    .precio = txtPrecio.Text

                    cls.PersistirFornitura()
                    cls.gettrn.Commit()
                    isok = True
                End With

            Catch ex As Exception
                cls.gettrn.Rollback()
                MessageBox.Show(ex.Message)
            End Try
            If isok Then
                MessageBox.Show(My.Resources.Resources.EXITO_GUARDAR, "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The shared list is set to Nothing before the grid is rebound from it.
                ClsEnumerados.Instancia.lstFornituras = Nothing
                dgvFornituras.DataSource = Nothing
                dgvFornituras.DataSource = (From f As fornitura In ClsEnumerados.Instancia.lstFornituras Where blacklst.Find(Function(x) x.id = f.id) Is Nothing).ToList

            End If
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' Passing Nothing works because the handler ignores its arguments.
        dgvFornituras_SelectionChanged(Nothing, Nothing)
        txtDescripcion.Text = ""
        txtCosto.Text = ""
        txtPrecio.Text = ""
        Habilitar(False)
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' Reuses the double-click path, so both ways return the row identically.
        dgvFornituras_DoubleClick(Nothing, Nothing)
    End Sub

    Private Sub btnCanc_Click(sender As Object, e As EventArgs) Handles btnCanc.Click
        Me.Close()
    End Sub
End Class
