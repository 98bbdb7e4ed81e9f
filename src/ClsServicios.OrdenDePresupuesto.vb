' Manages the current work order held in Me.Orden. EnviarSMSOrdenIngresada sends an SMS per order
' and logs each successful send as an order characteristic. OrdenFromPresupuesto and
' AgregarLineasAOrden copy a budget and its lines into the order as job and product rows,
' splitting each line's discount across the rows. ServicioAgil makes a given order current and
' steps it through its states. AplicaPromocionTrabajo applies a promotion to matching jobs inside
' a transaction, and the lookups at the end find stock units by barcode while leaving out units
' already on the order.
Imports modEntidad.ClsEntidad
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modReportes
Imports modTesoreria
Imports modVentas
Imports modWebServices
Imports Newtonsoft.Json

Partial Public Class ClsServicios
    Inherits ClsMain

    ''' <summary>
    ''' For each order, sends the entered-order text to each of the client's phones and returns a
    ''' success line only when every send succeeded; failures are gathered and shown in one message
    ''' box after all orders are processed.
    ''' </summary>
    Function EnviarSMSOrdenIngresada(ByVal lstO As List(Of orden)) As String
        Dim lstOCaract As New List(Of orden_caracteristica)
        Dim Msj As New ClsMensajes
        ' Both gateway settings are read once, before the loop, and reused for every message.
        Dim Puerto As String = parametro.GetValor("PUERTO SMS GW", "3", "Puerto desde el cual se van a enviar los mensajes", ClsEnumerados.Acceso.Usuario)
        Dim codCliYugoo As String = parametro.GetValor("CODIGO CLI YUGOO", "100", "Codigo de cliente interno para Yugoo, a los codigos actuales le sume 100", ClsEnumerados.Acceso.Usuario)

        Dim msg_NoEnviado As String = ""
        For Each O As orden In lstO
            Dim C As cliente = O.Cliente
            Dim P As vehiculo = O.Vehiculo

            Dim lst_Numeros As New List(Of String)

            ' Only phones flagged vAdicPredeterminado are used, with area code and number joined;
            ' a client with none gets no message and adds nothing to the failure text.
            lst_Numeros = C.lst_Telefono.Where(Function(x) x.vAdicPredeterminado).Select(Function(x) x.cod_area & x.numero).ToList

            For Each tel In lst_Numeros
                Dim txt_mensaje As String = Msj.TextoMensajeOrdenTrabajoIngresada(O)

                Dim res As String = sms_yugoo.EnviarMensaje(tel, txt_mensaje, Puerto, codCliYugoo)

                Dim dic As Object = JsonConvert.DeserializeObject(res)
                ' Only error_code "202" counts as sent; any other response is kept verbatim and
                ' shown to the user later.
                If dic("error_code") = "202" Then
                    Dim ordenObs As New orden_caracteristica
                    ordenObs.orden_id = O.id
                    ordenObs.usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                    ordenObs.usuario_fin_id = ClsVariablesSesion.Instancia.Usuario.id
                    ordenObs.inicio = ClsMain.FechaHora
                    ordenObs.fin = ClsMain.FechaHora
                    ordenObs.observacion_inicio = "SMS Enviado al cliente " & C.ApeyNom
                    ordenObs.observacion_fin = "SMS Enviado al cliente " & C.ApeyNom
                    ' A characteristic of type ORDEN.SMS_ENVIADO must exist in the catalog,
                    ' because Find returns Nothing otherwise and reading .id then fails.
                    ordenObs.caracteristica_id = ClsEnumerados.Instancia.lstCaracteristica.Find(Function(x) x.tipo = "ORDEN.SMS_ENVIADO").id
                    ' The record is inserted on the class's current connection and transaction, so
                    ' it depends on whatever transaction the caller has open.
                    ordenObs.Insert(getConn, gettrn)
                    lstOCaract.Add(ordenObs)
                Else
                    msg_NoEnviado &= vbCrLf & vbCrLf & res
                End If


            Next
        Next

        ' Length is used as a Boolean here: any nonzero length means at least one send failed.
        If msg_NoEnviado.Length Then
            MessageBox.Show(My.Resources.Resources.ATENCION & vbCrLf & IIf(msg_NoEnviado.Length, msg_NoEnviado, ""), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' The success text is returned when at least one SMS was sent and no send failed.
        If lstOCaract.Count > 0 And msg_NoEnviado.Length = 0 Then
            Return vbCrLf & "Se envió el Mensaje Correctamente " & lstOCaract.Count & " mensaje/s"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Fills the current order's client, vehicle, equipment, client branch and sale condition from
    ''' the budget, takes the branch from the session, then adds only the budget's pending lines
    ''' without prompting for observations.
    ''' </summary>
    Sub OrdenFromPresupuesto(ByVal presupuesto As presupuesto, Optional ByRef LineasNoAgregadas As List(Of String) = Nothing)
        With Orden
            .cliente_id = presupuesto.entidad_id
            .Cliente = presupuesto.Cliente
            .vehiculo_id = presupuesto.vehiculo_id
            .Vehiculo = presupuesto.Vehiculo
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            .Sucursal = ClsVariablesSesion.Instancia.Sucursal
            .equipo_id = presupuesto.equipo_id
            .Equipo = presupuesto.Equipo

            .cliente_sucursal_id = presupuesto.cliente_sucursal_id
            .ClienteSucursal = presupuesto.ClienteSucursal

            .vCondicionVentaAdic = presupuesto.vCondicionVentaAdic


        End With

        AgregarLineasAOrden(presupuesto.lstPresupuestoLinea.Where(Function(l) l.vPendiente).ToList, False, LineasNoAgregadas)

    End Sub
    ''' <summary>
    ''' Each non-deleted line becomes one job per unit (job or promotion line without a product),
    ''' product rows (product line), or an entry in lineasNoAgregadas. The observations of the
    ''' lines' budgets are then appended to the order.
    ''' </summary>
    Sub AgregarLineasAOrden(ByVal lstPL As List(Of presupuesto_linea), ByVal solicitarObservaciones As Boolean, Optional ByRef lineasNoAgregadas As List(Of String) = Nothing)


        For Each PL As presupuesto_linea In lstPL.FindAll(Function(x) x.EstadoFila <> "D")

            ' The line's own cantidad is overwritten with its pending quantity. Without decimal
            ' quantities, Convert.ToInt32 rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4.
            If cfg_Configuracion.Param_PRODUCTO_CANTIDAD_CON_DECIMALES = "SI" Then
                PL.cantidad = PL.vCantidadPendienteAOT 'verificar si hay que desestimar los que ya se terminaron
            Else
                PL.cantidad = Convert.ToInt32(PL.vCantidadPendienteAOT)
            End If

            If (PL.trabajo_precio_id > 0 Or PL.promocion_linea_id > 0) And PL.producto_id = 0 Then
                Dim bonifPresu As Decimal = PL.descuento
                Dim CantidadTrabajos As Decimal = PL.cantidad
                ' One job per unit. Every unit but the last gets descuento/cantidad rounded to 2
                ' decimals, and the last gets what remains, so the shares add up to the line
                ' discount. For example, a discount of 10 over 3 gives 3.33, 3.33, 3.34. A
                ' quantity of 0 creates no jobs.
                For k As Decimal = 1 To CantidadTrabajos
                    Dim OT As New orden_trabajo
                    OT.vAdicListaPrecioId = PL.vAdicListaPrecioId
                    OT.observacion = PL.descripcion
                    OT.trabajo_precio_id = PL.trabajo_precio_id
                    OT.precio_pactado = PL.precio
                    If k = PL.cantidad Then
                        OT.bonificacion_cliente = bonifPresu
                    Else
                        OT.bonificacion_cliente = Math.Round(PL.descuento / PL.cantidad, 2)
                        bonifPresu -= OT.bonificacion_cliente
                    End If

                    OT.promocion_linea_cliente_id = PL.promocion_linea_id
                    OT.PresupuestoLinea = PL 'Permite Agrupar las lineas de trabajo
                    OT.presupuesto_linea_id = PL.id

                    OT.vOrdenAdic = PL.vOrdenAdic

                    ' When the line carries a promotion percentage, it is stored as a parsed
                    ' number under the same name plus "<dec>", written in invariant culture so the
                    ' decimal separator does not depend on the machine's locale.
                    Dim orden_trabajo_nro_obra As String = PL.getAdicional(factura_linea.vNombreAdicPorcPromocion)
                    If Not String.IsNullOrWhiteSpace(orden_trabajo_nro_obra) Then
                        OT.setAdicional(factura_linea.vNombreAdicPorcPromocion + "<dec>", factura_linea.PorcPromocionDeAdicional(orden_trabajo_nro_obra).ToString(System.Globalization.CultureInfo.InvariantCulture))
                    End If

                    Me.Orden.lst_OrdenTrabajo.Add(OT)
                Next
            ElseIf PL.producto_id > 0 Then

                ' No units or quantities were picked beforehand. A stock-tracked product loops
                ' from 1 to cantidad, giving one row of quantity 1 per unit. Any other product
                ' starts at cantidad, so it loops once: for example, quantity 4 gives a single row
                ' of 4 carrying the whole discount.
                If PL.v_lstProductoStock.Count = 0 And PL.v_ProductoCantidad.Count = 0 Then
                    Dim bonifPresu As Decimal = PL.descuento
                    Dim CantidadProductos As Decimal = 1
                    If Not PL.Producto.es_producto_stk Then
                        CantidadProductos = PL.cantidad
                    End If
                    For k As Decimal = CantidadProductos To PL.cantidad
                        Dim OPS As New orden_producto_stk
                        OPS.vAdicListaPrecioId = PL.vAdicListaPrecioId
                        OPS.vAdicPromocionLineaId = PL.vAdicPromocionLineaId
                        OPS.descripcion = PL.descripcion
                        OPS.producto_id = PL.producto_id

                        OPS.precio_pactado = PL.precio
                        If k = PL.cantidad Then
                            OPS.bonificacion = bonifPresu
                        Else
                            OPS.bonificacion = Math.Round(PL.descuento / PL.cantidad, 2)
                            bonifPresu -= OPS.bonificacion
                        End If

                        ' This follows the same es_producto_stk test that chose the loop start, so
                        ' stock rows get 1 and other rows get the full quantity.
                        If OPS.Producto.es_producto_stk Then
                            OPS.cantidad = 1
                        Else
                            OPS.cantidad = PL.cantidad
                        End If
                        OPS.promocion_linea_id = PL.promocion_linea_id
                        OPS.PresupuestoLinea = PL
                        OPS.presupuesto_linea_id = PL.id

                        OPS.EstadoFila = "N"

                        OPS.vOrdenAdic = PL.vOrdenAdic

                        Me.Orden.lst_OrdenProducto_stk.Add(OPS)

                    Next
                Else
                    ' Units were picked beforehand. cantProd counts rows as they are added, so the
                    ' row whose count equals cantidad receives the remaining discount.
                    Dim bonifPresu As Decimal = PL.descuento
                    Dim cantProd As Decimal = 1

                    If PL.Producto.es_producto_stk Then
                        ' One row of quantity 1 per picked stock unit, tied to that unit's id and
                        ' its last deposit.
                        For Each ps As producto_stk In PL.v_lstProductoStock
                            Dim OPS As New orden_producto_stk

                            OPS.vAdicListaPrecioId = PL.vAdicListaPrecioId
                            OPS.vAdicPromocionLineaId = PL.vAdicPromocionLineaId
                            OPS.descripcion = PL.descripcion
                            OPS.producto_id = PL.producto_id

                            OPS.precio_pactado = PL.precio
                            If cantProd = PL.cantidad Then
                                OPS.bonificacion = bonifPresu
                            Else
                                OPS.bonificacion = Math.Round(PL.descuento / PL.cantidad, 2)
                                bonifPresu -= OPS.bonificacion
                            End If

                            OPS.cantidad = 1

                            OPS.promocion_linea_id = PL.promocion_linea_id
                            OPS.PresupuestoLinea = PL
                            OPS.presupuesto_linea_id = PL.id

                            OPS.producto_stk_id = ps.id
                            OPS.vDepositoTomado = ps.vUltimoDeposito
                            OPS.vOrdenAdic = PL.vOrdenAdic

                            Me.Orden.lst_OrdenProducto_stk.Add(OPS)
                            cantProd += 1
                        Next
                    Else
                        ' One row per picked quantity entry, each with the full line quantity.
                        For Each pc As producto_cantidad In PL.v_ProductoCantidad
                            Dim OPS As New orden_producto_stk

                            OPS.vAdicListaPrecioId = PL.vAdicListaPrecioId
                            OPS.vAdicPromocionLineaId = PL.vAdicPromocionLineaId
                            OPS.descripcion = PL.descripcion
                            OPS.ProductoCantidad = pc
                            OPS.producto_id = PL.producto_id


                            OPS.precio_pactado = PL.precio
                            ' The condition holds only while cantProd is 1, so the first entry
                            ' gets the whole remaining discount. Because cantProd then grows by
                            ' cantidad, any later entry gets the rounded per-unit share.
                            If cantProd + PL.cantidad - 1 = PL.cantidad Then
                                OPS.bonificacion = bonifPresu
                            Else
                                OPS.bonificacion = Math.Round(PL.descuento / PL.cantidad, 2)
                                bonifPresu -= OPS.bonificacion
                            End If

                            OPS.cantidad = PL.cantidad

                            OPS.promocion_linea_id = PL.promocion_linea_id
                            OPS.PresupuestoLinea = PL
                            OPS.presupuesto_linea_id = PL.id

                            ' The deposit comes from looking up the entry's barcode and taking the
                            ' first result; First throws if the lookup returns nothing.
                            OPS.vDepositoTomado = producto_cantidad.FillListByFilter("", pc.v_cod_bar, "", 0, "", False, False, False, 0, True, True, "", Nothing, "", 0, Nothing, False).First.Deposito
                            OPS.deposito_id = OPS.vDepositoTomado.id
                            OPS.vOrdenAdic = PL.vOrdenAdic

                            Me.Orden.lst_OrdenProducto_stk.Add(OPS)
                            cantProd += PL.cantidad
                        Next
                    End If

                End If
            Else
                ' Lines with neither a product nor a job or promotion are skipped; their
                ' description is reported only when the caller passed a list.
                If lineasNoAgregadas IsNot Nothing Then
                    lineasNoAgregadas.Add(PL.descripcion)
                End If
            End If

        Next


        ' Takes the observaciones of each distinct budget among the lines, using the first line of
        ' each budget, and joins them with ", ". For example, lines from budgets 5 and 7 give
        ' "obs5, obs7". Deleted lines are included in this grouping.
        Dim obs As String = String.Join(", ", lstPL.GroupBy(Function(l) l.Presupuesto.id, Function(id, a) New With {.id = id, .Group = a}).Select(Function(a) a.Group.First.Presupuesto.observaciones).ToArray)

        If obs.Trim.Length > 0 Then
            ' The form is built whenever there is text and is disposed on both paths. When
            ' prompting, only the text in its Tag after OK is appended; otherwise the joined text
            ' is appended as is, with no separator before it.
            Dim frm As New FrmIngresar("Observaciones a agregar a la orden de trabajo:", "Observaciones", obs, "V", 0, True, True)
            ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)
            If solicitarObservaciones Then


                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

                    Me.Orden.observaciones &= frm.Tag 'TEXTO A AGREGAR
                End If
            Else
                Me.Orden.observaciones &= obs
            End If
            frm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Makes Ord the current order and advances it by state: INGRESADA is started, EN CURSO is
    ''' finished and FINALIZADA is supervised. The checks are separate Ifs, each after a Refresh of
    ''' Me.Orden, so an order can pass through several steps in one call.
    ''' </summary>
    Sub ServicioAgil(ByVal Ord As orden, ByVal usuario As usuario)
        Dim lstOrdenesSuper As New List(Of orden)
        lstOrdenesSuper.Add(Ord)

        ' Refreshes the previously current order before Ord replaces it.
        Me.Orden.Refresh()
        ' incrementoSegundos starts at 1, rises after the start and finish steps, and is reset to
        ' 0 at the end so later calls begin clean.
        incrementoSegundos = 1
        Me.Orden = Ord


        If Ord.v_Estado = "INGRESADA" Then
            Me.IniciarOrden()
            Me.Orden.Refresh()
            incrementoSegundos += 1
        End If

        If Ord.v_Estado = "EN CURSO" Then
            Me.FinalizarOrden()
            Me.Orden.Refresh()
            incrementoSegundos += 1
        End If
        If Ord.v_Estado = "FINALIZADA" Then
            Me.SupervisarOrden(usuario)
            Me.Orden.Refresh()

        End If

        incrementoSegundos = 0

    End Sub
    ''' <summary>
    ''' Inside a transaction, finds the current order's jobs with the same price and promotion as
    ''' the selected Orden_trabajo and asks how many are under warranty, defaulting to all of them.
    ''' The promotion is then applied to that many jobs, taken from the start of the list.
    ''' Cancelling, entering more than are available, or any exception rolls the transaction back.
    ''' </summary>
    Sub AplicaPromocionTrabajo(ByVal PromoLinea As promocion_linea)
        Dim lstOrdTrabajo As List(Of orden_trabajo)
        Dim trab As String
        Dim frm As FrmIngresar
        Try
            Me.IniciarTrn()
            lstOrdTrabajo = Me.Orden.lst_OrdenTrabajo.FindAll(Function(ot) ot.trabajo_precio_id = Orden_trabajo.trabajo_precio_id And ot.promocion_linea_cliente_id = Orden_trabajo.promocion_linea_cliente_id)

            trab = Orden_trabajo.v_descripcion_trabajo

            frm = New FrmIngresar(trab & " : Cantidad de Trabajos en Garantía", "Cantidad", CStr(lstOrdTrabajo.Count), "I", lstOrdTrabajo.Count, True, True)
            ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)

            Dim res = frm.ShowDialog
            Dim cantidad = frm.Tag
            frm.Dispose()
            If res = DialogResult.OK Then
                ' A count above the number of matching jobs rolls back with no changes; a valid
                ' count keeps the first jobs in list order.
                If cantidad <= lstOrdTrabajo.Count Then
                    lstOrdTrabajo = lstOrdTrabajo.Take(cantidad).ToList

                Else
                    Me.gettrn.Rollback()
                    Exit Sub
                End If

                For Each ot As orden_trabajo In lstOrdTrabajo
                    ot.promocion_linea_cliente_id = PromoLinea.id
                    ot.PromocionLineaCliente = PromoLinea
                    Dim bonif As Decimal
                    ' For PORCENTAJE, a price of 200 with a discount of 15 gives 30. For any other
                    ' type the discount value acts as the final price: 200 with 150 gives 50.
                    If PromoLinea.tipo = "PORCENTAJE" Then
                        bonif = ot.precio_pactado * PromoLinea.descuento / 100
                    Else
                        bonif = ot.precio_pactado - PromoLinea.descuento
                    End If
                    ot.bonificacion_cliente = bonif
                    ' Records the session user who applied the promotion on each job.
                    ot.setAdicional("promocion_aplicada_x_usuario", ClsVariablesSesion.Instancia.Usuario.id)
                    ot.Update(getConn, gettrn)
                Next
                Me.gettrn.Commit()

            Else
                Me.gettrn.Rollback()
            End If
        Catch ex As Exception
            Me.gettrn.Rollback()
            ' Only the message is carried into the new exception, after rollback.
            Throw New Exception(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Returns the stock units already assigned to non-deleted product rows of the current order.
    ''' </summary>
    Function PStockBlack() As List(Of producto_stk)
        Return Orden.lst_OrdenProducto_stk.FindAll(Function(x) x.EstadoFila <> "D" AndAlso x.producto_stk_id > 0).Select(Function(x) x.Producto_stk).ToList
    End Function

    ''' <summary>
    ''' Finds stock units for sale at the session branch for products matching the barcode, leaving
    ''' out units already on the order. If no product matches, the stock query is skipped and an
    ''' empty list is returned.
    ''' </summary>
    Function getProductoStk(ByVal cod_bar As String) As List(Of producto_stk)
        Dim lstProdStk As New List(Of producto_stk)
        Dim lstIdsExcluir As New List(Of Integer)
        lstIdsExcluir = PStockBlack().Select(Function(ps) ps.id).Distinct.ToList
        Dim idsExcluir As String = ""
        If lstIdsExcluir IsNot Nothing Then
            ' The excluded ids are passed as one comma-separated string; with none on the order it
            ' stays empty.
            idsExcluir = String.Join(",", lstIdsExcluir.Select(Function(x) x))
        End If
        Dim lstProd As New List(Of producto)
        Dim lstCodBar As New List(Of String)
        lstCodBar.Add(cod_bar)
        lstProd = modEntities.producto.FillListByLstCodBar(lstCodBar, ClsVariablesSesion.Instancia.getConn)
        If lstProd.Count Then
            lstProdStk = producto_stk.FillListByParameters(False, idsExcluir, "", "", "", "", ClsVariablesSesion.Instancia.Sucursal.id, 0, 0, True, 0, "", False, False, Nothing, "VENTA", 0, 0, lstProd.Select(Function(p) p.id).Distinct.ToList, False, Nothing, False, Nothing, Date.MinValue, Date.MinValue, False, 0, False, 0, Nothing, Nothing)
        End If
        Return lstProdStk
    End Function

    ''' <summary>
    ''' Returns the product only when exactly one matches the barcode; zero or several matches
    ''' return Nothing.
    ''' </summary>
    Function getProductoByCodigo(ByVal codBar As String) As producto
        Dim lstCodBar As New List(Of String)
        lstCodBar.Add(codBar)
        Dim lstProd As List(Of producto) = modEntities.producto.FillListByLstCodBar(lstCodBar, ClsVariablesSesion.Instancia.getConn)
        If lstProd.Count = 1 Then
            Return lstProd.First
        Else
            Return Nothing
        End If
    End Function

End Class
