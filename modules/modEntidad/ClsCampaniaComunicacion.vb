''' <summary>
''' Sends the mail templates (salutacion) to clients: the active template of a category
''' ("PRESUPUESTO", "ORDEN DE TRABAJO", "ORDEN DE TRABAJO SUPERVISADA" ...) filled with the
''' client's (and order's) data, with reports and files attached, through System.Net.Mail.
''' Where it goes is set by parameters: "SERVIDOR SMTP" (host[:port]) where there is one, else
''' the pickup folder "CARPETA MAIL SALIENTE", where each mail is left as a .eml file.
''' A template's text names values as {campo}: a property of the order (where there is one)
''' or of the client, e.g. {nombre}, {apellido}, {ApeyNom}, {nro_orden}, {v_Estado}.
''' </summary>
Public Class ClsCampaniaComunicacion

    Public Shared Sub EnviarPlantilla(entidadId As Integer, categoria As String, lstReportes As List(Of Telerik.Reporting.Report), ByRef enviado As Boolean,
                                      Optional permitirSeleccionarMailDest As Boolean = False)
        EnviarPlantilla(entidadId, categoria, lstReportes, Nothing, enviado, permitirSeleccionarMailDest, Nothing, True, 0)
    End Sub

    ''' <summary>
    ''' Sends the template (salutacionId, or else the active one of the category) to the client;
    ''' enviado tells whether the mail went out. permitirSeleccionarMailDest lets the user change
    ''' the address; asunto (where given) replaces the template's subject; mostrarMensajes tells
    ''' the user why nothing was sent, and that it was.
    ''' </summary>
    Public Shared Sub EnviarPlantilla(entidadId As Integer, categoria As String, lstReportes As List(Of Telerik.Reporting.Report), lstFotos As List(Of foto), ByRef enviado As Boolean,
                                      permitirSeleccionarMailDest As Boolean, asunto As String, mostrarMensajes As Boolean, salutacionId As Integer)
        enviado = False
        Dim cli As New cliente
        cli.FillBycliente(entidadId, ClsVariablesSesion.Instancia.getConn)
        Dim plantilla = ClsEnumerados.Instancia.lstSalutacionPlantillaActiva.Find(Function(s) If(salutacionId > 0, s.id = salutacionId, s.Salutacion_categoria.vTipoAdic = categoria))
        Dim motivo As String = Nothing
        If plantilla Is Nothing Then
            motivo = "No hay una plantilla de mail activa para " & categoria & "."
        ElseIf cli.id = 0 Then
            motivo = "No se encontró el cliente."
        Else
            Dim destino = cli.email.Trim
            If permitirSeleccionarMailDest Then destino = InputBox("Dirección de mail del destinatario:", "Enviar mail", destino).Trim
            If destino = "" Then
                motivo = "El cliente " & cli.ApeyNom & " no tiene mail cargado."
            Else
                Dim adjuntos As New List(Of Net.Mail.Attachment)
                For Each r In If(lstReportes, New List(Of Telerik.Reporting.Report))
                    Dim pdf = New Telerik.Reporting.Processing.ReportProcessor().RenderReport("PDF", New Telerik.Reporting.InstanceReportSource With {.ReportDocument = r}, Nothing)
                    adjuntos.Add(New Net.Mail.Attachment(New MemoryStream(pdf.DocumentBytes), If(r.DocumentName <> "", r.DocumentName, categoria) & ".pdf", "application/pdf"))
                Next
                For Each f In If(lstFotos, New List(Of foto))
                    Dim datos = If(f.fotoReal IsNot Nothing AndAlso f.fotoReal.Length > 0, f.fotoReal, f.foto)
                    If datos IsNot Nothing Then adjuntos.Add(New Net.Mail.Attachment(New MemoryStream(datos), If(CStr(f.getAdicional("NOMBRE")), If(f.nombre <> "", f.nombre, "adjunto" & f.id))))
                Next
                Try
                    Enviar(destino, If(asunto, Completar(plantilla.asunto, Nothing, cli)), Completar(plantilla.cuerpo, Nothing, cli), adjuntos)
                    enviado = True
                Catch ex As Exception
                    motivo = "No se pudo enviar el mail." & vbNewLine & ex.Message
                End Try
            End If
        End If
        If mostrarMensajes Then
            MessageBox.Show(If(enviado, "Se envió el mail al cliente " & cli.ApeyNom & ".", motivo), "Enviar mail", MessageBoxButtons.OK, If(enviado, MessageBoxIcon.Information, MessageBoxIcon.Exclamation))
        End If
    End Sub

    ''' <summary>Sends the order's template (the one for its state, else the category's active one) to its client (ord.Cliente, late-bound); True where it went out.</summary>
    Public Shared Function EnviarPlantillaOrden(ord As Object, categoria As String) As Boolean
        Dim plantilla = salutacion.getPlantillaParaOrden(ord)
        If plantilla Is Nothing Then plantilla = ClsEnumerados.Instancia.lstSalutacionPlantillaActiva.Find(Function(s) s.Salutacion_categoria.vTipoAdic = categoria)
        Dim cli As cliente = ord.Cliente
        If plantilla Is Nothing OrElse cli Is Nothing OrElse cli.email.Trim = "" Then Return False
        Try
            Enviar(cli.email.Trim, Completar(plantilla.asunto, ord, cli), Completar(plantilla.cuerpo, ord, cli), New List(Of Net.Mail.Attachment))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>The text with each {campo} replaced by that property of the order (first) or of the client; unknown names are left as written.</summary>
    Private Shared Function Completar(texto As String, ord As Object, cli As cliente) As String
        Return Text.RegularExpressions.Regex.Replace(If(texto, ""), "\{(\w+)\}",
            Function(m)
                For Each fuente In {ord, CObj(cli)}
                    Dim p = fuente?.GetType.GetProperty(m.Groups(1).Value, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
                    If p IsNot Nothing AndAlso p.GetIndexParameters.Length = 0 Then
                        Dim v = p.GetValue(fuente, Nothing)
                        Return If(TypeOf v Is Date, CDate(v).ToShortDateString, Convert.ToString(v))
                    End If
                Next
                Return m.Value
            End Function)
    End Function

    Private Shared Sub Enviar(destino As String, asunto As String, cuerpo As String, adjuntos As List(Of Net.Mail.Attachment))
        Dim remitente As String = parametro.GetValor("MAIL REMITENTE", "servicios@localhost", "Dirección desde la que se envían los mails a los clientes")
        Dim servidor As String = parametro.GetValor("SERVIDOR SMTP", "", "Servidor de correo saliente (host o host:puerto); vacío: los mails quedan en CARPETA MAIL SALIENTE")
        Using msg As New Net.Mail.MailMessage(remitente, destino, asunto, cuerpo), smtp As New Net.Mail.SmtpClient
            msg.BodyEncoding = New Text.UTF8Encoding(False)
            msg.SubjectEncoding = Text.Encoding.UTF8
            adjuntos.ForEach(Sub(a) msg.Attachments.Add(a))
            If servidor.Trim <> "" Then
                Dim partes = servidor.Trim.Split(":"c)
                smtp.Host = partes(0)
                If partes.Length > 1 Then smtp.Port = CInt(partes(1))
            Else
                smtp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory
                smtp.PickupDirectoryLocation = CarpetaSaliente()
            End If
            smtp.Send(msg)
        End Using
    End Sub

    ''' <summary>The folder where outgoing mails are left (parameter "CARPETA MAIL SALIENTE").</summary>
    Public Shared Function CarpetaSaliente() As String
        Dim carpeta As String = parametro.GetValor("CARPETA MAIL SALIENTE", Path.Combine(Path.GetTempPath(), "modServicios", "mail"), "Carpeta donde quedan los mails enviados cuando no hay servidor SMTP")
        Directory.CreateDirectory(carpeta)
        Return carpeta
    End Function

End Class
