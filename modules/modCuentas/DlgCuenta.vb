''' <summary>Picks an account (cuenta) of the chart of accounts; the one chosen is returned in Tag with DialogResult.OK.</summary>
Public Class DlgCuenta
    Inherits Form

    Private ReadOnly txtFiltro As New TextBox With {.Bounds = New Rectangle(60, 12, 368, 22)}
    Private ReadOnly lstCuentas As New ListBox With {.Bounds = New Rectangle(12, 42, 416, 280), .DisplayMember = "descripcion"}
    Private ReadOnly cuentas As List(Of cuenta)

    Public Sub New()
        Text = "Seleccionar cuenta"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ' Every account is read once, ordered by codigo then id. Filtering then works on this list
        ' in memory.
        cuentas = EntidadBase.Lista(Of cuenta)("ORDER BY t.codigo, t.id", ClsVariablesSesion.Instancia.getConn)
        Dim btnAceptar As New Button With {.Text = "Aceptar", .Bounds = New Rectangle(242, 332, 90, 28)}
        Dim btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(338, 332, 90, 28)}
        Controls.Add(New Label With {.Text = "Buscar:", .AutoSize = True, .Location = New Point(12, 15)})
        Controls.AddRange({txtFiltro, lstCuentas, btnAceptar, btnCancelar})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
        ClientSize = New Size(440, 372)
        ' Shows codigo and descripcion together, in place of the DisplayMember alone.
        AddHandler lstCuentas.Format, Sub(s, e) e.Value = CType(e.ListItem, cuenta).codigo & "  " & CType(e.ListItem, cuenta).descripcion
        AddHandler txtFiltro.TextChanged, Sub() Filtrar(txtFiltro.Text)
        AddHandler btnAceptar.Click, Sub() Elegir()
        AddHandler lstCuentas.DoubleClick, Sub() Elegir()
        ' IndexOf with an empty string returns 0, so every account is listed at first.
        Filtrar("")
    End Sub

    ''' <summary>Shows the accounts whose code or description holds the text.</summary>
    Public Sub Filtrar(texto As String)
        lstCuentas.Items.Clear()
        ' Matches against codigo, a space and descripcion, ignoring case. So "1.1 caja" finds code
        ' 1.1 with description Caja.
        lstCuentas.Items.AddRange(cuentas.Where(Function(c) (c.codigo & " " & c.descripcion).IndexOf(texto, StringComparison.CurrentCultureIgnoreCase) >= 0).ToArray)
        ' The first match is preselected, so Enter picks it.
        If lstCuentas.Items.Count > 0 Then lstCuentas.SelectedIndex = 0
    End Sub

    Private Sub Elegir()
        ' With an empty list, nothing is chosen and the dialog stays open.
        If lstCuentas.SelectedItem Is Nothing Then Return
        Tag = lstCuentas.SelectedItem
        DialogResult = DialogResult.OK
    End Sub

End Class
