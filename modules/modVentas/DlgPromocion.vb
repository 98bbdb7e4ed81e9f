''' <summary>
''' A discount or a surcharge for an amount: one of the active promotions of the kind given, or a
''' percentage or amount typed in (a surcharge is a negative descuento). Tag returns the
''' promocion_linea; the amount it comes to on the importe is shown.
''' </summary>
Public Class DlgPromocion
    Inherits DlgLista

    Private importe As Decimal
    Private recargo As Boolean
    Private rbPorcentaje As New RadioButton With {.Text = "Porcentaje", .Checked = True, .Width = 95}
    Private rbImporte As New RadioButton With {.Text = "Importe", .Width = 80}
    Private WithEvents nudValor As New NumericUpDown With {.DecimalPlaces = 2, .Maximum = 999999999D, .Width = 110}
    Private lblResultado As New Label With {.AutoSize = True}

    ''' <param name="tipo">Where the promotion applies (ORDEN CLIENTE, ORDEN PROVEEDOR, FACTURA CLIENTE).</param>
    Public Sub New(ses As ClsVariablesSesion, tipo As String, importe As Decimal, subtotal As Decimal, promocionActual As promocion_linea)
        Me.New(tipo, 0, If(importe <> 0, Math.Abs(importe), subtotal), promocionActual, importe >= 0, importe < 0, Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, False)
        If ses IsNot Nothing Then ClsVariablesSesion.Instancia = ses
    End Sub

    Public Sub New(entidad As entidad, importe As Decimal, ses As ClsVariablesSesion, tipo As String)
        Me.New(tipo, 0, importe, Nothing, True, False, Nothing, Nothing, entidad, Nothing, True, Nothing, Nothing, False)
        If ses IsNot Nothing Then ClsVariablesSesion.Instancia = ses
    End Sub

    ''' <param name="importeActual">The discount the line has now (shown in the title).</param>
    ''' <param name="importe">The amount the promotion applies to.</param>
    ''' <param name="permiteManual">Whether a percentage or amount may be typed in.</param>
    ''' <param name="soloManual">Only a typed percentage or amount (no list).</param>
    Public Sub New(tipo As String, importeActual As Decimal, importe As Decimal, promocionActual As promocion_linea, descuento As Boolean, recargo As Boolean,
                   producto As producto, rubro As rubro, entidad As entidad, marca As Object, permiteManual As Boolean, desde As Object, hasta As Object, soloManual As Boolean)
        Me.importe = importe
        Me.recargo = recargo AndAlso Not descuento
        Text = If(Me.recargo, "Recargo", "Descuento") & " - " & tipo & " - importe " & importe.ToString("c") &
               If(producto Is Nothing, "", " - " & producto.descripcion) & If(entidad Is Nothing OrElse entidad.id = 0, "", " - " & entidad.nombre & " " & entidad.apellido)
        If importeActual <> 0 Then Text &= " (actual " & importeActual.ToString("c") & ")"
        txtBuscar.Visible = False
        Columna("descripcion", "Promoción").FillWeight = 250
        Columna("tipo", "Tipo")
        Columna("descuento", "Valor", "0.##")
        If Not soloManual Then
            dgv.DataSource = promocion_linea.FillListByTipo(If(Me.recargo, "RECARGO", "DESCUENTO"), "", True, tipo)
            If promocionActual IsNot Nothing Then
                For Each r As DataGridViewRow In dgv.Rows
                    If CType(r.DataBoundItem, promocion_linea).id = promocionActual.id Then dgv.CurrentCell = r.Cells(0)
                Next
            End If
        End If
        Dim manual As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32, .Visible = permiteManual OrElse soloManual}
        manual.Controls.AddRange({New Label With {.Text = "Manual:", .AutoSize = True}, rbPorcentaje, rbImporte, nudValor, lblResultado})
        AddHandler rbPorcentaje.CheckedChanged, AddressOf nudValor_ValueChanged
        Controls.Add(manual)
        manual.BringToFront()
        dgv.BringToFront()
    End Sub

    Private Sub nudValor_ValueChanged(sender As Object, e As EventArgs) Handles nudValor.ValueChanged
        lblResultado.Text = "= " & If(rbPorcentaje.Checked, importe * nudValor.Value / 100, nudValor.Value).ToString("c")
    End Sub

    ''' <summary>The typed promotion when a value was typed, else the one selected.</summary>
    Protected Overrides Function Resultado() As Object
        If nudValor.Value > 0 Then
            Dim signo = If(recargo, -1, 1)
            Return New promocion_linea With {.descripcion = If(recargo, "RECARGO MANUAL", "DESCUENTO MANUAL"),
                                             .tipo = If(rbPorcentaje.Checked, "PORCENTAJE", "IMPORTE"), .descuento = signo * nudValor.Value}
        End If
        Return MyBase.Resultado()
    End Function

End Class
