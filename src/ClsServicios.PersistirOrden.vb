' Saves a work order and everything attached to it, and records status characteristics for orders
' and budgets. PersistirOrden walks the in-memory Orden graph and acts on each row's EstadoFila
' ("N" insert, "U" update, "D" delete). It writes the header, characteristics, products with their
' properties and stock movements, materials, works and supplies, all on the shared connection and
' transaction from getConn/gettrn, which it never commits. The two Setear methods ask the user for
' a reason in a dialog. They then either save a characteristic at once in their own transaction,
' or queue it as a new row on Orden or Presupuesto so a later save such as PersistirOrden writes
' it.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports modPermisos.ClsPermisos
Imports modFunciones
Imports modFunciones.ClsFunciones
Imports modEstilos

Imports modEntities
Imports modEntities.ClsEnumerados
Imports modEntities.dbCOLUMNS
Imports modEntities.ClsVariablesSesion
Imports modEntities.ClsMain

Imports modEntities.entidad
Imports modEntities.cliente
Imports modEntities.usuario
Imports modEntities.sucursal
Imports modEntities.orden_linea
Imports modEntities.orden
Imports modEntities.producto
Imports modEntities.producto_stk
Imports modEntities.deposito
Imports modEntities.frecuencia_evento
Imports modEntities.propiedad
Imports modEntities.propiedad_producto
Imports modEntities.propiedad_producto_stk
Imports modEntities.propiedad_valor
Imports modEntities.cuenta
Imports modEntities.movimiento
Imports modEntities.movimiento_tipo
Imports modEntities.movimiento_estado
Imports modEntities.orden_producto_stk
Imports modEntities.caracteristica
Imports modEntities.orden_caracteristica
Imports modEntities.frecuencia_tipo
Imports modEntities.presupuesto
Imports modEntities.presupuesto_estado
Imports modEntities.presupuesto_linea
Imports modEntities.presupuesto_tipo
Imports modEntities.lista_precios
Imports modEntities.lista_precios_producto
Imports modEntities.orden_material
Imports modEntities.orden_trabajo
Imports modEntities.comunicacion
Imports modEntities.comunicacion_linea
Imports modEntities.orden_extraordinaria
Imports modEntities.movimiento_comprometido
Imports modEntities.persona
Imports modEntities.orden_fornitura

Partial Public Class ClsServicios
    Inherits ClsMain

