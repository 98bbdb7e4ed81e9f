''' <summary>
''' Builds a client, a job with a priced variant and an order inside a rolled-back session
''' transaction, then renders the order's receipt report to PDF bytes and searches them as text. The
''' order is read back with FillByorden so the report is fed the stored record rather than the
''' object just inserted.
''' </summary>
Public Class ReportesTests

    <Fact>
    Public Sub ElComprobanteDeUnaOrdenGuardadaLlevaNumeroClienteYTrabajosEnUnPdf()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli As New cliente With {.apellido = "Ramírez", .nombre = "Ana"}
                                 cli.Insert(Sesion.Conn, trn)
                                 Dim trab As New trabajo With {.trabajo = "Cambio de pila"}
                                 trab.Insert(Sesion.Conn, trn)
                                 Dim tp As New trabajo_precio With {.trabajo_id = trab.id, .nro_trabajo = "P01", .precio_vta = 500}
                                 tp.Insert(Sesion.Conn, trn)
                                 ' The order number is "R-" plus the first 8 hex digits of a new
                                 ' GUID, a 10-character value that differs on each run.
                                 Dim o As New orden With {.nro_orden = "R-" & Guid.NewGuid.ToString("N").Substring(0, 8), .fecha_hora = ClsMain.FechaHora,
                                                          .cliente_id = cli.id, .sucursal_id = Sesion.Abrir().Sucursal.id}
                                 o.Insert(Sesion.Conn, trn)
                                 ' Call lets the inline-built orden_trabajo run Insert without a
                                 ' variable; it ties job P01 to the order at the agreed price of
                                 ' 500.
                                 Call New orden_trabajo With {.orden_id = o.id, .trabajo_precio_id = tp.id, .precio_pactado = 500}.Insert(Sesion.Conn, trn)
                                 Dim guardada As New orden
                                 guardada.FillByorden(o.id, Sesion.Conn)

                                 Dim rpt As New modReportes.rptComprobCompostura(Sesion.Abrir())
                                 rpt.CargarDatos(guardada, True, False, Nothing)
                                 ' Code page 1252 maps each byte to one character, so the ASCII
                                 ' PDF markers and accented Latin text can be matched as strings;
                                 ' the assertions depend on that text appearing literally in the
                                 ' bytes.
                                 Dim pdf = Text.Encoding.GetEncoding(1252).GetString(modReportes.ClsReportes.ReporteToPDFBytes(rpt, "OT.pdf", False))

                                 Assert.StartsWith("%PDF-", pdf)
                                 ' The marker must be followed by a single line feed, not CR LF.
                                 Assert.EndsWith("%%EOF" & vbLf, pdf)
                                 Assert.Contains("Orden de trabajo Nº " & o.nro_orden, pdf)
                                 Assert.Contains("Cliente: Ramírez Ana", pdf)
                                 Assert.Contains("P01 - Cambio de pila", pdf)
                                 ' The expected amount uses the test machine's culture, for
                                 ' example 500.00 or 500,00.
                                 Assert.Contains(500D.ToString("N2"), pdf)
                             End Sub)
    End Sub

End Class
