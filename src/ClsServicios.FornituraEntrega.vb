' Handles the parts of a service order that deal with fornituras and delivery: building an order's
' history as a communication, swapping a generic fornitura for a real stock product, reading a
' product's properties over the order's lifetime, and checking that an order is ready for
' delivery. AsignarFornituraReal marks the generic line "D" and adds a new line marked "N".
' PersistirFornituraReal then deletes the "D" line and inserts each "N" line with its stock
' movements, inside the transaction that AsignarFornituraReal opens. Shared state lives in class
' members (Orden, orden_fornitura, Orden_Fornitura_stk, Deposito, OrdenLinea) and in the
' ClsEnumerados singleton, so callers must set Orden and its fornitura lines before calling in.
Imports MySql.Data.MySqlClient

Imports modEntities
Imports modPermisos
Imports modStock
Imports modVentas
Imports modComunicacion
Imports modStock.ClsDeposito
Imports modEntities.ClsEnumerados
Imports modComunicacion.ClsComunicacion
Imports modPermisos.ClsPermisos
Imports modEntities.usuario_autorizado
Imports modEntities.ClsVariablesSesion


Imports Newtonsoft
Imports Newtonsoft.Json



Partial Public Class ClsServicios
    Inherits ClsMain

    ''' <summary>
    ''' Converts an order into an in-memory communication whose lines are the order's state changes
    ''' and characteristic starts and ends, so they can be shown as one history. As a side effect it
    ''' replaces the shared ClsEnumerados Motivos and lstMotivoPertenece lists with the motives
    ''' built here. Throws if the order's current state text has no matching communication state.
    ''' </summary>
    Function getHistoriaOrden(ord As orden) As comunicacion

        Dim comm As New comunicacion
        comm.Entidad = ord.Cliente.Entidad
        comm.fecha_hora = ord.fecha_hora

        ' Vehicle takes precedence over equipment. If neither is set, the category description is
        ' left as it is.
        If ord.Vehiculo IsNot Nothing AndAlso ord.vehiculo_id > 0 Then
            comm.Comunicacion_cat.descripcion = ord.vVehiculo
        ElseIf ord.Equipo IsNot Nothing AndAlso ord.equipo_id > 0 Then
            comm.Comunicacion_cat.descripcion = ord.vEquipo
        End If
        If ClsEnumerados.Instancia.lst_ComunicacionEstado.Exists(Function(x) x.descripcion = ord.v_Estado) Then

            comm.comunicacion_estado_id = ClsEnumerados.Instancia.lst_ComunicacionEstado.Find(Function(x) x.descripcion = ord.v_Estado).id
        Else
            Throw New Exception(String.Format("Atención no se ha encontrado el estado {0}", ord.v_Estado))
        End If

        ' The shared lists are emptied so motive ids restart at 1 for each history built. Anything
        ' else that reads these lists sees only this order's motives afterwards.
        ClsEnumerados.Instancia.Motivos.Clear()
        ClsEnumerados.Instancia.lstMotivoPertenece.Clear()
        For Each linea In ord.lst_OrdenLinea


            Dim comm_l As New comunicacion_linea
            comm_l.fechahora = linea.fechahora
            comm_l.Usuario = linea.Usuario
            comm_l.Motivo.descripcion = linea.estado
            comm_l.Motivo.pertenece = "ESTADO"
            ' A motive is identified by its description plus pertenece. A new pair gets the next
            ' sequential id, and a repeated pair reuses the first id. For example, states
            ' "RECIBIDA", "EN TALLER", "RECIBIDA" get ids 1, 2, 1.
            comm_l.Motivo.id = ClsEnumerados.Instancia.Motivos.Count + 1
            If Not ClsEnumerados.Instancia.Motivos.Exists(Function(x) x.descripcion = comm_l.Motivo.descripcion AndAlso x.pertenece = comm_l.Motivo.pertenece) Then
                ClsEnumerados.Instancia.Motivos.Add(comm_l.Motivo)
            Else
                comm_l.Motivo.id = ClsEnumerados.Instancia.Motivos.Find(Function(x) x.descripcion = comm_l.Motivo.descripcion AndAlso x.pertenece = comm_l.Motivo.pertenece).id
            End If
            If Not ClsEnumerados.Instancia.lstMotivoPertenece.Exists(Function(x) x = comm_l.Motivo.pertenece) Then ClsEnumerados.Instancia.lstMotivoPertenece.Add(comm_l.Motivo.pertenece)
            comm_l.observaciones = "La orden se colocó en estado " & linea.estado & "."
            comm.lst_ComunicacionLinea.Add(comm_l)


        Next


        For Each caract In ord.lst_OrdenCaracteristica
            Dim comm_l As New comunicacion_linea
            comm_l.fechahora = caract.inicio
            comm_l.Usuario = caract.UsuarioInicio
            comm_l.Motivo.descripcion = caract.Caracteristica.descripcion
            comm_l.Motivo.pertenece = caract.Caracteristica.tipo
            comm_l.Motivo.id = ClsEnumerados.Instancia.Motivos.Count + 1
            If Not ClsEnumerados.Instancia.Motivos.Exists(Function(x) x.descripcion = comm_l.Motivo.descripcion AndAlso x.pertenece = comm_l.Motivo.pertenece) Then
                ClsEnumerados.Instancia.Motivos.Add(comm_l.Motivo)
            Else
                comm_l.Motivo.id = ClsEnumerados.Instancia.Motivos.Find(Function(x) x.descripcion = comm_l.Motivo.descripcion AndAlso x.pertenece = comm_l.Motivo.pertenece).id
            End If
            If Not ClsEnumerados.Instancia.lstMotivoPertenece.Exists(Function(x) x = comm_l.Motivo.pertenece) Then ClsEnumerados.Instancia.lstMotivoPertenece.Add(comm_l.Motivo.pertenece)
            comm_l.observaciones = caract.observacion_inicio
            comm.lst_ComunicacionLinea.Add(comm_l)

            ' A characteristic yields a second "FIN: " line only once an ending user is recorded.
            ' That line has its own motive, distinct from the start motive.
            If caract.usuario_fin_id > 0 Then
                comm_l = New comunicacion_linea

                comm_l.fechahora = caract.fin
                comm_l.Usuario = caract.UsuarioFin
                comm_l.Motivo.descripcion = "FIN: " & caract.Caracteristica.descripcion
                comm_l.Motivo.pertenece = caract.Caracteristica.tipo
                comm_l.Motivo.id = ClsEnumerados.Instancia.Motivos.Count + 1
                If Not ClsEnumerados.Instancia.Motivos.Exists(Function(x) x.descripcion = comm_l.Motivo.descripcion AndAlso x.pertenece = comm_l.Motivo.pertenece) Then
                    ClsEnumerados.Instancia.Motivos.Add(comm_l.Motivo)
                Else
                    comm_l.Motivo.id = ClsEnumerados.Instancia.Motivos.Find(Function(x) x.descripcion = comm_l.Motivo.descripcion AndAlso x.pertenece = comm_l.Motivo.pertenece).id
                End If
                If Not ClsEnumerados.Instancia.lstMotivoPertenece.Exists(Function(x) x = comm_l.Motivo.pertenece) Then ClsEnumerados.Instancia.lstMotivoPertenece.Add(comm_l.Motivo.pertenece)
                comm_l.observaciones = caract.observacion_fin
                comm.lst_ComunicacionLinea.Add(comm_l)

            End If

        Next


        Return comm

    End Function


    ''' <summary>
    ''' Replaces the order's generic fornitura (orden_fornitura) with a stock product the user
    ''' picks. When persistir is True, it also writes a communication line and the stock changes in
    ''' one transaction. When persistir is False, the swap is only applied to the in-memory order
    ''' lists.
    ''' </summary>
    Public Sub AsignarFornituraReal(persistir As Boolean)
        ' Delivered orders need a separate permission. In either branch the authorization dialog
        ' is shown only when the current user lacks the permission, and cancelling it aborts
        ' without changes.
        If Orden.v_Estado = "ENTREGADA" Then
            Dim f_permiso As New FrmAutorizar(ClsVariablesSesion.Instancia, "ASIGNAR FORNITURA REAL ORDEN ENTREGADA", "")

            If Not usuario_autorizado.EstaAutorizado("ASIGNAR FORNITURA REAL ORDEN ENTREGADA", 0) Then

                If f_permiso.ShowDialog <> DialogResult.OK Then Exit Sub

            End If
        Else
            Dim f_permiso As New FrmAutorizar(ClsVariablesSesion.Instancia, "ASIGNAR FORNITURA REAL", "")

            If Not usuario_autorizado.EstaAutorizado("ASIGNAR FORNITURA REAL", 0) Then

                If f_permiso.ShowDialog <> DialogResult.OK Then Exit Sub

            End If
        End If


        If Orden.facturada Then
            If MessageBox.Show("La orden ya fue facturada, por lo que podrá indicar la fornitura real pero el precio será el mismo que se cobró al cliente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information) <> DialogResult.OK Then
                Exit Sub
            End If
        End If


        Dim f As Form = loadForm(New DlgProducto_Stk(True, False, "", "", True, ArmarListaProdStk, "VENTA", True, 0, ClsEnumerados.PermisoDeposito.Servicios), True)
        f.MdiParent = Nothing

        If f.ShowDialog = DialogResult.OK AndAlso f.Tag IsNot Nothing Then
            ' Only the first selected product is used, even if the picker returns several.
            Dim prod_elegido As producto_stk = DirectCast(f.Tag, List(Of producto_stk)).First


            Dim result As DialogResult = MessageBox.Show("¿Confirma que desea cambiar " & orden_fornitura.v_ProdDescripcion & " por " & prod_elegido.v_ProductoDescripcion & "?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)

            ' Any answer except an explicit No proceeds.
            If result <> DialogResult.No Then
                Orden_Fornitura_stk = Nothing

                ' The generic line's agreed price is kept so that either the invoiced price can be
                ' preserved or the new price can be compared with it.
                Dim pu_t As Decimal = orden_fornitura.precio_pactado

                With Orden_Fornitura_stk
                    .Producto_stk = prod_elegido
                    .producto_stk_id = .Producto_stk.id
                    ' Once invoiced, the customer keeps the price, promotion and discount already
                    ' charged. Otherwise the public price applies, and the old promotion carries
                    ' over only when the price is unchanged.
                    If Orden.facturada Then
                        .precio_pactado = pu_t
                        .promocion_linea_id = orden_fornitura.promocion_linea_id
                        .bonificacion = orden_fornitura.bonificacion

                    Else
                        .precio_pactado = prod_elegido.v_PrecioPublico
                        If .precio_pactado = pu_t Then
                            .promocion_linea_id = orden_fornitura.promocion_linea_id
                            .bonificacion = orden_fornitura.bonificacion
                        End If
                    End If

                    .tipo = "FORNITURA"
                    ' "N" is the mark PersistirFornituraReal filters on to insert the line.
                    .EstadoFila = "N"
                End With


                If Not Orden.facturada Then
                    ' For example, a real fornitura subtotal of 1500 against a generic one of 1200
                    ' gives 300. That difference forces the promotion step, which needs its own
                    ' permission.
                    Dim dif_st As Decimal = Orden_Fornitura_stk.vSubTotal - orden_fornitura.vSubTotal

                    If dif_st <> 0 Then

                        MessageBox.Show("El precio de la fornitura seleccionada difiere en $" & dif_st & " de la fornitura genérica. Indique el tipo de promoción a aplicar.", "Atención")


                        Dim f_permiso As New FrmAutorizar(ClsVariablesSesion.Instancia, "AGREGAR PROMOCION A FORNITURA", "")

                        If Not usuario_autorizado.EstaAutorizado("AGREGAR PROMOCION A FORNITURA", 0) Then
                            If f_permiso.ShowDialog <> DialogResult.OK Then Exit Sub

                        End If


                        Dim f_dlg As New Form
                        f_dlg = loadForm(New DlgPromocion(ClsVariablesSesion.Instancia, "ORDEN CLIENTE", dif_st, Orden_Fornitura_stk.vSubTotal, orden_fornitura.PromocionLinea), True)

                        ' Cancelling the promotion dialog exits before the generic line is marked
                        ' or the new line is added, so the order lists stay unchanged.
                        If f_dlg.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

                        With Orden_Fornitura_stk

                            .PromocionLinea = f_dlg.Tag
                            .promocion_linea_id = .PromocionLinea.id
                            ' A percentage promotion is applied to the agreed unit price, for
                            ' example 2000 with a 10 percent discount gives a bonificacion of 200.
                            ' Any other type uses the discount as a fixed amount.
                            If .PromocionLinea.tipo = "PORCENTAJE" Then
                                .bonificacion = .precio_pactado * .PromocionLinea.descuento / 100
                            Else
                                .bonificacion = .PromocionLinea.descuento


                            End If

                        End With


                    End If

                End If
                ' The previous row state is saved so the swap can be undone if no motive is found
                ' below.
                Dim estadoPrevio As String = orden_fornitura.EstadoFila
                orden_fornitura.EstadoFila = "D"
                Orden.lst_OrdenProducto_stk.Add(Orden_Fornitura_stk)


                Dim clsC As New ClsComunicacion
                If persistir Then
                    clsC.Comunicacion_linea = Nothing


                    With clsC.Comunicacion_linea

                        ' The new line is attached to the communication of the order's last line,
                        ' and that communication is flagged "U" for update.
                        .Comunicacion = Orden.vUltimaLinea.Comunicacion_Linea.Comunicacion
                        .Comunicacion.EstadoFila = "U"
                        .comunicacion_id = .Comunicacion.id
                        .usuario_id = Instancia.Usuario.id
                        .entidad_id = Instancia.Usuario.id

                        .observaciones = "Asignación de fornituras a la Orden de Trabajo Nro. " & Orden.nro_orden & ":" & vbCrLf

                        .observaciones &= crearDescripcionDialogo()

                        ' The motive is looked up under the "ORDEN DE TRABAJO" parent motive. A
                        ' result of 0 means it was not found, so the in-memory swap is reverted
                        ' and nothing is saved.
                        .motivo_id = motivo.getMotivoId("ASIGNACION DE FORNITURA", motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "INTERNA")

                        If .motivo_id = 0 Then
                            orden_fornitura.EstadoFila = estadoPrevio
                            Orden.lst_OrdenProducto_stk.Remove(Orden_Fornitura_stk)
                            Exit Sub
                        End If

                    End With
                End If

                If persistir Then
                    Dim isSaved As Boolean = False
                    ' The communication and the fornitura rows share one transaction, so a failure
                    ' in either rolls back both.
                    IniciarTrn()
                    Try


                        clsC.PersistirComunicacion(0)

                        PersistirFornituraReal()

                        gettrn.Commit()
                        isSaved = True
                    Catch ex As Exception
                        gettrn.Rollback()
                        MessageBox.Show("Ha ocurrido un error al intentar guardar los datos." & vbCrLf & ex.Message)
                        ' After a failed save the order and its lists are cleared, so callers must
                        ' reload the order before using it again.
                        Orden.lst_OrdenFornitura = Nothing
                        Orden.lst_OrdenProducto_stk = Nothing
                        Orden = Nothing
                    End Try

                    If isSaved Then

                        MessageBox.Show("Se han guardado los datos.")

                    End If

                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Uses the column type's default date as a marker for "no date given", which the overload
    ''' below recognizes.
    ''' </summary>
    Function getPropiedadesProdOrden()

        Return getPropiedadesProdOrden(dbCOLUMNS.getDefaultValue(FechaHora.GetType))

    End Function

    ''' <summary>
    ''' Returns description/value pairs for the properties of the order's current stock product,
    ''' limited to properties defined on its rubro or any parent rubro. Time-dependent values are
    ''' taken from the order's start up to fechaActual.
    ''' </summary>
    Function getPropiedadesProdOrden(fechaActual As Date)

        Dim lstPR As New List(Of Propiedad)
        For Each r In Orden_producto_stk.Producto_stk.Producto.Rubro.RubrosPadres
            lstPR.AddRange(r.lst_Propiedad)
        Next
        lstPR.AddRange(Orden_producto_stk.Producto_stk.Producto.Rubro.lst_Propiedad)

        Dim fechadesde As Date = Orden.fecha_hora
        Dim fechah As Date

        ' Without an explicit date, the range ends at the latest communication line of the order,
        ' or at the current FechaHora when the order has no lines.
        If fechaActual = dbCOLUMNS.getDefaultValue(FechaHora.GetType) Then

            fechah = ClsMain.FechaHora

            If Orden.v_Comunicacion.lst_ComunicacionLinea.Count > 0 Then
                fechah = Orden.v_Comunicacion.lst_ComunicacionLinea.Max(Function(x) x.fechahora)
            End If
        Else
            fechah = fechaActual
        End If


        ' A stock item with no "PRODUCTO"-level property of its own is treated as static. Only
        ' then are the base product's fixed property values included, because otherwise the Where
        ' clause drops every row of lst1.
        Dim esEstatico As Boolean = Not Orden_producto_stk.Producto_stk.lst_PropiedadProducto_stk.Exists(Function(x) x.Propiedad.pertenece = "PRODUCTO")

        Dim lst1 = (From p In Orden_producto_stk.Producto_stk.Producto.lst_PropiedadProducto
                    Join pr In lstPR On p.propiedad_id Equals pr.id
                    Where esEstatico
                    Select New With {.descripcion = p.Propiedad_valor.Propiedad.nombre, .valor = p.valor}).ToList

        Dim lst2 = (From p In Orden_producto_stk.Producto_stk.get_v_lstPropiedadesProductoStk(fechadesde, fechah)
                    Join pr In lstPR On p.propiedad_id Equals pr.id
                    Select New With {.descripcion = p.Propiedad.nombre, .valor = p.valor.Trim & If(p.observaciones.Trim.Length = 0, "", " - " & p.observaciones.Trim)}).ToList

        Return lst1.Union(lst2).ToList

    End Function

    ''' <summary>
    ''' Must run inside the transaction opened by the caller, since it uses getConn and gettrn.
    ''' Deletes the replaced generic fornitura, then inserts each new line and records its stock
    ''' movements. A non-stock product throws, which makes the caller roll back.
    ''' </summary>
    Sub PersistirFornituraReal()


        If orden_fornitura.EstadoFila = "D" Then
            orden_fornitura.Delete(getConn, gettrn)
        End If

        For Each p As orden_producto_stk In Orden.lst_OrdenProducto_stk.FindAll(Function(x) x.EstadoFila = "N").ToList
            If p.Producto_stk.isStock Then
                p.orden_id = Orden.id

                p.Insert(getConn, gettrn)
                Deposito = Orden.v_Deposito
                ' The movements are tied to the order's most recent line by date. Enumerable.Last
                ' throws if the order has no lines.
                OrdenLinea = Orden.lst_OrdenLinea.OrderBy(Function(x) x.fechahora).Last
                ' The product first enters the order's deposit as "REUBICADO". When the order is
                ' already delivered, a matching egress is added right after it.
                Me.InsertarMovimientoOrden("REUBICADO", p, "INGRESO")


                If Orden.v_Estado = "ENTREGADA" Then
                    Dim mov_eg As movimiento = InsertarMovimientoOrden("EGRESO", p, "EGRESO")
                    ' The egress movement is adjusted through IncrementarSegundos after insertion,
                    ' on the same connection and transaction.
                    mov_eg.IncrementarSegundos(getConn, gettrn)
                End If

            Else
                Throw New Exception("No se encuentra stock del producto " & p.Producto_stk.v_CodigoBarra & " " & p.Producto_stk.descripcion & ".")
            End If

        Next

    End Sub


    ''' <summary>
    ''' Runs the delivery checks in order and stops at the first failure, showing its message and
    ''' returning False. previoEnvio skips the workshop-assignment checks. yaFueAutorizado is passed
    ''' on to skip the missing-cost prompt.
    ''' </summary>
    Function OrdenListaParaEntrega(Optional previoEnvio As Boolean = False, Optional yaFueAutorizado As Boolean = False) As Boolean


        If Not OrdenTrabajosMaterialesCorrectos(yaFueAutorizado) Then Return False

        ' Jobs whose price list marks the price as modifiable must have a non-zero agreed price.
        If Orden.lst_OrdenTrabajo.Exists(Function(x) x.Trabajo_precio.marca.ToUpper.Contains("PRECIO MODIFICABLE") And x.precio_pactado = 0) Then
            MessageBox.Show("La orden posee trabajos sin el precio definido.", "Atención")
            Return False
        End If

        If Not previoEnvio Then
            ' Every job and material needs at least one workshop assignment.
            If Orden.lst_OrdenTrabajo.Exists(Function(x) x.lstOrdenExtraordinaria.Count = 0) Then
                MessageBox.Show("La orden posee trabajos sin asignar a un taller.", "Atención")
                Return False
            End If

            If Orden.lst_OrdenMaterial.Exists(Function(x) x.lstOrdenExtraordinaria.Count = 0) Then
                MessageBox.Show("La orden posee materiales sin asignar a un taller", "Atención")
                Return False
            End If
        End If

        ' Any remaining generic fornitura means AsignarFornituraReal has not yet replaced it.
        If Orden.lst_OrdenFornitura.Count > 0 Then
            MessageBox.Show("Faltan asignarle fornituras reales a la orden.", "Atención")
            Return False
        End If

        ' A pending-state characteristic counts as open until an ending user is recorded.
        If Orden.lst_OrdenCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "ESTADO ORDEN PENDIENTE" And x.usuario_fin_id = 0) Then
            MessageBox.Show("La orden posee estados pendientes.", "Atención")
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Blocks jobs whose price list says they must be replaced. Allows modifiable-cost jobs with
    ''' zero cost only after the user confirms and is authorized, unless yaFueAutorizado is True.
    ''' </summary>
    Function OrdenTrabajosMaterialesCorrectos(Optional yaFueAutorizado As Boolean = False) As Boolean
        If Orden.lst_OrdenTrabajo.Exists(Function(x) x.Trabajo_precio.marca.ToUpper.Contains("REEMPLAZARSE")) Then
            MessageBox.Show("La orden posee trabajos que deben ser reemplazados antes de enviarse a Listas.", "Atención")
            Return False
        End If

        If Orden.lst_OrdenTrabajo.Exists(Function(x) x.Trabajo_precio.marca.ToUpper.Contains("COSTO MODIFICABLE") And x.costo_pactado = 0) _
            AndAlso Not yaFueAutorizado Then

            ' Answering No, or cancelling the authorization dialog, returns False. The
            ' authorization dialog is skipped when the user already holds the "ORDEN LISTA SIN
            ' COSTO" permission.
            If MessageBox.Show("La orden posee trabajos sin el costo definido. ¿Desea continuar de todos modos?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Dim f_permiso As New FrmAutorizar(ClsVariablesSesion.Instancia, "ORDEN LISTA SIN COSTO", "")

                If Not usuario_autorizado.EstaAutorizado("ORDEN LISTA SIN COSTO", 0) Then

                    If f_permiso.ShowDialog <> DialogResult.OK Then Return False

                End If
            Else
                Return False

            End If
        End If
        Return True


    End Function


End Class
