' Produces a work-order report as a PDF, stores it as a foto row linked to the current order, and
' reads it back to show in a viewer. It also prepares shipment and reception lines for the order
' with a provider, creating orden_extraordinaria rows for the jobs and materials each line
' carries, and lets the user edit shipments in a dialog. The methods share the instance's Orden,
' Proveedor, Cliente, OrdenLinea and OrdenExtraordinaria together with the connection and
' transaction from getConn/gettrn. Writes through gettrn need IniciarTrn first, and the shipment
' dialog leaves its transaction open for ModificarEnvios to commit or roll back.
Imports System.IO
Imports modComunicacion
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modImagenes
Imports modPermisos
Imports modRecursos
Imports modReportes
Imports modStock
Imports modTesoreria
Imports modVentas
Imports modWebServices
Imports MySql.Data.MySqlClient
Imports Telerik.WinControls.UI
Imports Telerik.Reporting.Processing
Imports Telerik.Reporting

Partial Public Class ClsServicios
    Inherits ClsMain

    ''' <summary>
    ''' Returns the stored foto on success, or Nothing after showing an error message, and leaves
    ''' the order's foto_id pointing at the new row only when the commit succeeds.
    ''' </summary>
    Protected Function SubirPDFOrden() As foto
        Dim Rpt As Object

        ' The configured project picks the report layout, and any project not listed here gets the
        ' same layout as fugaLibre.
        If ClsVariablesSesion.Instancia.cfg.proyecto = cfg_Configuracion.cfg_proyecto.serviciosClimatizacion Then
            Rpt = New rptOrdenTrabajoSimpleClima(ClsVariablesSesion.Instancia)
        ElseIf ClsVariablesSesion.Instancia.cfg.proyecto = cfg_Configuracion.cfg_proyecto.fugaLibre Then
            Rpt = New rptOrdenTrabajoNORTARIO(ClsVariablesSesion.Instancia)
        ElseIf ClsVariablesSesion.Instancia.cfg.proyecto = cfg_Configuracion.cfg_proyecto.fugaLibreElectricidad Then
            Rpt = New rptOrdenTrabajoEMEA5h(ClsVariablesSesion.Instancia)
        Else
            Rpt = New rptOrdenTrabajoNORTARIO(ClsVariablesSesion.Instancia)
        End If

        ' Rpt is declared as Object, so CargarDatos is resolved late-bound at run time on
        ' whichever report was built.
        Rpt.CargarDatos(Orden)

        ' For example, order number 1520 yields the name "OT 1520.pdf".
        Dim Nombre = String.Format("OT {0}.pdf", Me.Orden.nro_orden)

        Dim fotOT As New foto
        fotOT.EstadoFila = ClsEstadoBD.nuevo
        fotOT.setAdicional("NOMBRE", Nombre)
        fotOT.setAdicional("PATH", ClsImagenFoto.PathAUtilizar)
        ' The same PDF bytes go into both vArchivoAGuardar and foto.
        fotOT.vArchivoAGuardar = ClsReportes.ReporteToPDFBytes(Rpt, Nombre, False)
        fotOT.foto = fotOT.vArchivoAGuardar
        fotOT.orden_id = Me.Orden.id

        Dim oFoto As New ClsImagenFoto

        ' The previous link is kept so the in-memory order can be restored if the transaction
        ' fails.
        Dim fotoIdAnterior = Me.Orden.getAdicional("foto_id")

        ' The foto insert and the order update share one transaction, so either both persist or
        ' neither does.
        IniciarTrn()

        Try
            Dim bytesFoto = fotOT.foto

            ' When photos go through the web service, the row is inserted without its bytes. The
            ' bytes are restored afterwards and sent with SetWsFoto, which runs once the insert
            ' has assigned fotOT.id.
            If oFoto.usaWSFotos Then
                fotOT.foto = Nothing
            End If
            fotOT.Insert(getConn, gettrn)
            fotOT.foto = bytesFoto
            If oFoto.usaWSFotos Then
                ClsFoto.SetWsFoto(fotOT)
            End If

            Me.Orden.setAdicional("foto_id", fotOT.id.ToString)
            Me.Orden.Update(getConn, gettrn)

            gettrn.Commit()
        Catch ex As Exception
            gettrn.Rollback()
            ' A rollback does not undo changes to the in-memory object, so the old foto_id is put
            ' back by hand.
            Me.Orden.setAdicional("foto_id", fotoIdAnterior)
            MessageBox.Show(My.Resources.Resources.ERROR_GUARDAR & vbCrLf & vbCrLf &
                            ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return Nothing
        End Try

        ' Returned only when the transaction committed.
        Return fotOT
    End Function
    Protected Function ObtenerPDFOrden() As foto
        ' A missing, non-numeric or non-positive foto_id, such as "" or "0", returns Nothing
        ' without querying.
        Dim vX = Me.Orden.getAdicional("foto_id")
        If IsNumeric(vX) AndAlso CDbl(vX) > 0 Then
            Dim foto As New foto
            foto.FillByfoto(vX, getConn)
            ' Only a row loaded with a positive id is completed through GetWsFotoReal and
            ' returned.
            If foto.id > 0 Then
                ClsFoto.GetWsFotoReal(foto)
                Return foto
            End If
        End If
        Return Nothing
    End Function
    Protected Sub MostrarPDFOrden(fot As foto)
        ' FrmImagen takes a list, so the single foto is wrapped in a one-item list and also passed
        ' as the item to show.
        Dim lst As New List(Of foto)
        lst.Add(fot)
        Dim frm As New FrmImagen(lst, fot, True, True)
        frm.ShowDialog()
        ' The modal form is disposed once it closes.
        frm.Dispose()
    End Sub
    ''' <summary>
    ''' Returns True when no dialog is needed or the user confirms it. Returns False on cancel or
    ''' when no motive is found. Any failure while persisting is rethrown with a prefixed message.
    ''' </summary>
    Private Function TratarOrdenExtraordinaria(Optional guardar As Boolean = False, Optional omitir As Boolean = False, Optional PrevioAlEnvio As Boolean = False) As Boolean
        ' The dialog appears only when the order already has more than one shipment line or the
        ' caller forces it with omitir.
        If Me.Orden.v_lstOrdenLineaEnvios.Count > 1 Or omitir Then
            Dim prov As proveedor
            ' prov stays Nothing unless the call comes before a shipment, so the dialog gets no
            ' provider otherwise.
            If PrevioAlEnvio Then
                prov = Me.Proveedor
            End If
            Dim FrmEnvio As Form = ClsPermisos.loadForm(New FrmEnvioOrden(Me.Orden, prov, "ENVIADA"), True)

            ' Using disposes the form on every exit path, including the Return statements inside
            ' it.
            Using FrmEnvio
            If FrmEnvio.ShowDialog() = DialogResult.OK Then
                If guardar Then
                    Dim m As New ClsComunicacion
                    m.Comunicacion_linea = Nothing
                    With m.Comunicacion_linea
                        .Comunicacion = Orden.vUltimaLinea.Comunicacion_Linea.Comunicacion
                        .Comunicacion.EstadoFila = ClsEstadoBD.modificado
                        .comunicacion_id = .Comunicacion.id
                        .entidad_id = Orden.vUltimaLinea.Proveedor.entidad_id
                        .usuario_id = DirectCast(ClsVariablesSesion.Instancia.Usuario, entidad).id
                        .observaciones = "Modificación de Envíos de la Orden de Trabajo Nro. " & Orden.nro_orden & ":" & vbCrLf
                        .observaciones += crearDescripcionDialogoEnvios()
                        ' The motive is looked up under the "ORDEN DE TRABAJO" motive with the
                        ' "PROVEEDOR" scope. A result of 0 aborts before any transaction is
                        ' opened.
                        .motivo_id = motivo.getMotivoId("MODIFICACION DE ENVIOS", motivo.getMotivoId("ORDEN DE TRABAJO", 0), "PROVEEDOR")

                        If .motivo_id = 0 Then
                            Return False
                        End If

                        ' The transaction opened here is not committed in this method.
                        ' ModificarEnvios commits or rolls it back.
                        IniciarTrn()
                        Try
                            ' The dialog returns the edited order in its Tag, and that order
                            ' replaces Me.Orden before it is persisted.
                            Me.Orden = FrmEnvio.Tag
                            m.PersistirComunicacion(0)

                            PersistirOrdenesExtraordinarias()
                            Return True
                        Catch ex As Exception
                            Throw New Exception("Error al modificar detalle de envíos: " & ex.Message)
                        End Try
                    End With
                Else
                    Return True
                End If
            End If
            End Using
        Else
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' With exactly one shipment line and no extraordinary rows, the existing line is reused and
    ''' carries every job and material. Otherwise a provider line is created or reused, and only
    ''' items not yet assigned are attached to it.
    ''' </summary>
    Public Function AdecuarEnvio() As Boolean
        Dim ord = Me.Orden
        Dim lstTrabajos As New List(Of orden_trabajo)
        Dim lstMateriales As New List(Of orden_material)
        Dim envio As New orden_linea
        ord.lst_OrdenLinea = Nothing

        If ord.v_lstOrdenLineaEnvios.Count = 1 And ord.v_lstOrdenExtraordinaria.Count = 0 Then
            lstTrabajos = ord.lst_OrdenTrabajo
            lstMateriales = ord.lst_OrdenMaterial
            envio = ord.v_lstOrdenLineaEnvios.First
            envio.sucursal_origen_id = ClsVariablesSesion.Instancia.Sucursal.id
        Else
            envio = CrearNuevoEnvioRecep(Me.Proveedor, "ENVIADA")
            lstTrabajos = ord.lst_OrdenTrabajo.FindAll(Function(x) Not x.vAsignado)
            lstMateriales = ord.lst_OrdenMaterial.FindAll(Function(x) Not x.vAsignado)
        End If

        ' Each pass resets Me.OrdenExtraordinaria and fills it as a new row. Items already linked
        ' to this line are skipped, so running the method again adds no duplicates.
        For Each ot In lstTrabajos
            If Not envio.lst_orden_extraordinaria.Exists(Function(x) x.orden_trabajo_id = ot.id) Then
                Me.OrdenExtraordinaria = Nothing
                Me.OrdenExtraordinaria.EstadoFila = ClsEstadoBD.nuevo
                Me.OrdenExtraordinaria.orden_trabajo_id = ot.id
                Me.OrdenExtraordinaria.orden_linea_id = envio.id
                Me.OrdenExtraordinaria.Orden_linea = envio
                envio.lst_orden_extraordinaria.Add(Me.OrdenExtraordinaria)
            End If
        Next

        For Each om In lstMateriales
            If Not envio.lst_orden_extraordinaria.Exists(Function(x) x.orden_material_id = om.id) Then
                Me.OrdenExtraordinaria = Nothing
                Me.OrdenExtraordinaria.EstadoFila = ClsEstadoBD.nuevo
                Me.OrdenExtraordinaria.orden_material_id = om.id
                Me.OrdenExtraordinaria.orden_linea_id = envio.id
                Me.OrdenExtraordinaria.Orden_linea = envio
                envio.lst_orden_extraordinaria.Add(Me.OrdenExtraordinaria)
            End If
        Next

        ' When the order has more than one job or material, the shipment dialog is forced open
        ' with the provider and nothing is saved. This branch runs before the empty check, so it
        ' applies even if no items are unassigned.
        If ord.lst_OrdenTrabajo.Count > 1 Or ord.lst_OrdenMaterial.Count > 1 Then
            Return TratarOrdenExtraordinaria(False, True, True)
        ElseIf lstTrabajos.Count = 0 AndAlso lstMateriales.Count = 0 Then
            MessageBox.Show("No se pueden hacer envíos vacíos", "Atención")
            Return False
        Else
            Return True
        End If
    End Function
    Public Function AdecuarRecepcion() As Boolean
        ' CrearNuevoEnvioRecep reuses the provider's latest line if it is already RECIBIDA, so its
        ' existing items are kept.
        Dim nuevoEnvio = CrearNuevoEnvioRecep(Me.Proveedor, "RECIBIDA")
        Dim ultimoEnvio = Me.Orden.v_lstOrdenLineaEnvios.FindLast(Function(x) x.proveedor_id = Proveedor.id)

        If ultimoEnvio IsNot Nothing AndAlso nuevoEnvio.lst_orden_extraordinaria.Count = 0 Then
            ' Items are copied as clones with id 0 and state nuevo, so the reception gets new rows
            ' mirroring the provider's last shipment instead of moving the shipped ones.
            For Each oex In ultimoEnvio.lst_orden_extraordinaria
                Me.OrdenExtraordinaria = oex.Clone
                Me.OrdenExtraordinaria.id = 0
                Me.OrdenExtraordinaria.EstadoFila = ClsEstadoBD.nuevo
                Me.OrdenExtraordinaria.Orden_linea = nuevoEnvio
                nuevoEnvio.lst_orden_extraordinaria.Add(Me.OrdenExtraordinaria)
            Next
        End If

        ' Fails when the provider has no prior shipment or when nothing ended up on the reception
        ' line.
        If ultimoEnvio Is Nothing OrElse nuevoEnvio.lst_orden_extraordinaria.Count = 0 Then
            MessageBox.Show("No se pueden hacer recepciones vacías", "Atención")
            Return False
        End If

        Return True
    End Function
    Public Function ModificarEnvios(Optional omitir As Boolean = False) As Boolean
        Try
            If TratarOrdenExtraordinaria(True, omitir) Then
                ' The Nothing checks cover calls in which TratarOrdenExtraordinaria returned
                ' without opening a transaction.
                If gettrn IsNot Nothing Then gettrn.Commit()
                MessageBox.Show("Se han modificado correctamente los envíos.", "Exito")
                Return True
            End If
        Catch ex As Exception
            If gettrn IsNot Nothing Then gettrn.Rollback()
            MessageBox.Show("Ha ocurrido un error." & vbCrLf & ex.Message, "Error")
        End Try
        Return False
    End Function
    Public Function CrearNuevoEnvioRecep(proveedor As proveedor, estado As String) As orden_linea
        ' The provider's latest line is chosen by fechahora, not by its position in the list.
        Dim ultimo = Me.Orden.lst_OrdenLinea.OrderBy(Function(x) x.fechahora).ToList.FindLast(Function(x) x.proveedor_id = proveedor.id)
        ' A line is reused only when the provider's latest line already has the requested state.
        ' For example, a latest ENVIADA line with RECIBIDA requested creates a new line.
        If ultimo Is Nothing OrElse ultimo.estado <> estado Then
            Me.OrdenLinea = Nothing
            With Me.OrdenLinea
                .Orden = Me.Orden
                .orden_id = .Orden.id
                .proveedor_id = proveedor.id
                .fechahora = FechaHora
                .estado = estado

                If estado = "ENVIADA" Then
                    ' A shipment starts from the session's branch, while a reception takes its
                    ' origin from the previous line's sucursal_id, and stays unset if there is
                    ' none.
                    .sucursal_origen_id = ClsVariablesSesion.Instancia.Sucursal.id
                Else
                    If ultimo IsNot Nothing Then
                        .sucursal_origen_id = ultimo.sucursal_id
                    End If
                End If

                .EstadoFila = ClsEstadoBD.nuevo
                ' The new line is added to the order's in-memory list only and is persisted later
                ' along with the order.
                Me.Orden.lst_OrdenLinea.Add(Me.OrdenLinea)
            End With
            Return Me.OrdenLinea
        Else
            Return ultimo
        End If
    End Function
    Public Function FindProducto(cod As String) As producto
        Dim prods As New List(Of producto)
        ' The code is passed as the second filter argument, and the first match is returned or
        ' Nothing if none.
        prods = producto.FillListByFilter(getConn, "", cod, "", 0, "", Nothing, "", 0, 0, False, 0, False, False, Nothing, Date.MinValue, False, Nothing, Date.MinValue, "", 0, "", False, Nothing, Nothing, 0)
        If prods.Count > 0 Then
            Return prods(0)
        End If
        Return Nothing
    End Function
    Public Function FindProductosOrdenCliente(blackList As List(Of producto_stk), incluirRepuestos As Boolean) As List(Of orden_producto_stk)
        ' Keeps items whose spare-part flag equals incluirRepuestos and whose producto_stk is not
        ' blacklisted. For example, False keeps only non-spare items.
        Return orden_producto_stk.FillListByCliente(getConn, Me.Cliente.id).Where(Function(x) incluirRepuestos = x.producto_stk.producto.producto_codigo.es_repuesto AndAlso Not blackList.Exists(Function(p) p.id = x.producto_stk_id)).ToList
    End Function
    Public Function FindProductoFacturaCliente(blackList As List(Of producto_stk), incluirRepuestos As Boolean) As List(Of factura_linea)
        Return factura_linea.FillListByCliente(getConn, Me.Cliente.id).Where(Function(x) incluirRepuestos = x.producto_stk.producto.producto_codigo.es_repuesto AndAlso Not blackList.Exists(Function(p) p.id = x.producto_stk_id)).ToList
    End Function
    ''' <summary>
    ''' Accepts a unit only if its latest movement by fechahora is an EGRESO tied to an invoice or
    ''' an order of this client. No movements, or an egress tied to neither, returns False without a
    ''' message.
    ''' </summary>
    Public Function ValidarProductoParaOrden(ps As producto_stk) As Boolean


        If ps.lst_Movimiento.Count > 0 Then
            Dim mov = ps.lst_Movimiento.OrderBy(Function(x) x.fechahora).Last

            If mov.Movimiento_estado.efecto = "EGRESO" Then
                If mov.factura_id > 0 Then
                    'FACTURA
                    If mov.Factura.entidad_id = Me.Cliente.id Then
                        Return True
                    Else
                        MessageBox.Show("El producto no corresponde al cliente.")
                        Return False
                    End If
                ElseIf mov.orden_linea_id > 0 Then
                    'ORDEN
                    If mov.Orden_linea.Orden.cliente_id = Me.Cliente.id Then
                        Return True
                    Else
                        MessageBox.Show("El producto no corresponde al cliente.")
                        Return False
                    End If
                Else
                    mov = Nothing
                End If
            Else
                MessageBox.Show("El producto no puede volver a ser ingresado.")
                Return False
            End If
        End If


        Return False

    End Function
    Public Function AddFoto() As Boolean
        Dim frm As New FrmCapturaImagenes
        frm.StartPosition = FormStartPosition.CenterScreen

        Dim c = 0
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' c counts every entry, empty ones included, so the number in the prompt matches the
            ' photo's position in the capture.
            For Each fot As foto In frm.Tag
                c = c + 1
                If fot Is Nothing Then
                    Rem no agrego nada
                Else
                    fot.observacion = InputBox("Ingrese la descripcion de la foto nro º " & CStr(c), "Descripcion", fot.observacion)
                    fot.orden_id = Me.Orden.id
                    fot.EstadoFila = ClsEstadoBD.nuevo
                    ' Photos are added to the order's in-memory list only, and nothing is written
                    ' here. OK returns True even when no photo was captured.
                    Me.Orden.lst_Foto.Add(fot)
                End If
            Next
            Return True
        End If
        Return False

    End Function
    ''' <summary>
    ''' Writes through gettrn without opening a transaction, so the caller must have started one.
    ''' Each order gets its own proceso, and every debit line has a credit line of the same amount.
    ''' </summary>
    Private Sub ContableOrdenTaller(M As moneda, LstOrdenes As List(Of orden), Prov As proveedor)

        Dim LD As New libro_diario
        Dim LstAsiento As New List(Of libro_diario)

        For Each F In LstOrdenes
            Dim proc = New proceso("ORDEN TRABAJO", F.nro_orden)
            proc.fecha_operacion = F.fecha_hora
            proc.Insert(getConn, gettrn)

            F.proceso_id = proc.id
            F.Update(getConn, gettrn)

            LD = New libro_diario
            LD.cuenta_id = 62100002 'GASTO TALLER
            ' For example, a workshop cost of 500 gives a debit of 500 here and a credit of 500 on
            ' 21100001 against the provider's entity.
            LD.debe = F.v_costoTrabajosConTaller
            LD.haber = 0
            LD.proceso_id = F.proceso_id
            LD.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            LD.entidad_id = ClsVariablesSesion.Instancia.Sucursal.entidad_id
            LD.moneda_id = M.id
            LD.vencimiento = FechaHoy
            LD.conciliado = False
            LstAsiento.Add(LD)

            LD = New libro_diario
            LD.cuenta_id = 21100001
            LD.debe = 0
            LD.haber = F.v_costoTrabajosConTaller
            LD.proceso_id = F.proceso_id
            LD.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            LD.entidad_id = Prov.entidad_id
            LD.moneda_id = M.id
            LD.vencimiento = FechaHoy
            LD.conciliado = False
            LstAsiento.Add(LD)

            For Each OM In F.lst_OrdenMaterial
                LD = New libro_diario
                LD.cuenta_id = 62100001 'INSUMOS
                ' The material amount is converted through the material's currency and then
                ' through M. The credit line repeats the same conversion so both sides stay equal.
                LD.debe = M.CotizarDePeso(OM.Material.Moneda.Cotizar(OM.importe))
                LD.haber = 0
                LD.proceso_id = F.proceso_id
                LD.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                LD.entidad_id = ClsVariablesSesion.Instancia.Sucursal.entidad_id
                LD.moneda_id = M.id
                LD.vencimiento = FechaHoy
                LD.conciliado = False
                LstAsiento.Add(LD)

                LD = New libro_diario
                ' First throws if no cached account matches the material's cuenta_ingreso_id.
                LD.cuenta_id = (From x In ClsEnumerados.Instancia.Cuentas Where x.id = OM.Material.cuenta_ingreso_id).First.id
                LD.debe = 0
                LD.haber = M.CotizarDePeso(OM.Material.Moneda.Cotizar(OM.importe))
                LD.proceso_id = F.proceso_id
                LD.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                LD.entidad_id = Prov.entidad_id
                LD.moneda_id = M.id
                LD.vencimiento = FechaHoy
                LD.conciliado = False
                LstAsiento.Add(LD)
            Next
        Next
        ' All lines for all orders are posted together in one call after the loops.
        libro_diario.AsientoContable(LstAsiento, getConn, gettrn)
    End Sub
    Public Sub ServicioAgilSinProveedor()
        Dim estado = "LISTA PARA ENTREGA"

        Dim ld = DepositosSegunEstado(estado, Nothing, 0)
        ' The depot is chosen before the state change so that CambiarEstadoOrden sees it.
        Me.Deposito = DepositoPorDefecto(estado, ld)

        CambiarEstadoOrden(estado, False, Nothing, Nothing, True)
    End Sub
    ''' <summary>
    ''' Steps back one state along INGRESADA, EN CURSO, FINALIZADA, SUPERVISADA, ENTREGADA.
    ''' INGRESADA and any unknown state return an empty string.
    ''' </summary>
    Public Function getEstadoVehiculoAnterior(estadoActual As String) As String
        Select Case estadoActual
            Case "EN CURSO"
                Return "INGRESADA"
            Case "FINALIZADA"
                Return "EN CURSO"
            Case "SUPERVISADA"
                Return "FINALIZADA"
            Case "ENTREGADA"
                Return "SUPERVISADA"
            Case Else
                Return ""
        End Select
    End Function
End Class