#Region "Órdenes"

    ''' <summary>
    ''' Writes through getConn and gettrn but never commits or rolls back, so the caller opens the
    ''' transaction beforehand and ends it afterwards. Child collections are written after the
    ''' header so their orden_id can be taken from Orden.id. When crearTareaCliente is True, the
    ''' call-the-client task is created only after every other write has succeeded.
    ''' </summary>
    Public Sub PersistirOrden(Optional crearTareaCliente As Boolean = False, Optional fechaInicial As Date = Nothing)
        If fechaInicial = Nothing Then
            fechaInicial = Orden.fecha_hora
        End If
        Try
            ' A new order gets its first line through PersistirLineaOrden in state INGRESADA,
            ' stamped with the session branch. An updated order instead points OrdenLinea at its
            ' latest existing line. Any other header state writes nothing for the header, but the
            ' children are still saved.
            If Orden.EstadoFila = "N" Then
                Orden.Insert(Me.getConn, Me.gettrn)
                Me.OrdenLinea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                Me.PersistirLineaOrden("INGRESADA")
            ElseIf Orden.EstadoFila = "U" Then
                Orden.Update(Me.getConn, Me.gettrn)
                Me.OrdenLinea = Orden.vUltimaLinea
            End If
            ' Deleted characteristics are removed, and rows with any other set state are upserted
            ' with the order's id. This covers rows queued by SetearCaracteristicaOrden with
            ' persistir False. Rows with no state are skipped.
            For Each subOrdenCaracteristica As orden_caracteristica In Orden.lst_OrdenCaracteristica
                If subOrdenCaracteristica.EstadoFila = "D" Then
                    subOrdenCaracteristica.Delete(Me.getConn, Me.gettrn)
                Else
                    If subOrdenCaracteristica.EstadoFila <> Nothing Then
                        subOrdenCaracteristica.orden_id = Orden.id
                        subOrdenCaracteristica.InsertUpdate(Me.getConn, Me.gettrn)
                    End If
                End If
            Next
            ' Each product row is handled by its state. New rows register the product, snapshot
            ' its properties and record a stock movement. Updated rows rewrite properties and may
            ' record a relocation. Deleted rows also drop their movements tied to this order.
            For Each subOrdenProducto_stk As orden_producto_stk In Orden.lst_OrdenProducto_stk
                With subOrdenProducto_stk
                    Select Case .EstadoFila
                        Case "N"
                            .orden_id = Orden.id
                            'Si el producto_stk_id de la orden_producto_stk es nulo, quiere decir que se varó un producto desde un cliente.
                            If .producto_stk_id = Nothing Then
                                ' A product brought by a client has no stock row yet. It is tagged
                                ' as belonging to the client, then the product, the stock row and
                                ' the product properties are inserted in that order, each taking
                                ' the id returned by the previous insert.
                                subOrdenProducto_stk.Producto.setAdicional("pertenece", "CLIENTE")
                                .Producto_stk.producto_id = subOrdenProducto_stk.Producto_stk.Producto.Insert(Me.getConn, Me.gettrn)
                                .producto_stk_id = .Producto_stk.Insert(Me.getConn, Me.gettrn)
                                For Each subPropiedadProductoCliente As propiedad_producto In .Producto_stk.Producto.lst_PropiedadProducto
                                    subPropiedadProductoCliente.producto_id = .Producto_stk.producto_id
                                    subPropiedadProductoCliente.Insert(Me.getConn, Me.gettrn)
                                Next
                            Else
                                'Verifico si el el producto es de algún cliente diferente a la empresa.
                                '(Los productos que pertenecen a clientes no se controla el stock, por lo cual no se deben reubicar.)
                                If Orden.Cliente.entidad_id = ClsVariablesSesion.Instancia.Sucursal.entidad_id AndAlso subOrdenProducto_stk.Producto_stk.isStock(subOrdenProducto_stk.Producto_stk.vUltimoDeposito) = False Then
                                    ' Raised only when the order's client is the branch's own
                                    ' entity, so client-owned products skip this stock check. The
                                    ' exception propagates out of PersistirOrden and stops every
                                    ' later write.
                                    Throw New Exception("El producto " & subOrdenProducto_stk.Producto_stk.descripcion & " Cod: " & subOrdenProducto_stk.Producto_stk.cod_bar & " ha sido movido del déposito" & " " & subOrdenProducto_stk.Producto_stk.vUltimoDeposito.nombre & " y no hay mas stock en este depósito. Por favor verifique nuevamente la disponibilidad. ")
                                End If
                                'Los ingresos de prductos de clientes no se reubican porque pertenecen al cliente
                                If .Producto_stk.EstadoFila = "U" Then
                                    ' Only a stock row marked "U" is written back.
                                    .Producto_stk.Update(Me.getConn, Me.gettrn)
                                End If
                                ' Stored product properties are deleted and the in-memory list is
                                ' upserted, so properties removed in memory disappear from the
                                ' database.
                                For Each subPropiedadProductoClienteOriginal As propiedad_producto In propiedad_producto.FillListByProducto(.Producto_stk.producto_id, Me.getConn)
                                    subPropiedadProductoClienteOriginal.Delete(Me.getConn, Me.gettrn)
                                Next
                                For Each subPropiedadProductoCliente As propiedad_producto In .Producto_stk.Producto.lst_PropiedadProducto
                                    subPropiedadProductoCliente.producto_id = .Producto_stk.producto_id
                                    subPropiedadProductoCliente.InsertUpdate(Me.getConn, Me.gettrn)
                                Next
                            End If
                            Dim maxComunicacionBD As DateTime = ClsMain.FechaHora
                            If Orden.v_Comunicacion.lst_ComunicacionLinea.Count > 0 Then
                                Dim maxComunicacion As Date = Orden.v_Comunicacion.lst_ComunicacionLinea.Max(Function(x) x.fechahora)
                            End If
                            ' Every current property value is appended as a new
                            ' propiedad_producto_stk row dated with Orden.fecha_hora, building a
                            ' history of the item's state at intake. A property with no id is new,
                            ' so it is inserted first, followed by its values that have no id;
                            ' both then exist before the link row refers to them.
                            For Each subUltimasPropiedadesProducto_stk As propiedad_producto_stk In .Producto_stk.v_lst_UltimasPropiedadesProducto_stk
                                If subUltimasPropiedadesProducto_stk.propiedad_id = Nothing Then
                                    subUltimasPropiedadesProducto_stk.propiedad_id = subUltimasPropiedadesProducto_stk.Propiedad.Insert(Me.getConn, Me.gettrn)
                                    For Each subPropiedadValor As propiedad_valor In subUltimasPropiedadesProducto_stk.Propiedad.lst_PropiedadValor
                                        If subPropiedadValor.id = Nothing Then
                                            subPropiedadValor.propiedad_id = subUltimasPropiedadesProducto_stk.propiedad_id
                                            subPropiedadValor.Insert(Me.getConn, Me.gettrn)
                                        End If
                                    Next
                                End If
                                subUltimasPropiedadesProducto_stk.producto_stk_id = .Producto_stk.id
                                subUltimasPropiedadesProducto_stk.fecha_hora = Orden.fecha_hora
                                subUltimasPropiedadesProducto_stk.Insert(Me.getConn, Me.gettrn)

                            Next
                            ' A loan takes the item out of stock (EGRESO POR PRESTAMO). Otherwise,
                            ' if the item's last movement is its own and did not take it out, the
                            ' item is still held and the order only relocates it (REUBICADO). An
                            ' item with no movements, or whose last movement was an exit or not
                            ' its own, comes in as INGRESO. Example: last movement propio with
                            ' effect INGRESO gives REUBICADO; with effect EGRESO it gives INGRESO.
                            If .tipo = "PRODUCTO_PRESTAMO" Then
                                Me.InsertarMovimientoOrden("EGRESO POR PRESTAMO", subOrdenProducto_stk, "EGRESO")
                            Else
                                If .Producto_stk.lst_Movimiento.Count > 0 AndAlso .Producto_stk.vUltimoMovimiento.propio AndAlso .Producto_stk.vUltimoMovimiento.Movimiento_estado.efecto <> "EGRESO" Then
                                    Me.InsertarMovimientoOrden("REUBICADO", subOrdenProducto_stk, "INGRESO")
                                Else
                                    Me.InsertarMovimientoOrden("INGRESO", subOrdenProducto_stk, "INGRESO")
                                End If
                            End If
                            ' Inserted last, when producto_stk_id is already set in both branches
                            ' above.
                            .Insert(Me.getConn, Me.gettrn)
                        Case "U"
                            ' Product and stock row are rewritten on every update, whatever their
                            ' own state.
                            subOrdenProducto_stk.Producto_stk.Producto.Update(Me.getConn, Me.gettrn)
                            subOrdenProducto_stk.Producto_stk.Update(Me.getConn, Me.gettrn)
                            '------------------------MOVIMIENTO DE PRODUCTO EN MULTIDEPÓSITO (reubicación)-----------------------------
                            If .tipo <> "PRODUCTO_PRESTAMO" AndAlso Orden.v_Estado = "INGRESADA" AndAlso
                                Me.Deposito.id <> subOrdenProducto_stk.Producto_stk.lst_Movimiento.Last.deposito_id Then
                                ' Relocation applies only to non-loan items on an order still
                                ' INGRESADA whose last recorded movement is in a different depot
                                ' than Me.Deposito. Last needs the item to have at least one
                                ' movement.
                                Me.InsertarMovimientoOrden("REUBICADO", subOrdenProducto_stk, "INGRESO")
                            End If
                            'Elimino todas las propiedades del producto en BD.
                            For Each subPropiedadProductoOriginal As propiedad_producto In propiedad_producto.FillListByProducto(.Producto_stk.producto_id, Me.getConn)
                                ' Same replace-all as for new rows, but here the properties are
                                ' inserted plainly after the delete.
                                subPropiedadProductoOriginal.Delete(Me.getConn, Me.gettrn)
                            Next
                            'Inserto las propioedaes del producto en BD.
                            For Each subPropiedadProducto As propiedad_producto In .Producto_stk.Producto.lst_PropiedadProducto
                                subPropiedadProducto.producto_id = .Producto_stk.producto_id
                                subPropiedadProducto.Insert(Me.getConn, Me.gettrn)
                            Next
                            '------------------------------------------------------------------------------------------------
                            Dim ProductoStkBD As New producto_stk
                            ' The stored state of the stock row is loaded so its property
                            ' timestamps can be compared with the edited values.
                            ProductoStkBD.FillByproducto_stk(.producto_stk_id, Me.getConn)
                            ProductoStkBD.DatosFromProducto()
                            ' Both property lists are copied into fixed lists before any delete,
                            ' so the comparison below still sees the stored rows after they are
                            ' removed from the database.
                            Dim lst_UltimasPropiedadesProducto_stkActuales As New List(Of propiedad_producto_stk)
                            lst_UltimasPropiedadesProducto_stkActuales.AddRange(.Producto_stk.v_lst_UltimasPropiedadesProducto_stk())
                            Dim lst_UltimasPropiedadesProducto_stkBD As New List(Of propiedad_producto_stk)
                            lst_UltimasPropiedadesProducto_stkBD.AddRange(ProductoStkBD.v_lst_UltimasPropiedadesProducto_stk())
                            ' All stored latest-property rows are deleted, and the loop below
                            ' reinserts the current ones.
                            For Each subUltimasPropiedadesProducto_stkBD As propiedad_producto_stk In ProductoStkBD.v_lst_UltimasPropiedadesProducto_stk
                                subUltimasPropiedadesProducto_stkBD.Delete(Me.getConn, Me.gettrn)
                            Next
                            For Each subUltimasPropiedadesProducto_stk As propiedad_producto_stk In lst_UltimasPropiedadesProducto_stkActuales
                                ' New properties and their unsaved values are created first, as
                                ' for new product rows.
                                If subUltimasPropiedadesProducto_stk.propiedad_id = Nothing Then
                                    subUltimasPropiedadesProducto_stk.propiedad_id = subUltimasPropiedadesProducto_stk.Propiedad.Insert(Me.getConn, Me.gettrn)
                                    For Each subPropiedadValor As propiedad_valor In subUltimasPropiedadesProducto_stk.Propiedad.lst_PropiedadValor
                                        If subPropiedadValor.id = Nothing Then
                                            subPropiedadValor.propiedad_id = subUltimasPropiedadesProducto_stk.propiedad_id
                                            subPropiedadValor.Insert(Me.getConn, Me.gettrn)
                                        End If
                                    Next
                                End If
                                subUltimasPropiedadesProducto_stk.producto_stk_id = .Producto_stk.id

                                Dim origUltimasPropiedadesProducto_stk As New propiedad_producto_stk
                                ' Looks up the stored row with the same property and the same
                                ' timestamp; when none exists, a blank placeholder stands in.
                                Dim encontradaPropiedadProducto_stkBD As propiedad_producto_stk = lst_UltimasPropiedadesProducto_stkBD.Find(Function(x) x.propiedad_id = subUltimasPropiedadesProducto_stk.propiedad_id AndAlso x.fecha_hora = subUltimasPropiedadesProducto_stk.fecha_hora)
                                If encontradaPropiedadProducto_stkBD IsNot Nothing Then
                                    origUltimasPropiedadesProducto_stk = encontradaPropiedadProducto_stkBD
                                End If
                                ' A row gets the current time when it never had a timestamp (equal
                                ' to the column default for its type), or when its stored twin
                                ' holds a different value; otherwise it keeps its old time.
                                ' Example: a value stored as "A" at 10:00 and edited to "B" while
                                ' still carrying 10:00 is reinserted at the current time; left as
                                ' "A", it is reinserted at 10:00.
                                If subUltimasPropiedadesProducto_stk.fecha_hora = dbCOLUMNS.getDefaultValue(subUltimasPropiedadesProducto_stk.fecha_hora.GetType()) OrElse (origUltimasPropiedadesProducto_stk.propiedad_id > 0 AndAlso origUltimasPropiedadesProducto_stk.valor <> subUltimasPropiedadesProducto_stk.valor) Then
                                    subUltimasPropiedadesProducto_stk.fecha_hora = ClsMain.FechaHora
                                End If
                                subUltimasPropiedadesProducto_stk.Insert(Me.getConn, Me.gettrn)
                            Next
                            ' The order-product row itself is updated last.
                            .Update(Me.getConn, Me.gettrn)
                        Case "D"
                            ' Movements of this stock item whose order line belongs to this order
                            ' are deleted together with the row, so the item keeps no movements
                            ' from this order.
                            .Delete(Me.getConn, Me.gettrn)
                            For Each movimiento_relacionado As movimiento In subOrdenProducto_stk.Producto_stk.lst_Movimiento.FindAll(Function(x) x.Orden_linea.orden_id = Orden.id)
                                movimiento_relacionado.Delete(Me.getConn, Me.gettrn)
                            Next
                    End Select
                End With
            Next
            ' Materials follow the same state rules as the other children.
            For Each subOrdenMaterial As orden_material In Orden.lst_OrdenMaterial
                With subOrdenMaterial
                    Select Case .EstadoFila
                        Case "N"
                            .orden_id = Orden.id
                            .Insert(Me.getConn, Me.gettrn)
                        Case "U"
                            .Update(Me.getConn, Me.gettrn)
                        Case "D"
                            ' Extraordinary rows that reference the material are removed before
                            ' it, so none is left pointing at a deleted material.
                            For Each item In Orden.v_lstOrdenExtraordinaria.FindAll(Function(x) x.orden_material_id = subOrdenMaterial.id)
                                item.Delete(Me.getConn, Me.gettrn)
                            Next
                            .Delete(Me.getConn, Me.gettrn)
                    End Select
                End With

            Next
            For Each subOrdenTrabajo As orden_trabajo In Orden.lst_OrdenTrabajo
                With subOrdenTrabajo
                    Select Case .EstadoFila
                        Case "N"
                            .orden_id = Orden.id
                            .Insert(Me.getConn, Me.gettrn)
                            ' After a new work row is inserted, its extraordinary rows are linked
                            ' to its id and upserted. Extraordinary rows of updated works are not
                            ' written here.
                            For Each subOrdenExtraordinaria As orden_extraordinaria In subOrdenTrabajo.lstOrdenExtraordinaria
                                subOrdenExtraordinaria.orden_trabajo_id = subOrdenTrabajo.id
                                subOrdenExtraordinaria.InsertUpdate(Me.getConn, Me.gettrn)
                            Next
                        Case "U"
                            .Update(Me.getConn, Me.gettrn)
                        Case "D"
                            ' As with materials, dependent extraordinary rows are deleted before
                            ' the work row.
                            For Each item In Orden.v_lstOrdenExtraordinaria.FindAll(Function(x) x.orden_trabajo_id = subOrdenTrabajo.id)
                                item.Delete(Me.getConn, Me.gettrn)
                            Next
                            .Delete(Me.getConn, Me.gettrn)
                    End Select
                End With
            Next
            ' Deleted works are dropped from memory, so the Orden no longer lists them after the
            ' save.
            Orden.lst_OrdenTrabajo.RemoveAll(Function(x) x.EstadoFila = "D")
            ' For supplies, any state other than "D" or "N", including none, is sent as an update.
            ' A new row keeps the id returned by Insert on the object.
            For Each orden_fornitura As orden_fornitura In Orden.lst_OrdenFornitura
                Select Case orden_fornitura.EstadoFila
                    Case "D"
                        orden_fornitura.Delete(Me.getConn, Me.gettrn)
                    Case "N"
                        orden_fornitura.orden_id = Orden.id
                        orden_fornitura.id = orden_fornitura.Insert(Me.getConn, Me.gettrn)
                    Case Else
                        orden_fornitura.Update(Me.getConn, Me.gettrn)
                End Select
            Next
            ' Deleted supplies are purged from memory, as with works.
            Orden.lst_OrdenFornitura.RemoveAll(Function(x) x.EstadoFila = "D")
            If crearTareaCliente Then
                Me.CrearTareaLlamarCliente()
            End If
        Catch ex As Exception
            ' Only the message survives: the error is rewrapped as a plain Exception without the
            ' original type or stack trace.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the characteristic was saved or queued, and False when the dialog is
    ''' cancelled or the save fails. The new row goes into the shared OrdenCaracteristica field,
    ''' replacing whatever it held.
    ''' </summary>
    Public Function SetearCaracteristicaOrden(caracteristica As caracteristica, Optional texto As String = "Estado Pendiente", Optional persistir As Boolean = True) As Boolean
        Dim resultado As DialogResult
        Dim tag As Object
        Dim frmIngresoMotivo As Form = New FrmIngresar(texto & ": " & caracteristica.descripcion, "Nuevo Motivo", "", "V"c, Decimal.Zero, True, True)
        ClsEstilo.AplicarEstilo(frmIngresoMotivo, ClsVariablesSesion.Instancia)
        resultado = frmIngresoMotivo.ShowDialog()
        ' The entered reason comes back in the form's Tag and is read before Dispose.
        tag = frmIngresoMotivo.Tag
        frmIngresoMotivo.Dispose()

        If resultado = DialogResult.OK Then

            OrdenCaracteristica = New orden_caracteristica
            With OrdenCaracteristica
                .caracteristica_id = caracteristica.id
                .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                .observacion_inicio = tag
                .orden_id = Orden.id
                If persistir Then
                    Dim nuevaComunicacion_linea As New comunicacion_linea
                    ' A communication line is prepared only when the USA COMUNICACIONES parameter
                    ' is on (its default is "0"). It goes to the order's communication, with a
                    ' motive resolved for the characteristic's type under the ORDEN DE TRABAJO
                    ' motive. Its notes are the starred description, a blank line, and the detail.
                    If parametro.GetValor("USA COMUNICACIONES", "0", "Si el sistema utiliza o no comunicaciones en los procesos.", ClsEnumerados.Acceso.Sistema, "INTERNO") Then
                        nuevaComunicacion_linea.comunicacion_id = OrdenCaracteristica.Orden.v_Comunicacion.id
                        nuevaComunicacion_linea.entidad_id = OrdenCaracteristica.usuario_inicio_id
                        nuevaComunicacion_linea.fechahora = OrdenCaracteristica.inicio
                        nuevaComunicacion_linea.motivo_id = motivo.getMotivoId(OrdenCaracteristica.Caracteristica.tipo, motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "INTERNA")
                        nuevaComunicacion_linea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                        nuevaComunicacion_linea.valoracion = "MUY BUENA"
                        nuevaComunicacion_linea.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                        nuevaComunicacion_linea.observaciones = "*" &
                        OrdenCaracteristica.Caracteristica.descripcion.Trim &
                        "*" & vbNewLine & vbNewLine &
                        "Detalle: " & OrdenCaracteristica.observacion_inicio.Trim
                    End If

                    Dim success = False
                    ' Unlike PersistirOrden, this save opens, commits and rolls back its own
                    ' transaction.
                    Me.IniciarTrn()
                    Try
                        .Insert(Me.getConn, Me.gettrn)

                        ' When communications are off the line was never filled, so this test
                        ' skips it.
                        If nuevaComunicacion_linea.comunicacion_id > 0 Then
                            nuevaComunicacion_linea.Insert(Me.getConn, Me.gettrn)
                        End If

                        Me.gettrn.Commit()
                        success = True
                    Catch ex As Exception
                        ' On failure the transaction is rolled back, the error is shown, and the
                        ' method falls through to return False.
                        Me.gettrn.Rollback()
                        MessageBox.Show("Ha ocurrido un error." & vbNewLine & ex.Message,
                                        "Error")
                    End Try
                    If success Then
                        MessageBox.Show("Los datos se han guardado correctamente.",
                                        "Éxito")
                        Return True
                    End If
                Else
                    ' Without persistir the row is only queued as new on the order, and
                    ' PersistirOrden writes it later with the order's id.
                    OrdenCaracteristica.EstadoFila = "N"c
                    Orden.lst_OrdenCaracteristica.Add(OrdenCaracteristica)
                    Return True
                End If
            End With
        End If
        Return False
    End Function

#End Region

#Region "Presupuestos"

    ''' <summary>
    ''' Follows the same flow as SetearCaracteristicaOrden, but for a budget. The row is a local
    ''' object, its inicio is set to the current time here, and the communication line goes to the
    ''' budget's communication under the PRESUPUESTO motive.
    ''' </summary>
    Public Function SetearCaracteristicaPresupuesto(caracteristica As caracteristica, Optional texto As String = "Estado Pendiente", Optional persistir As Boolean = True) As Boolean
        Dim resultado As DialogResult
        Dim tag As Object
        Dim presupuesto_caracteristica As New presupuesto_caracteristica
        Dim frmIngresoMotivo As Form = New FrmIngresar(texto & ": " & caracteristica.descripcion, "Nuevo Motivo", "", "V"c, Decimal.Zero, True, True)
        ClsEstilo.AplicarEstilo(frmIngresoMotivo, ClsVariablesSesion.Instancia)
        resultado = frmIngresoMotivo.ShowDialog()
        tag = frmIngresoMotivo.Tag
        frmIngresoMotivo.Dispose()
        If resultado = DialogResult.OK Then

            With presupuesto_caracteristica
                ' inicio also becomes the communication line's timestamp.
                .inicio = ClsMain.FechaHora
                .caracteristica_id = caracteristica.id
                .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                .observacion_inicio = tag
                .presupuesto_id = Presupuesto.id
                If persistir Then
                    Dim nuevaComunicacion_linea As New comunicacion_linea
                    If parametro.GetValor("USA COMUNICACIONES", "0", "Si el sistema utiliza o no comunicaciones en los procesos.", ClsEnumerados.Acceso.Sistema, "INTERNO") Then
                        ' The communication id comes from the budget's own communication line.
                        nuevaComunicacion_linea.comunicacion_id = Presupuesto.Comunicacion_linea.comunicacion_id
                        nuevaComunicacion_linea.entidad_id = .usuario_inicio_id
                        nuevaComunicacion_linea.fechahora = .inicio
                        nuevaComunicacion_linea.motivo_id = motivo.getMotivoId(presupuesto_caracteristica.Caracteristica.tipo, motivo.getMotivoId("PRESUPUESTO", 0, ""), "INTERNA")
                        nuevaComunicacion_linea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                        nuevaComunicacion_linea.valoracion = "MUY BUENA"
                        nuevaComunicacion_linea.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                        nuevaComunicacion_linea.observaciones = "*" &
                        presupuesto_caracteristica.Caracteristica.descripcion.Trim &
                        "*" & vbNewLine & vbNewLine &
                        "Detalle: " & presupuesto_caracteristica.observacion_inicio.Trim
                    End If

                    Dim success = False
                    Me.IniciarTrn()
                    Try
                        .Insert(Me.getConn, Me.gettrn)

                        If nuevaComunicacion_linea.comunicacion_id > 0 Then
                            nuevaComunicacion_linea.Insert(Me.getConn, Me.gettrn)
                        End If

                        Me.gettrn.Commit()
                        success = True
                    Catch ex As Exception
                        Me.gettrn.Rollback()
                        MessageBox.Show("Ha ocurrido un error." & vbNewLine & ex.Message,
                                        "Error",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Warning)
                    End Try
                    If success Then
                        MessageBox.Show("Los datos se han guardado correctamente.",
                                        "Éxito",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)

                        Return True
                    End If
                Else
                    ' Without persistir the row is queued on
                    ' Presupuesto.lst_PresupuestoCaracteristica for the budget's own save.
                    .EstadoFila = "N"c
                    Presupuesto.lst_PresupuestoCaracteristica.Add(presupuesto_caracteristica)
                    Return True
                End If
            End With
        End If
        ' Reached when the dialog is cancelled or the save fails.
        Return False
    End Function

#End Region

End Class
