''' <summary>
''' Base of the pick-from-a-list dialogs of the module: a search box, a grid, Aceptar (F5 or a
''' double click) and Cancelar (F10 or Esc). Aceptar puts Resultado() in Tag and closes with OK when
''' it is not Nothing.
''' </summary>
Public Class DlgLista
    Inherits Form

    ''' <summary>
    ''' Enter in this box runs Buscar again, so derived dialogs read its text as the search term
    ''' each time.
    ''' </summary>
    Protected WithEvents txtBuscar As New TextBox With {.Dock = DockStyle.Top}
    ''' <summary>
    ''' The grid is read-only with full-row selection, so Resultado can take the bound item of
    ''' CurrentRow or the SelectedRows as a whole.
    ''' </summary>
    Protected WithEvents dgv As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    ''' <summary>
    ''' With right-to-left flow, the first control added sits at the right edge, so Cancelar ends up
    ''' rightmost and Aceptar just to its left.
    ''' </summary>
    Protected pnlBotones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
    Protected WithEvents btnAceptar As New Button With {.Text = "Aceptar (F5)", .Width = 110}
    ''' <summary>
    ''' Its DialogResult of Cancel closes the modal dialog on click without running any code of this
    ''' class.
    ''' </summary>
    Protected WithEvents btnCancelar As New Button With {.Text = "Cancelar (F10)", .Width = 110, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Size = New Size(760, 480)
        StartPosition = FormStartPosition.CenterParent
        ' KeyPreview lets the form's KeyDown see F5 and F10 even while the grid or the search box
        ' has focus.
        KeyPreview = True
        pnlBotones.Controls.AddRange({btnCancelar, btnAceptar})
        ' Docking is laid out from the back of the z-order, and controls added first are in front.
        ' So the top box and the bottom panel take their space first, and the grid (Fill) takes
        ' what remains.
        Controls.AddRange({dgv, txtBuscar, pnlBotones})
        ' Esc works like Cancelar.
        CancelButton = btnCancelar
    End Sub

    ''' <summary>Fills the grid from the search text.</summary>
    Protected Overridable Sub Buscar()
    End Sub

    ''' <summary>What Aceptar returns in Tag (Nothing keeps the dialog open).</summary>
    Protected Overridable Function Resultado() As Object
        ' On an empty grid this returns Nothing, and btnAceptar_Click then leaves the dialog open.
        Return If(dgv.CurrentRow Is Nothing, Nothing, dgv.CurrentRow.DataBoundItem)
    End Function

    Private Sub DlgLista_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The first search waits until Shown, so a derived constructor has already set its fields
        ' and txtBuscar text before Buscar reads them.
        Buscar()
    End Sub

    Private Sub txtBuscar_KeyDown(sender As Object, e As KeyEventArgs) Handles txtBuscar.KeyDown
        ' SuppressKeyPress keeps the Enter key from reaching the single-line box after it has
        ' started the search.
        If e.KeyCode = Keys.Enter Then e.SuppressKeyPress = True : Buscar()
    End Sub

    ''' <summary>
    ''' Aceptar, a double click on a cell, the F5 key and derived Buscar methods (called with
    ''' Nothing arguments) all end here.
    ''' </summary>
    Protected Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click, dgv.CellDoubleClick
        Dim r = Resultado()
        If r IsNot Nothing Then
            Tag = r
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub DlgLista_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then btnAceptar_Click(Nothing, Nothing)
        ' F10 cancels directly, without asking Resultado.
        If e.KeyCode = Keys.F10 Then DialogResult = DialogResult.Cancel : Close()
    End Sub

    ''' <summary>Adds a text column bound to a property.</summary>
    Protected Function Columna(propiedad As String, titulo As String, Optional formato As String = "") As DataGridViewTextBoxColumn
        Dim c As New DataGridViewTextBoxColumn With {.DataPropertyName = propiedad, .HeaderText = titulo, .Name = "col" & propiedad}
        c.DefaultCellStyle.Format = formato
        ' Automatic columns are turned off so that, once DataSource is set, only the columns added
        ' through this method appear.
        dgv.AutoGenerateColumns = False
        dgv.Columns.Add(c)
        Return c
    End Function

End Class

''' <summary>Asks for a quantity between 0 and a maximum (whole or with decimals).</summary>
Public Class FrmCantidad
    Inherits Form

    Private nud As New NumericUpDown With {.Left = 12, .Top = 60, .Width = 150}

    Public Sub New(texto As String, titulo As String, valor As Decimal, maximo As Decimal, decimales As Boolean)
        Text = titulo
        Size = New Size(380, 170)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ' Two decimal places when decimals are allowed, whole numbers otherwise.
        nud.DecimalPlaces = If(decimales, 2, 0)
        ' A maximo of zero or less means no real limit. For example, Pedir(..., 5, 0, ...) allows
        ' up to 999999999.
        nud.Maximum = If(maximo > 0, maximo, 999999999D)
        ' The start value is clamped into range. For example, valor 12 with maximo 5 starts at 5,
        ' and valor -3 starts at 0.
        nud.Value = Math.Max(0D, Math.Min(valor, nud.Maximum))
        Dim ok As New Button With {.Text = "Aceptar", .Left = 180, .Top = 58, .DialogResult = DialogResult.OK}
        Dim cancelar As New Button With {.Text = "Cancelar", .Left = 265, .Top = 58, .DialogResult = DialogResult.Cancel}
        Controls.AddRange({New Label With {.Text = texto, .Left = 12, .Top = 8, .Width = 350, .Height = 45}, nud, ok, cancelar})
        AcceptButton = ok
        CancelButton = cancelar
    End Sub

    Public ReadOnly Property Cantidad As Decimal
        Get
            Return nud.Value
        End Get
    End Property

    ''' <summary>The quantity entered, or 0 when cancelled.</summary>
    Public Shared Function Pedir(texto As String, titulo As String, valor As Decimal, maximo As Decimal, decimales As Boolean) As Decimal
        Using f As New FrmCantidad(texto, titulo, valor, maximo, decimales)
            If f.ShowDialog() = DialogResult.OK Then Return f.Cantidad
        End Using
        ' A cancel and an entered 0 both return 0, and callers such as
        ' DlgProductoExistencias.Resultado treat 0 as giving up.
        Return 0
    End Function

End Class

''' <summary>Asks for a text.</summary>
Public Class FrmTexto
    Inherits Form

    Private txt As New TextBox With {.Left = 12, .Top = 35, .Width = 440, .Height = 80, .Multiline = True}

    ''' <summary>The text entered, or Nothing when cancelled.</summary>
    Public Shared Function Pedir(titulo As String, texto As String, valor As String) As String
        Using f As New FrmTexto With {.Text = titulo, .Size = New Size(480, 200), .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterParent}
            Dim ok As New Button With {.Text = "Aceptar", .Left = 290, .Top = 122, .DialogResult = DialogResult.OK}
            Dim cancelar As New Button With {.Text = "Cancelar", .Left = 377, .Top = 122, .DialogResult = DialogResult.Cancel}
            f.txt.Text = valor
            f.Controls.AddRange({New Label With {.Text = texto, .Left = 12, .Top = 10, .Width = 440}, f.txt, ok, cancelar})
            f.CancelButton = cancelar
            ' The text comes back trimmed, and a cancel returns Nothing, which callers such as
            ' btnSituacion_Click use to tell it apart from text that was cleared.
            If f.ShowDialog() = DialogResult.OK Then Return f.txt.Text.Trim
        End Using
        Return Nothing
    End Function

End Class
