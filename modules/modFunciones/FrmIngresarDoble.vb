''' <summary>Asks for two choices, one from each list; their values are SelectedValue and SelectedValueLista2.</summary>
Public Class FrmIngresarDoble
    Inherits Form

    ''' <summary>
    ''' DropDownList style lets the user pick only items already in the list, never free text.
    ''' </summary>
    Private ReadOnly cbx1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly cbx2 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    ''' <summary>
    ''' The value-member names are kept from the constructor because both properties pass them, with
    ''' the chosen item, to FrmIngresar.ValorDe each time they are read.
    ''' </summary>
    Private ReadOnly vm1 As String
    Private ReadOnly vm2 As String

    Public Sub New(titulo As String, etiqueta1 As String, etiqueta2 As String,
                   lista1 As IEnumerable, valueMember1 As String, displayMember1 As String,
                   lista2 As IEnumerable, valueMember2 As String, displayMember2 As String,
                   seleccionado1 As Object, seleccionado2 As Object)
        Text = titulo
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        vm1 = valueMember1
        vm2 = valueMember2
        ' Each combo is filled from its own list, member names and starting choice before it is
        ' placed on the form.
        FrmIngresar.LlenarCombo(cbx1, lista1, valueMember1, displayMember1, seleccionado1)
        FrmIngresar.LlenarCombo(cbx2, lista2, valueMember2, displayMember2, seleccionado2)
        Controls.Add(New Label With {.Text = etiqueta1, .AutoSize = True, .Location = New Point(12, 15)})
        Controls.Add(New Label With {.Text = etiqueta2, .AutoSize = True, .Location = New Point(12, 48)})
        ' The combos start at x 150, right of the labels at x 12, and keep their own height. 150 +
        ' 250 ends at 400, the same right edge as Cancelar (310 + 90), which leaves 12 pixels of
        ' the 412-wide client area.
        cbx1.SetBounds(150, 12, 250, cbx1.Height)
        cbx2.SetBounds(150, 45, 250, cbx2.Height)
        ' With DialogResult set, either button closes a dialog opened with ShowDialog and returns
        ' OK or Cancel.
        Dim btnAceptar As New Button With {.Text = "Aceptar", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(214, 84, 90, 28)}
        Dim btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(310, 84, 90, 28)}
        Controls.AddRange({cbx1, cbx2, btnAceptar, btnCancelar})
        ' Enter presses Aceptar and Escape presses Cancelar.
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
        ClientSize = New Size(412, 124)
    End Sub

    ''' <summary>The value of the first list's choice.</summary>
    Public ReadOnly Property SelectedValue As Object
        Get
            Return FrmIngresar.ValorDe(cbx1.SelectedItem, vm1)
        End Get
    End Property

    ''' <summary>The value of the second list's choice.</summary>
    Public ReadOnly Property SelectedValueLista2 As Object
        Get
            Return FrmIngresar.ValorDe(cbx2.SelectedItem, vm2)
        End Get
    End Property

End Class
