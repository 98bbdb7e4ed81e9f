''' <summary>
''' Edits a client's data (name, company name, document, phones, e-mail, address), or enters a new
''' client; on Aceptar it is saved in a transaction of its own and goes back in Tag.
''' </summary>
Public Class FrmAsociado
    Inherits Form

    ''' <summary>
    ''' The form edits the object that Clone returns, never the one passed in. Only Aceptar exposes
    ''' the edited copy, through Tag, so closing without accepting leaves the caller's client as it
    ''' was.
    ''' </summary>
    Private ReadOnly cli As cliente
    ''' <summary>
    ''' Each key is both a row of the form and the name of a cliente property. CallByName uses the
    ''' key to read the property when filling the box and to write it back in Aceptar, so every key
    ''' must name a property that can be read and written.
    ''' </summary>
    Private ReadOnly campos As New Dictionary(Of String, TextBox)

    Public Sub New(cliente As cliente)
        cli = CType(cliente.Clone, cliente)
        Text = If(cli.id = 0, "Nuevo cliente", "Cliente " & cli.ApeyNom)
        Size = New Size(460, 360)
        StartPosition = FormStartPosition.CenterParent
        Dim t = Tabla()
        ' The array order is the row order. Each label comes from the key: "razon_social" becomes
        ' "razon social", then "Razon Social:".
        For Each c In {"apellido", "nombre", "razon_social", "documento", "telefono", "celular", "email", "direccion"}
            campos(c) = New TextBox With {.Text = CStr(CallByName(cli, c, CallType.Get))}
            Fila(t, StrConv(c.Replace("_", " "), VbStrConv.ProperCase) & ":", campos(c))
        Next
        Controls.Add(t)
        Controls.Add(Botones(Me, AddressOf Aceptar))
    End Sub

    Private Sub Aceptar()
        ' At least one of the three must be non-blank after trimming. A company with only a razón
        ' social passes.
        If campos("apellido").Text.Trim = "" AndAlso campos("nombre").Text.Trim = "" AndAlso campos("razon_social").Text.Trim = "" Then
            MessageBox.Show("Indique el nombre o la razón social del cliente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim mail = campos("email").Text.Trim
        If mail <> "" AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(mail, "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then
            MessageBox.Show("El e-mail no es válido.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        For Each kv In campos
            CallByName(cli, kv.Key, CallType.Let, kv.Value.Text.Trim)
        Next
        ' Only a new client (id 0) gets alta, using FechaHora truncated to whole seconds. An
        ' existing client keeps its date.
        If cli.id = 0 Then cli.alta = ClsMain.FechaHora
        Dim ses = ClsVariablesSesion.Instancia
        ' When Guardar reports failure, the method returns before Tag and DialogResult are set, so
        ' the dialog stays open with the user's input.
        If Not modComunicacion.UIComun.Guardar(Sub() cli.InsertUpdate(ses.getConn, ses.getTrn)) Then Return
        Tag = cli
        DialogResult = DialogResult.OK
    End Sub

End Class
