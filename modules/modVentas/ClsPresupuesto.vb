''' <summary>
''' Quotes: the one being worked on and its line, the lists the screens show (none of the
''' getters returns Nothing), their search, printing or mailing, and their stored PDF.
''' </summary>
Public Class ClsPresupuesto
    Inherits ClsMain

    Private _Presupuesto As presupuesto
    Public Property Presupuesto As presupuesto
        Get
            If _Presupuesto Is Nothing Then _Presupuesto = New presupuesto With {.EstadoFila = "N"}
            Return _Presupuesto
        End Get
        Set(value As presupuesto)
            _Presupuesto = value
        End Set
    End Property

    Private _PresupuestoLinea As presupuesto_linea
    Public Property PresupuestoLinea As presupuesto_linea
        Get
            If _PresupuestoLinea Is Nothing Then _PresupuestoLinea = New presupuesto_linea With {.EstadoFila = "N"}
            Return _PresupuestoLinea
        End Get
        Set(value As presupuesto_linea)
            _PresupuestoLinea = value
        End Set
    End Property

    Private _lstPresupuestoLinea As List(Of presupuesto_linea)
    Public Property lstPresupuestoLinea As List(Of presupuesto_linea)
        Get
            If _lstPresupuestoLinea Is Nothing Then _lstPresupuestoLinea = New List(Of presupuesto_linea)
            Return _lstPresupuestoLinea
        End Get
        Set(value As List(Of presupuesto_linea))
            _lstPresupuestoLinea = value
        End Set
    End Property

    Private _lst_Presupuesto As List(Of presupuesto)
    Public Property lst_Presupuesto As List(Of presupuesto)
        Get
            If _lst_Presupuesto Is Nothing Then _lst_Presupuesto = New List(Of presupuesto)
            Return _lst_Presupuesto
        End Get
        Set(value As List(Of presupuesto))
            _lst_Presupuesto = value
        End Set
    End Property

    ''' <summary>Lines that CargarPresupuestosPendientes leaves out (already taken by the caller).</summary>
    Private _lstBlackPresupLinea As List(Of presupuesto_linea)
    Public Property lstBlackPresupLinea As List(Of presupuesto_linea)
        Get
            If _lstBlackPresupLinea Is Nothing Then _lstBlackPresupLinea = New List(Of presupuesto_linea)
            Return _lstBlackPresupLinea
        End Get
        Set(value As List(Of presupuesto_linea))
            _lstBlackPresupLinea = value
        End Set
    End Property

    Private _Cliente As cliente
    Public Property Cliente As cliente
        Get
            If _Cliente Is Nothing Then _Cliente = New cliente
            Return _Cliente
        End Get
        Set(value As cliente)
            _Cliente = value
        End Set
    End Property

    Private _ClienteSucursal As cliente_sucursal
    Public Property ClienteSucursal As cliente_sucursal
        Get
            If _ClienteSucursal Is Nothing Then _ClienteSucursal = New cliente_sucursal
            Return _ClienteSucursal
        End Get
        Set(value As cliente_sucursal)
            _ClienteSucursal = value
        End Set
    End Property

    Private _Equipo As equipo
    Public Property Equipo As equipo
        Get
            If _Equipo Is Nothing Then _Equipo = New equipo
            Return _Equipo
        End Get
        Set(value As equipo)
            _Equipo = value
        End Set
    End Property

    Private _Vehiculo As vehiculo
    Public Property Vehiculo As vehiculo
        Get
            If _Vehiculo Is Nothing Then _Vehiculo = New vehiculo
            Return _Vehiculo
        End Get
        Set(value As vehiculo)
            _Vehiculo = value
        End Set
    End Property

    Public ReadOnly Property UsaProductoCantidadDecimales As Boolean
        Get
            Return CStr(parametro.GetValor("USA PRODUCTO CANTIDAD DECIMALES", "0", "1 = los productos sin control de stock admiten cantidades con decimales en los presupuestos.")) = "1"
        End Get
    End Property

    Public ReadOnly Property Param_PREGUNTA_IVA_EN_COMPROBANTE_PRESUPUESTO As Boolean
        Get
            Return CStr(parametro.GetValor("PREGUNTA IVA EN COMPROBANTE PRESUPUESTO", "0", "1 = al imprimir un presupuesto configurado se pregunta cómo mostrar el IVA.")) = "1"
        End Get
    End Property

    ''' <summary>
    ''' Fills lst_Presupuesto with the quotes between the dates, of the cliente, vehiculo, equipo,
    ''' cliente_sucursal and sucursal given (Nothing or 0 = any), with a line of one of the rubros
    ''' and a situation of one of the caracteristicas given (empty = any); sinOT True keeps the
    ''' quotes with no line on an order, False those with some, Nothing all; usuario, the quotes
    ''' it made.
    ''' </summary>
    Public Sub CargarPresupuestos(desde As Date, hasta As Date, cliente As cliente, vehiculo As vehiculo, sinOT As Boolean?, sucursalId As Integer,
                                  rubros As List(Of rubro), caracteristicas As List(Of caracteristica), equipo As equipo,
                                  clienteSucursal As cliente_sucursal, usuario As usuario)
        Dim rubroIds = If(rubros, New List(Of rubro)).Select(Function(r) r.id).ToList
        Dim caracIds = If(caracteristicas, New List(Of caracteristica)).Select(Function(c) c.id).ToList
        Dim sql = "WHERE t.fechahora >= @p0 AND t.fechahora < @p1 AND (@p2 = 0 OR t.entidad_id = @p2) AND (@p3 = 0 OR t.vehiculo_id = @p3) " &
                  "AND (@p4 = 0 OR t.sucursal_id = @p4) AND (@p5 = 0 OR t.equipo_id = @p5) AND (@p6 = 0 OR t.cliente_sucursal_id = @p6) AND (@p7 = 0 OR t.usuario_id = @p7)"
        If rubroIds.Count > 0 Then sql &= " AND EXISTS (SELECT 1 FROM presupuesto_linea pl LEFT JOIN producto p ON p.id = pl.producto_id LEFT JOIN trabajo_precio tp ON tp.id = pl.trabajo_precio_id " &
                                           "LEFT JOIN trabajo tr ON tr.id = tp.trabajo_id WHERE pl.presupuesto_id = t.id AND (p.rubro_id IN (@p8) OR tr.rubro_id IN (@p8)))"
        If caracIds.Count > 0 Then sql &= " AND EXISTS (SELECT 1 FROM presupuesto_caracteristica pc WHERE pc.presupuesto_id = t.id AND pc.caracteristica_id IN (@p9))"
        Dim lst = EntidadBase.Lista(Of presupuesto)(sql & " ORDER BY t.nro_presupuesto", getConn, desde.Date, hasta.Date.AddDays(1), If(cliente Is Nothing, 0, cliente.id),
            If(vehiculo Is Nothing, 0, vehiculo.id), sucursalId, If(equipo Is Nothing, 0, equipo.id), If(clienteSucursal Is Nothing, 0, clienteSucursal.id),
            If(usuario Is Nothing, 0, usuario.id), rubroIds, caracIds)
        If sinOT.HasValue Then lst = lst.FindAll(Function(p) p.vPendienteTotal = sinOT.Value)
        lst_Presupuesto = lst
    End Sub

    ''' <summary>
    ''' Fills lst_Presupuesto with the Cliente's quotes (of its Vehiculo or Equipo when set) that
    ''' still have lines not on an order, each keeping only those lines, less lstBlackPresupLinea.
    ''' </summary>
    Public Sub CargarPresupuestosPendientes()
        Dim lst = EntidadBase.Lista(Of presupuesto)("WHERE t.entidad_id = @p0 AND (@p1 = 0 OR t.vehiculo_id = @p1) AND (@p2 = 0 OR t.equipo_id = @p2) ORDER BY t.nro_presupuesto",
                                                     getConn, Cliente.id, Vehiculo.id, Equipo.id)
        Dim negra = lstBlackPresupLinea.Select(Function(l) l.id).ToList
        For Each p In lst
            p.lstPresupuestoLinea.RemoveAll(Function(l) Not l.vPendiente OrElse negra.Contains(l.id))
        Next
        lst_Presupuesto = lst.FindAll(Function(p) p.lstPresupuestoLinea.Count > 0)
    End Sub

    ''' <summary>
    ''' The report the configuration of the quote's point of sale names (the plain rptPresupuesto
    ''' otherwise), shown on screen or, with enviarPorMail, mailed to the client with the
    ''' PRESUPUESTO template (a sent mail is recorded on the quote).
    ''' </summary>
    Public Sub ImprimirPresupuestoConfigurado(frmSender As Form, enviarPorMail As Boolean, mostrarImportes As Boolean)
        Dim R As Telerik.Reporting.Report
        Select Case CStr(Presupuesto.PuntoVenta.vComprobantePresupuestoAdic)
            Case "PRESUPUESTO EME"
                Dim rep As New modReportes.rptPresupuestoEME
                rep.CargarDatos(Presupuesto, If(Param_PREGUNTA_IVA_EN_COMPROBANTE_PRESUPUESTO, "IVA DISCRIMINADO", ""))
                R = rep
            Case "PRESUPUESTO NORTARIO"
                Dim rep As New modReportes.rptPresupuestoNORTARIO(ClsVariablesSesion.Instancia)
                rep.CargarDatos(Presupuesto, False, "IVA INCLUIDO")
                R = rep
            Case "PRESUPUESTO SIMPLE CLIMA"
                Dim rep As New modReportes.rptPresupuestoSimpleClimaNuevo
                rep.CargarDatos(Presupuesto, "IVA INCLUIDO", "PESO")
                R = rep
            Case Else
                Dim rep As New modReportes.rptPresupuesto
                rep.CargarDatos(Presupuesto, False)
                R = rep
        End Select
        If Not enviarPorMail Then
            Dim frm As New modReportes.FrmConsultaReports
            If frmSender IsNot Nothing Then frm.MdiParent = frmSender.MdiParent
            frm.ReportViewer1.Report = R
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        ElseIf MessageBox.Show("¿Está seguro de que desea enviar el comprobante por mail?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Dim enviado As Boolean
            modEntidad.ClsCampaniaComunicacion.EnviarPlantilla(Presupuesto.entidad_id, "PRESUPUESTO", New List(Of Telerik.Reporting.Report) From {R}, enviado)
            If enviado Then ActualizarCaracteristicaEnvioMail(Presupuesto.id)
        End If
    End Sub

    ''' <summary>Stores the report as the quote's PDF (a foto row) and returns it.</summary>
    Public Function SubirPDFPresupuesto(rep As Telerik.Reporting.Report) As foto
        Dim nombre = "PRES " & Presupuesto.nro_presupuesto & ".pdf"
        Dim fot As New foto With {.EstadoFila = "N", .presupuesto_id = Presupuesto.id}
        fot.setAdicional("NOMBRE", nombre)
        fot.foto = modReportes.ClsReportes.ReporteToPDFBytes(rep, nombre, False)
        fot.vArchivoAGuardar = fot.foto
        fot.fotoReal = fot.foto
        ClsTransaccion.Ejecutar(Sub(trn) fot.Insert(getConn, trn))
        Return fot
    End Function

    ''' <summary>The last PDF stored for the quote, or Nothing.</summary>
    Public Function ObtenerPDFPresupuesto() As foto
        Return EntidadBase.Lista(Of foto)("WHERE t.presupuesto_id = @p0 ORDER BY t.id DESC LIMIT 1", getConn, Presupuesto.id).FirstOrDefault
    End Function

    ''' <summary>Opens the PDF with the program the system has for it.</summary>
    Public Sub MostrarPDFPresupuesto(fot As foto)
        Try
            Dim archivo = IO.Path.Combine(IO.Path.GetTempPath(), "PRES " & Presupuesto.nro_presupuesto & " " & Guid.NewGuid.ToString("N").Substring(0, 6) & ".pdf")
            IO.File.WriteAllBytes(archivo, CType(fot.foto, Byte()))
            Process.Start(archivo)
        Catch ex As Exception
            MessageBox.Show("No se pudo abrir el comprobante." & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>Records on the quote that it was mailed (characteristic PRESUPUESTO.MAIL_ENVIADO, created where missing, by this usuario, now).</summary>
    Public Sub ActualizarCaracteristicaEnvioMail(presupuestoId As Integer)
        Dim usu = ClsVariablesSesion.Instancia.Usuario.id
        ClsTransaccion.Ejecutar(
            Sub(trn)
                Dim carId = caracteristica.getCaracteristicaId("MAIL ENVIADO", "PRESUPUESTO.MAIL_ENVIADO")
                If carId = 0 Then
                    Dim car As New caracteristica With {.descripcion = "MAIL ENVIADO", .tipo = "PRESUPUESTO.MAIL_ENVIADO", .activa = True}
                    carId = car.Insert(getConn, trn)
                End If
                Dim pc As New presupuesto_caracteristica With {.presupuesto_id = presupuestoId, .caracteristica_id = carId, .inicio = FechaHora, .fin = FechaHora,
                    .usuario_inicio_id = usu, .usuario_fin_id = usu, .observacion_inicio = "Mail enviado"}
                pc.Insert(getConn, trn)
            End Sub)
    End Sub

    ''' <summary>Saves the vehicle's walk-around state given (new, changed or marked "D") in the open transaction.</summary>
    Public Sub PersistirVueltaAuto(vehiculoEstado As EntidadBase)
        If vehiculoEstado Is Nothing OrElse String.IsNullOrEmpty(vehiculoEstado.EstadoFila) Then Return
        If vehiculoEstado.EstadoFila = "D" Then
            If vehiculoEstado.id > 0 Then vehiculoEstado.Delete(getConn, gettrn)
        Else
            vehiculoEstado.InsertUpdate(getConn, gettrn)
        End If
    End Sub

End Class
