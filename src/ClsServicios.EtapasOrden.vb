Imports modEstilos
Imports modComunicacion
Imports modWebServices
Imports modEntidad
Imports modEntities
Imports modFunciones
Imports modImagenes
Imports modReportes
Imports modVentas
Imports modStock
Imports modCuentas
Imports Telerik.Reporting
Imports Telerik.ReportViewer.WinForms
Imports modPermisos
Imports modRecursos
Imports System.Windows.Forms

Partial Public Class ClsServicios
    Inherits ClsMain

#Region "Declaraciones"

#End Region

#Region "Propiedades"

#End Region


#Region "Métodos"
    ''' <summary>
    ''' Adds lines to Orden from whichever source is filled in, checked in this order: a work price,
    ''' a plain product, a stock item, a product quantity by deposit. Empty arguments are replaced
    ''' with new objects so the id checks below can run without null tests. If every id is 0, or the
    ''' user cancels the quantity prompt, nothing is added.
    ''' </summary>
    Public Sub AgregarLinea(Optional tp As trabajo_precio = Nothing, Optional Prod As producto = Nothing, _
                            Optional ProdSt As producto_stk = Nothing, Optional listaPrecioId As Integer = 0, _
                            Optional ProductoCantidad As producto_cantidad = Nothing, Optional pe As npProductoExistencia = Nothing, Optional nroOrden As Integer = 0)
        ' Defaults are created before the price-list step so the listaPrecioId assignments below
        ' always have an object to write to.
        If IsNothing(tp) Then tp = New trabajo_precio
        If IsNothing(Prod) Then Prod = New producto
        If IsNothing(ProdSt) Then ProdSt = New producto_stk
        If IsNothing(ProductoCantidad) Then ProductoCantidad = New producto_cantidad
        If IsNothing(pe) Then pe = New npProductoExistencia


        ' A positive listaPrecioId is stamped on every source object, including unused defaults,
        ' and each new line also gets it through vAdicListaPrecioId. A value of 0 leaves the
        ' sources' own price lists unchanged.
        If listaPrecioId > 0 Then
            Prod.listaPrecioId = listaPrecioId
            ProdSt.Producto.listaPrecioId = listaPrecioId
            ProductoCantidad.Producto.listaPrecioId = listaPrecioId
            tp.lista_precio_id = listaPrecioId
        End If

        Dim cantidad As Integer
        Dim descripcionTrabajo As String
        ' Work lines always ask for a quantity, which is an integer ("I"), and add one separate
        ' line per unit. For example, entering 3 adds three orden_trabajo rows, each at tp.precio.
        ' Cancelling adds none.
        If tp.id > 0 Then
            cantidad = 0
            descripcionTrabajo = tp.v_trabajo_observacion
            Dim frm As New modFunciones.FrmIngresar("Cantidad a agregar para: " & descripcionTrabajo & ".", _
                                                    "Cantidad", 1, "I"c, 0, True, True)
            ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)
            If frm.ShowDialog = DialogResult.OK Then
                cantidad = frm.Tag
                For i As Integer = 1 To cantidad
                    ' The shared member is cleared at the start of each pass, so values set for
                    ' the previous unit are not carried into this line.
                    Orden_trabajo = Nothing
                    With Orden_trabajo
                        .trabajo_precio_id = tp.id
                        .Trabajo_precio = tp
                        .precio_pactado = tp.precio
                        .observacion = .vDescripcionOriginal
                        .vAdicListaPrecioId = listaPrecioId
                        .setAdicional("nro_orden", nroOrden)
                    End With
                    Orden_trabajo.EstadoFila = "N"c
                    Orden.lst_OrdenTrabajo.Add(Orden_trabajo)
                Next
            End If
        ElseIf Prod.id > 0 AndAlso ProdSt.id = 0 AndAlso ProductoCantidad.deposito_id = 0 Then
            ' A non-zero pe.cantidad skips the prompt. The user is asked only when the existence
            ' object gives no quantity.
            Dim cantidad_ As Decimal = pe.cantidad
            Dim descripcionProducto As String = Prod.descripcion

            If cantidad_ = 0 Then
                Dim decimales As String = "I"
                If Not Prod.es_producto_stk Then
                    ' Decimal input is allowed only for products that are not stock-tracked, and
                    ' only when the parameter is exactly "SI". Stock-tracked products always ask
                    ' for an integer.
                    If parametro.GetValor("PRODUCTO CANTIDAD CON DECIMALES", "NO", "SI: si es sistema maneja cantidades de productos con decimales, NO: si solo maneja cantidades entera").Equals("SI") Then
                        decimales = "D"
                    End If
                End If
                Dim frm As New modFunciones.FrmIngresar("Cantidad a agregar para: " & descripcionProducto & ".", _
                                                        "Cantidad", 1, decimales, 0, True, True)
                ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)
                If frm.ShowDialog = DialogResult.OK Then
                    cantidad_ = frm.Tag
                Else
                    Exit Sub
                End If
            End If
            ' Stock-tracked products get one line per unit with cantidad 1, so each unit can later
            ' be tied to its own stock item. With a pe.cantidad of 2.5, the Decimal loop runs for
            ' 1 and 2 and adds two lines.
            If Prod.es_producto_stk Then
                For i As Decimal = 1 To cantidad_
                    Orden_producto_stk = Nothing
                    With Orden_producto_stk
                        .producto_id = Prod.id
                        .Producto = Prod
                        .precio_pactado = Prod.vPrecioVta
                        .descripcion = .vDescripcionOriginal
                        .cantidad = 1
                        .vAdicListaPrecioId = listaPrecioId
                        .setAdicional("nro_orden", nroOrden)
                    End With
                    Orden_producto_stk.EstadoFila = "N"c
                    Orden.lst_OrdenProducto_stk.Add(Orden_producto_stk)
                Next
            Else
                ' Products that are not stock-tracked get a single line that carries the whole
                ' quantity, decimals included.
                Orden_producto_stk = Nothing
                With Orden_producto_stk
                    .producto_id = Prod.id
                    .Producto = Prod
                    .precio_pactado = Prod.vPrecioVta
                    .descripcion = .vDescripcionOriginal
                    .cantidad = cantidad_
                    .vAdicListaPrecioId = listaPrecioId
                    .setAdicional("nro_orden", nroOrden)
                End With
                Orden_producto_stk.EstadoFila = "N"c
                Orden.lst_OrdenProducto_stk.Add(Orden_producto_stk)
            End If
        Else
            If ProdSt.id > 0 Then
                Orden_producto_stk = Nothing
                With Orden_producto_stk
                    .producto_stk_id = ProdSt.id
                    .producto_id = ProdSt.producto_id
                    .Producto_stk = ProdSt
                    .vDepositoTomado = ProdSt.vUltimoDeposito
                    ' In the ixdalin project, a user without this permission gets the line
                    ' without its stock item or deposit. The finish and invoice checks then treat
                    ' it as having no stock assigned.
                    If ClsVariablesSesion.Instancia.cfg.proyecto = cfg_Configuracion.cfg_proyecto.ixdalin AndAlso
                    Not ClsVariablesSesion.Instancia.Usuario.vTienePermiso("AGREGAR PRODUCTO_STK A ORDEN") Then
                        .producto_stk_id = Nothing
                        .vDepositoTomado = Nothing
                    End If

                    .precio_pactado = ProdSt.vPrecioVta
                    .descripcion = .vDescripcionOriginal
                    ' The quantity comes from the stock item itself. No prompt is shown on this
                    ' path.
                    .cantidad = ProdSt.cantidad
                    .vAdicListaPrecioId = listaPrecioId
                    .setAdicional("nro_orden", nroOrden)
                End With
                Orden_producto_stk.EstadoFila = "N"c
                Orden.lst_OrdenProducto_stk.Add(Orden_producto_stk)
            ElseIf ProductoCantidad.producto_id > 0 Then
                Orden_producto_stk = Nothing
                With Orden_producto_stk
                    .producto_id = ProductoCantidad.producto_id
                    .ProductoCantidad = ProductoCantidad
                    .cantidad = ProductoCantidad.cantidad
                    .deposito_id = ProductoCantidad.deposito_id
                    .vDepositoTomado = ProductoCantidad.Deposito
                    If ClsVariablesSesion.Instancia.cfg.proyecto = cfg_Configuracion.cfg_proyecto.ixdalin AndAlso
                    Not ClsVariablesSesion.Instancia.Usuario.vTienePermiso("AGREGAR PRODUCTO_STK A ORDEN") Then
                        .deposito_id = Nothing
                        .vDepositoTomado = Nothing
                    End If
                    .precio_pactado = ProductoCantidad.vPrecioVta
                    .descripcion = .vDescripcionOriginal
                    .vAdicListaPrecioId = listaPrecioId
                    .setAdicional("nro_orden", nroOrden)
                End With
                Orden_producto_stk.EstadoFila = "N"c
                Orden.lst_OrdenProducto_stk.Add(Orden_producto_stk)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks in a fixed order and returns on the first failure: branch, state SUPERVISADA,
    ''' reported work, stock assignment, voided, client, open warnings, existing invoice. The
    ''' message for that failure goes into respuesta. Orden is set to o as a side effect.
    ''' </summary>
    Public Function sePuedeFacturar(o As orden, Optional ByRef respuesta As String = "", Optional ByVal facturaIdExcluir As Int32 = 0) As Boolean
        Orden = o
        If Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
            respuesta = "No se puede facturar una orden de otra sucursal."
            Return False
        ElseIf Orden.v_Estado <> "SUPERVISADA" Then
            respuesta = "No se puede facturar una orden en estado " & Orden.v_Estado & "."
            Return False
        ElseIf Orden.lst_OrdenTrabajo.Exists(Function(x) x.usuario_id = 0 AndAlso Not x.vAnulado AndAlso x.trabajo_precio_id > 0) Then
            respuesta = "La orden aún tiene trabajos sin informar."
            Return False
        Else
            ' Stock-tracked products need a producto_stk_id. Other products need a deposit on
            ' their ProductoCantidad. Voided lines are ignored in both cases.
            For Each op In Orden.lst_OrdenProducto_stk
                If op.Producto_stk.Producto.es_producto_stk Then
                    If op.producto_stk_id = 0 And Not op.vAnulado Then
                        respuesta = "La orden tiene productos sin stock asignado."
                        Return False
                    End If
                Else
                    If op.ProductoCantidad.deposito_id = 0 And Not op.vAnulado Then
                        respuesta = "La orden tiene productos sin stock asignado."
                        Return False
                    End If
                End If

            Next
            ' The voided check comes after the stock loop, so a voided order with unassigned stock
            ' reports the stock message first.
            If Orden.anulado Then
                respuesta = "No se puede facturar una orden anulada."
                Return False
            ElseIf Orden.cliente_id = 0 Then
                respuesta = "Falta indicar el cliente de la orden."
                Return False
            ElseIf Orden.lst_OrdenCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "ADVERTENCIA ORDEN" And x.usuario_fin_id = 0) Then
                respuesta = "La orden tiene advertencias sin resolver."
                Return False
            ElseIf Orden.lst_FacturaLinea.Exists(Function(x) x.factura_id <> facturaIdExcluir) Then
                respuesta = "La orden ya fue facturada."
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only when no pending pre-invoice has nro_orden equal to o.id. respuesta is
    ''' never set here.
    ''' </summary>
    Public Function sePuedePrefacturar(o As orden, Optional ByRef respuesta As String = "") As Boolean
        Dim prefacturaActual = New ClsFacturaVta
        ' Loads the pending pre-invoices fresh each time, so the result reflects the stored data
        ' at call time rather than any cached list.
        prefacturaActual.CargarPrefacturasPendientes(False)
        Dim existePrefActual = prefacturaActual.LstPreFacturas.Exists(Function(x) x.nro_orden = o.id)
        Return existePrefActual = False
    End Function

    ''' <summary>
    ''' Records a new EN CURSO line for Orden and logs it. It does not call SePuedenIniciar itself.
    ''' </summary>
    Public Sub IniciarOrden()
        OrdenLinea = Nothing
        With OrdenLinea
            Dim nuevoEstado = "EN CURSO"
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            ' The log is built after this call, so it uses the line id as PersistirLineaOrden
            ' leaves it.
            PersistirLineaOrden(nuevoEstado)
            Dim l As New log("ORDEN TRABAJO INICIADA", "orden_linea", .id, "Orden de Trabajo Nro " & Orden.nro_orden & ". Nuevo estado: " & nuevoEstado)
            l.Insert(getConn, gettrn)
        End With

    End Sub

    ''' <summary>
    ''' Writes only the work lines that differ from their stored copy. Each write is preceded by a
    ''' log entry that lists the changed fields, and unchanged lines produce no log and no write.
    ''' </summary>
    Public Sub PersistirTrabajosOrden(lstOT As List(Of orden_trabajo))
        For Each ot In lstOT
            Dim OT_mandante As New orden_trabajo
            ' The stored copy is reloaded by id on the plain connection, and the diff runs against
            ' that copy. The in-memory object is not the reference for the comparison.
            OT_mandante.FillByOrden_trabajo(ot.id, getConn)
            Dim comparaOT = New ClsDiffObject(OT_mandante, ot)
            If comparaOT.lstDiferencias.Count > 0 Then
                Dim l As New log("MODIFICACION TRABAJO", "orden_trabajo", ot.id, comparaOT.vDiferenciasEnLinea)
                l.Insert(getConn, gettrn)
                ot.InsertUpdate(getConn, gettrn)
            End If
        Next
    End Sub

    Public Sub FinalizarOrden()
        Dim lstO As New List(Of orden)
        lstO.Add(Orden)
        FinalizarOrden(lstO)
    End Sub

    ''' <summary>
    ''' Each order must be on the current branch, be EN CURSO (unless ServicioAgil), have stock on
    ''' every active product line, not be voided, have a client and have no open warning. The first
    ''' failing order stops the loop with its reason.
    ''' </summary>
    Public Function sePuedenFinalizar(Optional lstO As List(Of orden) = Nothing, Optional ServicioAgil As Boolean = False, Optional ByRef respuesta As String = "") As Boolean
        If lstO.Count > 0 Then
            For Each o In lstO
                Orden = o
                If Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
                    respuesta = "No se puede finalizar una orden de otra sucursal."
                    Return False
                ElseIf Orden.v_Estado <> "EN CURSO" And Not ServicioAgil Then
                    respuesta = "No se puede finalizar una orden en estado " & Orden.v_Estado & "."
                    Return False
                ElseIf Orden.lst_OrdenProducto_stk.Exists(Function(x) x.producto_stk_id = 0 AndAlso Not x.vAnulado AndAlso x.deposito_id = 0) Then
                    respuesta = "La orden aún tiene productos sin stock asignado."
                    Return False
                ElseIf Orden.anulado Then
                    respuesta = "No se puede finalizar una orden anulada."
                    Return False
                ElseIf Orden.cliente_id = 0 Then
                    respuesta = "Falta indicar el cliente de la orden."
                    Return False
                ElseIf Orden.lst_OrdenCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "ADVERTENCIA ORDEN" And x.usuario_fin_id = 0) Then
                    respuesta = "La orden tiene advertencias sin resolver."
                    Return False
                End If
            Next
            Return True
        Else
            respuesta = "No se indicó ninguna orden de trabajo."
            Return False
        End If
    End Function

    ''' <summary>
    ''' ServicioAgil lifts only the FINALIZADA requirement. The branch and voided checks still
    ''' apply.
    ''' </summary>
    Public Function SePuedenSupervisar(Optional lstO As List(Of orden) = Nothing, Optional ServicioAgil As Boolean = False, Optional ByRef respuesta As String = "") As Boolean
        If lstO.Count > 0 Then
            For Each o In lstO
                Orden = o
                If Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
                    respuesta = "No se puede supervisar una orden de otra sucursal."
                    Return False
                ElseIf Orden.v_Estado <> "FINALIZADA" And Not ServicioAgil Then
                    respuesta = "No se puede supervisar una orden en estado " & Orden.v_Estado & "."
                    Return False
                ElseIf Orden.anulado Then
                    respuesta = "No se puede supervisar una orden anulada."
                    Return False
                End If
            Next
            Return True
        Else
            respuesta = "No se indicó ninguna orden de trabajo."
            Return False
        End If
    End Function

    ''' <summary>
    ''' Starting is allowed from INGRESADA or EN ESPERA only. ServicioAgil is accepted but has no
    ''' effect on this check.
    ''' </summary>
    Public Function SePuedenIniciar(Optional lstO As List(Of orden) = Nothing, Optional ServicioAgil As Boolean = False, Optional ByRef respuesta As String = "") As Boolean
        If lstO.Count > 0 Then
            For Each o In lstO
                Orden = o
                If Orden.sucursal_id <> ClsVariablesSesion.Instancia.Sucursal.id Then
                    respuesta = "No se puede indicar los trabajos realizados para una orden de otra sucursal."
                    Return False
                ElseIf Orden.v_Estado <> "INGRESADA" And Orden.v_Estado <> "EN ESPERA" Then
                    respuesta = "No se puede iniciar una orden en estado " & Orden.v_Estado & "."
                    Return False
                ElseIf Orden.anulado Then
                    respuesta = "No se puede modificar una orden anulada."
                    Return False
                End If
            Next
            Return True
        Else
            respuesta = "No se indicó ninguna orden de trabajo."
            Return False
        End If
    End Function

    ''' <summary>
    ''' Validates fresh copies loaded from the database and, if all pass, writes a FINALIZADA line
    ''' for each order passed in. If any order fails, it throws with that reason before anything is
    ''' written.
    ''' </summary>
    Public Sub FinalizarOrden(lstO As List(Of orden))
        ' Distinct ids keep an order listed twice from being loaded and checked twice.
        Dim lstOrdenMandante = orden.FillListByIds((From x In lstO Select x.id).Distinct.ToList, getConn)

        Dim respuesta As String = ""
        If sePuedenFinalizar(lstOrdenMandante, , respuesta) Then
            ' The loop walks the caller's objects, not the reloaded ones. Orden is reassigned here
            ' because the check above left it on the last reloaded copy.
            For Each o In lstO
                Orden = o
                OrdenLinea = Nothing
                With OrdenLinea
                    Dim nuevoEstado = "FINALIZADA"
                    .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                    PersistirLineaOrden(nuevoEstado)
                    Dim l As New log("FINALIZACION ORDEN TRABAJO", "orden_linea", "Orden de Trabajo Nro " & Orden.nro_orden & ". Nuevo estado: " & nuevoEstado)
                    l.setAdicional("id", .id)
                    l.Insert(getConn, gettrn)
                End With
            Next
        Else
            Throw New Exception(respuesta)
        End If
    End Sub

    Public Sub SupervisarOrden(usuario As usuario)
        Dim lstO As New List(Of orden)
        lstO.Add(Orden)
        SupervisarOrden(lstO, usuario)
    End Sub

    ''' <summary>
    ''' Writes a SUPERVISADA line stamped with the given user and logs it under that user, for each
    ''' order. No state check is done here; SePuedenSupervisar is the matching check.
    ''' </summary>
    Public Sub SupervisarOrden(lstO As List(Of orden), usuario As usuario, Optional incrementarSegundo As Boolean = False)
        For Each o In lstO
            Orden = o
            OrdenLinea = Nothing
            With OrdenLinea
                Dim nuevoEstado = "SUPERVISADA"
                .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                .Usuario = usuario
                .usuario_id = usuario.id
                ' incrementoSegundos is set but never reset in this method, so once set it stays 1
                ' for the remaining orders and for later calls.
                If incrementarSegundo Then
                    incrementoSegundos = 1
                End If
                PersistirLineaOrden(nuevoEstado)
                Dim l As New log("ORDEN TRABAJO SUPERVISADA", "orden_linea", "Orden de Trabajo Nro " & Orden.nro_orden & ". Nuevo estado: " & nuevoEstado)
                l.setAdicional("id", .id)
                l.usuario_id = usuario.id
                l.Insert(getConn, gettrn)
            End With
        Next
    End Sub

    ''' <summary>
    ''' For each order, the user picks phone numbers and the supervised-order text is sent to each
    ''' one. Each accepted send is recorded on the order as a closed characteristic. All failures
    ''' are shown together once at the end.
    ''' </summary>
    Public Function EnviarSMSOrdenSupervisada(lstO As List(Of orden)) As String
        Dim resultado As String
        Dim lstOC = New List(Of orden_caracteristica)
        Dim msg As New ClsMensajes
        ' Both gateway parameters are read once before the loop, with defaults of "3" and "100"
        ' when they are not stored.
        Dim puerto As String = parametro.GetValor("PUERTO SMS GW", "3", "Puerto desde el cual se van a enviar los mensajes", ClsEnumerados.acceso.oculto)
        Dim codCliZentanix As String = parametro.GetValor("CODIGO CLI ZENTANIX", "100", "Codigo de cliente interno para Zentanix, a los codigos actuales le sume 100", ClsEnumerados.acceso.oculto)
        Dim erroresEnvio = ""
        For Each o In lstO
            Dim Cliente = o.Cliente
            Dim v = o.Vehiculo
            Dim frm As New FrmTelefonoSeleccion(Cliente.lst_Telefono, Cliente.Entidad, False)
            ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)
            ' If the phone dialog is cancelled for an order, that order is skipped and no send is
            ' attempted.
            If frm.ShowDialog = DialogResult.OK Then
                For Each nroTelefono As String In frm.Tag
                    Dim mensaje As String
                    mensaje = msg.TextoMensajeOrdenTrabajoSupervisada(v)
                    Dim resultadoInterno As String = sms_zentanix.EnviarMensaje(nroTelefono, mensaje, puerto, codCliZentanix)
                    Dim objer As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(resultadoInterno)
                    ' Only an error_code of "202" in the JSON reply counts as success. Any other
                    ' reply text is kept verbatim for the final message.
                    If objer("error_code") = "202" Then
                        Dim _OCar As New orden_caracteristica
                        ' The record opens and closes in the same instant by the same user, so it
                        ' adds no open warning that could block finishing or invoicing.
                        With _OCar
                            .orden_id = o.id
                            .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                            .usuario_fin_id = ClsVariablesSesion.Instancia.Usuario.id
                            .inicio = FechaHora
                            .fin = FechaHora
                            .observacion_inicio = "SMS Enviado al cliente " & Cliente.ApeyNom
                            .observacion_fin = "SMS Enviado al cliente " & Cliente.ApeyNom
                            .caracteristica_id = ClsEnumerados.Instancia.lstCaracteristica.Find(Function(x) x.tipo = "ORDEN.SMS_ENVIADO").id
                            .Insert(getConn, gettrn)
                            lstOC.Add(_OCar)
                        End With
                    Else
                        erroresEnvio += vbNewLine & vbNewLine & resultadoInterno
                    End If
                Next
            End If
        Next
        ' Errors are shown after all orders are processed, so one failing number does not stop the
        ' sends to the others.
        If erroresEnvio.Length <> 0 Then
            MessageBox.Show(My.Resources.ATENCION & vbNewLine & IIf(erroresEnvio.Length <> 0, erroresEnvio, ""), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' The count is of successful sends, not orders. Success text is returned when at least
        ' one message was sent and no send failed.
        If lstOC.Count > 0 And erroresEnvio.Length = 0 Then
            resultado = vbNewLine & "Se envió el Mensaje Correctamente " & lstOC.Count & " mensaje/s"
        Else
            resultado = ""
        End If

        Return resultado

    End Function

#End Region
End Class
