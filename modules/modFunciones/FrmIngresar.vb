''' <summary>
''' Asks for one value and returns it in Tag: a text ("V"), a whole number ("I"), a decimal
''' number ("D"), a date ("F"), or one item of a list (the item itself).
''' </summary>
Public Class FrmIngresar
    Inherits Form

    Private ReadOnly lblMensaje As New Label With {.AutoSize = True, .MaximumSize = New Size(400, 0), .Location = New Point(12, 12)}
    Private ReadOnly lblError As New Label With {.AutoSize = True, .ForeColor = Color.Firebrick}
    Private ReadOnly btnAceptar As New Button With {.Text = "Aceptar", .Size = New Size(90, 28)}
    Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .Size = New Size(90, 28), .DialogResult = DialogResult.Cancel}
    Private entrada As Control
    Private tipo As String = "V"
    Private maximo As Decimal
    Private obligatorio As Boolean

    ''' <summary>
    ''' Asks for a text (tipo "V"), a whole number ("I"), a decimal ("D") or a date ("F"), starting
    ''' from valor. A number above maximo (when it is not 0) is refused; obligatorio refuses an
    ''' empty text and a number not above 0; cancelable shows the Cancelar button.
    ''' </summary>
    Public Sub New(mensaje As String, titulo As String, valor As Object, tipo As String, maximo As Decimal, obligatorio As Boolean, cancelable As Boolean)
        Me.tipo = UCase(If(tipo, "V"))
        Me.maximo = maximo
        Me.obligatorio = obligatorio
        Select Case Me.tipo
            Case "F"
                entrada = New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Value = If(IsDate(valor), CDate(valor), Date.Today)}
            Case "I", "D"
                Dim txt As New TextBox With {.Text = Convert.ToString(valor), .TextAlign = HorizontalAlignment.Right}
                AddHandler txt.KeyPress, Sub(s, e) e.KeyChar = contDecimal(s, e.KeyChar, False, If(Me.tipo = "I", 0, 4))
                entrada = txt
            Case Else
                entrada = New TextBox With {.Text = Convert.ToString(valor), .Multiline = True, .Height = 60, .ScrollBars = ScrollBars.Vertical}
        End Select
        Armar(mensaje, titulo, cancelable)
        Tag = ValorIngresado()
    End Sub

    ''' <summary>Asks for one item of lista, showing displayMember and preselecting the one whose valueMember equals seleccionado.</summary>
    Public Sub New(mensaje As String, titulo As String, lista As IEnumerable, valueMember As String, displayMember As String, seleccionado As Object)
        tipo = "L"
        obligatorio = True
        Dim cbx As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        LlenarCombo(cbx, lista, valueMember, displayMember, seleccionado)
        entrada = cbx
        Armar(mensaje, titulo, True)
        Tag = ValorIngresado()
    End Sub

    Private Sub Armar(mensaje As String, titulo As String, cancelable As Boolean)
        Text = titulo
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        lblMensaje.Text = mensaje
        Controls.Add(lblMensaje)
        Dim y = 12 + lblMensaje.GetPreferredSize(New Size(400, 0)).Height + 8
        entrada.SetBounds(12, y, 400, entrada.Height)
        lblError.Location = New Point(12, entrada.Bottom + 4)
        btnAceptar.Location = New Point(226, entrada.Bottom + 24)
        btnCancelar.Location = New Point(322, btnAceptar.Top)
        btnCancelar.Visible = cancelable
        Controls.AddRange({entrada, lblError, btnAceptar, btnCancelar})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
        ClientSize = New Size(424, btnAceptar.Bottom + 12)
        AddHandler btnAceptar.Click, Sub() Aceptar()
    End Sub

    ''' <summary>The value entered: String, Integer, Decimal, Date or the list item (Nothing when it is not valid).</summary>
    Private Function ValorIngresado() As Object
        Select Case tipo
            Case "F" : Return CType(entrada, DateTimePicker).Value.Date
            Case "L" : Return CType(entrada, ComboBox).SelectedItem
            Case "I", "D"
                Dim n As Decimal
                Dim texto = entrada.Text.Trim
                If texto = "" Then texto = "0"
                If Not Decimal.TryParse(texto, n) OrElse (tipo = "I" AndAlso n <> Math.Truncate(n)) Then Return Nothing
                If tipo = "I" Then Return CInt(n)
                Return n
            Case Else : Return entrada.Text.Trim
        End Select
    End Function

    ''' <summary>Why the value cannot be accepted, or "" when it can.</summary>
    Public Function Validar() As String
        Dim v = ValorIngresado()
        If v Is Nothing Then Return If(tipo = "L", "Seleccione un elemento de la lista.", "Ingrese un número válido.")
        If tipo = "I" OrElse tipo = "D" Then
            If maximo <> 0 AndAlso CDec(v) > maximo Then Return "El valor no puede superar " & maximo & "."
            If obligatorio AndAlso CDec(v) <= 0 Then Return "Ingrese un valor mayor que cero."
        ElseIf tipo = "V" AndAlso obligatorio AndAlso CStr(v) = "" Then
            Return "Debe completar el dato."
        End If
        Return ""
    End Function

    Private Sub Aceptar()
        lblError.Text = Validar()
        If lblError.Text <> "" Then
            entrada.Focus()
            Return
        End If
        Tag = ValorIngresado()
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Fills the combo with the list's items and selects the one whose valueMember (or the item itself) equals seleccionado.</summary>
    Friend Shared Sub LlenarCombo(cbx As ComboBox, lista As IEnumerable, valueMember As String, displayMember As String, seleccionado As Object)
        cbx.DisplayMember = If(displayMember, "")
        For Each item In lista
            cbx.Items.Add(item)
            If seleccionado IsNot Nothing AndAlso Convert.ToString(ValorDe(item, valueMember)) = Convert.ToString(seleccionado) Then cbx.SelectedIndex = cbx.Items.Count - 1
        Next
        If cbx.SelectedIndex < 0 AndAlso cbx.Items.Count > 0 Then cbx.SelectedIndex = 0
    End Sub

    ''' <summary>The item's valueMember property, or the item itself when there is no valueMember.</summary>
    Friend Shared Function ValorDe(item As Object, valueMember As String) As Object
        If item Is Nothing OrElse String.IsNullOrEmpty(valueMember) Then Return item
        Return CallByName(item, valueMember, CallType.Get)
    End Function

End Class
