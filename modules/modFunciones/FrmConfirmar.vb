''' <summary>
''' A confirmation with a question, a detail under it and the buttons of a MessageBox; ShowDialog
''' returns the button pressed.
''' </summary>
Public Class FrmConfirmar
    Inherits Form

    ''' <summary>detalleResaltado shows the detail in bold; advertencia shows the question in the warning colour.</summary>
    Public Sub New(mensaje As String, detalle As String, botones As MessageBoxButtons, botonPorDefecto As MessageBoxDefaultButton,
                   detalleResaltado As Boolean, advertencia As Boolean)
        Text = "Confirmar"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ' The label wraps at 440 pixels and grows downward, so the detail box is placed below
        ' wherever the label ends.
        Dim lblMensaje As New Label With {.Text = mensaje, .AutoSize = True, .MaximumSize = New Size(440, 0), .Location = New Point(12, 12),
            .ForeColor = If(advertencia, Color.Firebrick, ForeColor)}
        Controls.Add(lblMensaje)
        Dim txtDetalle As New TextBox With {.Text = detalle, .ReadOnly = True, .Multiline = True, .ScrollBars = ScrollBars.Vertical, .TabStop = False,
            .Bounds = New Rectangle(12, lblMensaje.Bottom + 10, 440, 70)}
        If detalleResaltado Then txtDetalle.Font = New Font(txtDetalle.Font, FontStyle.Bold)
        Controls.Add(txtDetalle)
        Dim resultados As DialogResult()
        ' Each MessageBoxButtons value maps to its results in button order; OK and any other value
        ' give a single OK button.
        Select Case botones
            Case MessageBoxButtons.OKCancel : resultados = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo : resultados = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.YesNoCancel : resultados = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.RetryCancel : resultados = {DialogResult.Retry, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore : resultados = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case Else : resultados = {DialogResult.OK}
        End Select
        Dim textos As New Dictionary(Of DialogResult, String) From {{DialogResult.OK, "Aceptar"}, {DialogResult.Cancel, "Cancelar"}, {DialogResult.Yes, "Sí"},
            {DialogResult.No, "No"}, {DialogResult.Retry, "Reintentar"}, {DialogResult.Abort, "Anular"}, {DialogResult.Ignore, "Omitir"}}
        ' Each button takes 96 pixels (90 wide plus a 6-pixel gap), and the last one ends at 452,
        ' the right edge of the detail box; with two buttons x = 452 - 192 + 6 = 266.
        Dim x = 452 - resultados.Length * 96 + 6
        For i = 0 To resultados.Length - 1
            Dim b As New Button With {.Text = textos(resultados(i)), .DialogResult = resultados(i), .Bounds = New Rectangle(x + i * 96, txtDetalle.Bottom + 12, 90, 28)}
            Controls.Add(b)
            ' MessageBoxDefaultButton values are 0, &H100 and &H200, so dividing by &H100 gives
            ' the index 0, 1 or 2; that button also takes the first focus.
            If i = CInt(botonPorDefecto) \ &H100 Then AcceptButton = b : ActiveControl = b
            ' Escape presses the Cancel button, or the only button when there is just one; with
            ' YesNo or AbortRetryIgnore no button answers Escape.
            If resultados(i) = DialogResult.Cancel OrElse (resultados.Length = 1) Then CancelButton = b
        Next
        ' Below the detail box there is room for a 12-pixel gap, the 28-pixel buttons and a
        ' 12-pixel bottom margin.
        ClientSize = New Size(464, txtDetalle.Bottom + 52)
    End Sub

End Class
