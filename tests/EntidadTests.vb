Imports System.IO
Imports System.Net.Sockets

Public Class EntidadTests

    ''' <summary>
    ''' Each call gives a new path under the temporary folder that does not exist yet, used here as
    ''' a mail folder or a log file.
    ''' </summary>
    Private Shared Function Temporal() As String
        Return Path.Combine(Path.GetTempPath(), "modServicios_test_" & Guid.NewGuid.ToString("N"))
    End Function

    <Fact>
    Public Sub EnviarPlantillaDejaElMailDelClienteEnLaCarpeta()
        Dim carpeta = Temporal()
        Sesion.EnTransaccion(Sub(trn)
                                 ' With an empty SMTP server parameter, the test expects the mail
                                 ' to be written as an .eml file in the outgoing mail folder
                                 ' instead of being sent.
                                 FijarParametro("CARPETA MAIL SALIENTE", carpeta, trn)
                                 FijarParametro("SERVIDOR SMTP", "", trn)
                                 ' The category's tipo=PRESUPUESTO additional ties the template to
                                 ' the PRESUPUESTO kind passed to EnviarPlantilla.
                                 Dim cat As New salutacion_categoria With {.descripcion = "Presupuestos", .adicionales = "tipo=PRESUPUESTO"}
                                 cat.Insert(Sesion.Conn, trn)
                                 Dim sal As New salutacion With {.asunto = "Su presupuesto", .cuerpo = "Hola {nombre} {apellido}, le enviamos su presupuesto.", .salutacion_categoria_id = cat.id}
                                 sal.Insert(Sesion.Conn, trn)
                                 Dim cli As New cliente With {.nombre = "Ana", .apellido = "Paz", .email = "ana.paz@example.com"}
                                 cli.Insert(Sesion.Conn, trn)
                                 ' The cached list of active templates is reset before the call so
                                 ' it includes the new template, and reset again in Finally so
                                 ' later tests do not inherit it.
                                 ClsEnumerados.Instancia.lstSalutacionPlantillaActiva = Nothing
                                 Dim rpt As New Telerik.Reporting.Report With {.DocumentName = "Presupuesto 15"}
                                 rpt.Items.Add(New Telerik.Reporting.TextBox With {.Value = "Presupuesto 15"})
                                 Dim enviado As Boolean
                                 Try
                                     modEntidad.ClsCampaniaComunicacion.EnviarPlantilla(cli.id, "PRESUPUESTO", New List(Of Telerik.Reporting.Report) From {rpt}, Nothing, enviado, False, Nothing, False, 0)
                                 Finally
                                     ClsEnumerados.Instancia.lstSalutacionPlantillaActiva = Nothing
                                 End Try
                                 Assert.True(enviado)
                                 ' Single fails if no mail, or more than one, was written. The
                                 ' attachment takes its name from the report's DocumentName plus
                                 ' .pdf, and the placeholders are replaced with the client's first
                                 ' and last name.
                                 Dim texto = File.ReadAllText(Directory.GetFiles(carpeta, "*.eml").Single)
                                 Assert.Contains("ana.paz@example.com", texto)
                                 Assert.Contains("Presupuesto 15.pdf", texto)
                                 Assert.Contains("Hola Ana Paz, le enviamos su presupuesto.", Cuerpo(texto))
                             End Sub)
    End Sub

    ''' <summary>The text of the mail's first part, decoded where it is in base64.</summary>
    Private Shared Function Cuerpo(eml As String) As String
        ' Matches the base64 header, any further header lines up to the blank line, and then the
        ' encoded block. Without such a part, the whole text is returned unchanged as a plain-text
        ' body.
        Dim m = Text.RegularExpressions.Regex.Match(eml, "(?i)Content-Transfer-Encoding: base64\r?\n(?:[^\r\n]+\r?\n)*?\r?\n([A-Za-z0-9+/=\r\n]+)")
        If Not m.Success Then Return eml
        ' The encoded block is wrapped across lines, so the breaks are removed before decoding,
        ' and the bytes are read as UTF-8.
        Return Text.Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups(1).Value.Replace(vbCr, "").Replace(vbLf, "")))
    End Function

    <Fact>
    Public Sub SmsCuentaComoEnviadoSoloConCodigo202()
        ' The local gateway listens on a free port and writes each accepted message as a line in
        ' the log file.
        Dim puerto = PuertoLibre()
        Dim registro = Temporal() & ".txt"
        Dim gw As New SmsGateway.Servidor(puerto, registro)
        gw.Iniciar()
        Try
            Sesion.EnTransaccion(Sub(trn)
                                     FijarParametro("URL SMS ZENTANIX", "http://127.0.0.1:" & puerto & "/", trn)
                                     ' The reply is JSON carrying error_code, where 202 marks an
                                     ' accepted message.
                                     Dim ok As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(modWebServices.sms_zentanix.EnviarMensaje("3415551234", "Su orden está lista", "3", "100"))
                                     Assert.Equal("202", CStr(ok("error_code")))
                                     Assert.Contains("Su orden está lista", File.ReadAllText(registro))
                                     ' A destination that is not a number gets another code and is
                                     ' not logged; the single-line count after Detener confirms
                                     ' this.
                                     Dim mal As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(modWebServices.sms_zentanix.EnviarMensaje("sin numero", "Hola", "3", "100"))
                                     Assert.NotEqual("202", CStr(mal("error_code")))
                                 End Sub)
        Finally
            gw.Detener()
        End Try
        Assert.Equal(1, File.ReadAllLines(registro).Length)
    End Sub

    <Fact>
    Public Sub FotoGuardadaPorElServicioWebVuelve()
        Dim puerto = PuertoLibre()
        ' A local photo service that stores files in a new temporary folder.
        Dim ws As New FotosWS.Servidor(puerto, Temporal())
        ws.Iniciar()
        Try
            Sesion.EnTransaccion(Sub(trn)
                                     FijarParametro("USA WEBSERVICE FOTOS", "1", trn)
                                     FijarParametro("URL WEBSERVICE FOTOS", "http://127.0.0.1:" & puerto & "/", trn)
                                     Dim bytes = Text.Encoding.ASCII.GetBytes("%PDF-1.4 comprobante de prueba")
                                     Dim f As New foto With {.foto = bytes, .observacion = "OT 1", .EstadoFila = "N"}
                                     ' With the service enabled, the bytes go to the service and
                                     ' the stored row's foto column stays empty, as the Null check
                                     ' on the re-read row shows. GetWsFotoReal then fetches the
                                     ' bytes back into fotoReal.
                                     Assert.True(New modImagenes.ClsImagenFoto().PersistirFotos(New List(Of foto) From {f}))
                                     Dim leida As New foto
                                     leida.FillByfoto(f.id, Sesion.Conn)
                                     Assert.Null(leida.foto)
                                     modWebServices.ClsFoto.GetWsFotoReal(leida)
                                     Assert.Equal(bytes, leida.fotoReal)
                                 End Sub)
        Finally
            ws.Detener()
        End Try
    End Sub

    <Fact>
    Public Sub PersistirComunicacionGuardaLaComunicacionYSuLineaConElMotivoDeLaCategoria()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim raiz As New motivo With {.descripcion = "ORDEN DE TRABAJO PRUEBA"}
                                 raiz.Insert(Sesion.Conn, trn)
                                 Dim hijo As New motivo With {.descripcion = "ORDEN ENVIADA", .motivo_padre_id = raiz.id, .pertenece = "PROVEEDOR"}
                                 hijo.Insert(Sesion.Conn, trn)
                                 Dim cli As New cliente With {.nombre = "Luis"}
                                 cli.Insert(Sesion.Conn, trn)
                                 Dim com As New modComunicacion.ClsComunicacion(ClsVariablesSesion.Instancia)
                                 ' getMotivoId takes the category either by name or by id, and a
                                 ' motive under another category gives 0.
                                 Assert.Equal(hijo.id, com.getMotivoId("ORDEN ENVIADA", "ORDEN DE TRABAJO PRUEBA"))
                                 Assert.Equal(0, com.getMotivoId("ORDEN ENVIADA", "OTRA CATEGORIA"))
                                 ' Setting the line to Nothing means the With block below works on
                                 ' a fresh line.
                                 com.Comunicacion_linea = Nothing
                                 With com.Comunicacion_linea
                                     .Comunicacion = New comunicacion With {.entidad_id = cli.id}
                                     .motivo_id = com.getMotivoId("ORDEN ENVIADA", raiz.id)
                                     .observaciones = "Enviada al taller"
                                 End With
                                 ' Persisting saves the comunicacion, links the line to it through
                                 ' comunicacion_id, copies the entity onto the line and stamps the
                                 ' session user, as the checks on the re-read line show.
                                 com.PersistirComunicacion(2)
                                 Dim guardada As New comunicacion_linea
                                 guardada.FillBycomunicacion_linea(com.Comunicacion_linea.id, Sesion.Conn)
                                 Assert.True(guardada.comunicacion_id > 0)
                                 Assert.Equal(cli.id, guardada.entidad_id)
                                 Assert.Equal(hijo.id, guardada.motivo_id)
                                 Assert.Equal(ClsVariablesSesion.Instancia.Usuario.id, guardada.usuario_id)
                             End Sub)
    End Sub

End Class
