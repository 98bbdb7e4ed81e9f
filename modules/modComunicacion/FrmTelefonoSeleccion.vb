''' <summary>
''' Picks phone numbers of a party (the default ones come checked); Tag gets the chosen ones as a
''' List(Of String) of area code and number (the party's own mobile and phone are offered too).
''' With seleccionUnica only one can be chosen.
''' </summary>
Public Class FrmTelefonoSeleccion
    Inherits Form

    Private ReadOnly clbTelefonos As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}

    Public Sub New(telefonos As List(Of telefono), ent As entidad, seleccionUnica As Boolean)
        Text = "Teléfonos de " & Nombre(ent)
        Size = New Size(360, 300)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(clbTelefonos)
        Controls.Add(Botones(Me, AddressOf Aceptar))
        For Each t In If(telefonos, New List(Of telefono))
            clbTelefonos.Items.Add(t.cod_area & t.numero, t.vAdicPredeterminado AndAlso (Not seleccionUnica OrElse clbTelefonos.CheckedItems.Count = 0))
        Next
        ' The party's own mobile and phone, where they are not among the listed ones.
        For Each n In {ent?.celular, ent?.telefono}.Select(Function(x) System.Text.RegularExpressions.Regex.Replace(If(x, ""), "[^\d+]", ""))
            If n <> "" AndAlso Not clbTelefonos.Items.Contains(n) Then clbTelefonos.Items.Add(n, False)
        Next
        If seleccionUnica Then
            AddHandler clbTelefonos.ItemCheck, Sub(s, e)
                                                   If e.NewValue <> CheckState.Checked Then Return
                                                   For Each i In clbTelefonos.CheckedIndices.Cast(Of Integer).Where(Function(x) x <> e.Index).ToList
                                                       clbTelefonos.SetItemChecked(i, False)
                                                   Next
                                               End Sub
        End If
    End Sub

    Private Sub Aceptar()
        If clbTelefonos.CheckedItems.Count = 0 Then
            MessageBox.Show("Elija al menos un teléfono.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Tag = clbTelefonos.CheckedItems.Cast(Of String).ToList
        DialogResult = DialogResult.OK
    End Sub

End Class
