' Handles the state changes of a work order (Orden): suspending and resuming it, closing
' characteristics, recording state lines, creating call tasks and quality-control characteristics,
' undoing the latest state and returning a loaned unit. The methods share instance state (Orden,
' OrdenLinea, OrdenCaracteristica, Deposito). One step sets it and a later step reads it, and
' cached lists on Orden are set to Nothing after writes. PersistirLineaOrden,
' CrearTareaLlamarCliente, AgregarCaracteristicaPorCambioEstado and EliminarUltimoEstado write
' through getConn and gettrn without calling IniciarTrn, so the caller must open the transaction
' and commit or roll it back. FinalizarCaracteristicaOrden and AnularOrden open their own
' transaction and report the outcome in message boxes.
Imports modComunicacion
Imports modEntidad
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modPermisos
Imports MySql.Data.MySqlClient
Imports modVentas
Imports modStock
Imports modWebServices
Imports Telerik.WinControls.UI

Partial Public Class ClsServicios
    Inherits modEntities.ClsMain

    ''' <summary>
    ''' Zero in _nroEnvio means no number has been fetched yet. The first read asks orden_linea for
    ''' a new send number and caches it. Later reads return the cached number and ignore sucursalId.
    ''' For example, a first read with sucursalId 0 uses the session's branch, and a second read
    ''' with sucursalId 7 still returns that first number. Setting the property to 0 makes the next
    ''' read fetch a fresh number.
    ''' </summary>
    Public Property nroEnvio(Optional ByVal sucursalId As Integer = 0) As Integer
        Get
            If _nroEnvio = 0 Then
                If sucursalId = 0 Then
                    sucursalId = ClsVariablesSesion.Instancia.Sucursal.id
                End If
                _nroEnvio = orden_linea.nuevoNroEnvio(sucursalId, ClsVariablesSesion.Instancia.getConn)
            End If
            Return _nroEnvio
        End Get
        Set(ByVal value As Integer)
            _nroEnvio = value
        End Set
    End Property

    Public Property nroRecepcion() As Integer
        Get

            ' Same lazy caching as nroEnvio, but always for the session's branch.
            If _nroRecepcion = 0 Then
                Dim sucursalId = ClsVariablesSesion.Instancia.Sucursal.id
                _nroRecepcion = orden_linea.nuevoNroRecepcion(sucursalId, ClsVariablesSesion.Instancia.getConn)
            End If
            Return _nroRecepcion
        End Get
        Set(ByVal value As Integer)
            _nroRecepcion = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when the user confirmed the dialog and, if persistir is set, the save
    ''' committed. Returns False on cancel or on a failed save. With persistir False the fields are
    ''' only filled in memory, and the caller must save them, as AnularOrden does.
    ''' </summary>
    Public Function FinalizarCaracteristicaOrden(ByVal ordenCaracteristica As orden_caracteristica, Optional ByVal texto As String = "Indique el motivo de la suspensión", Optional persistir As Boolean = True) As Boolean
        Dim frm As Form
        frm = New FrmIngresar(texto, ordenCaracteristica.Caracteristica.descripcion, "", "V"c, 0, True, True)
        Using frm
        ClsEstilo.AplicarEstilo(frm, ClsVariablesSesion.Instancia)
        If frm.ShowDialog = DialogResult.OK Then
            With ordenCaracteristica
                .fin = FechaHora
                .usuario_fin_id = ClsVariablesSesion.Instancia.Usuario.id
                ' The dialog hands back the typed reason through its Tag.
                .observacion_fin = frm.Tag
                If persistir Then
                    Dim lineaComunicacion As New comunicacion_linea
                    ' When communications are off, lineaComunicacion keeps its initial
                    ' comunicacion_id, and the check before the insert below is meant to skip it.
                    If CBool(parametro.GetValor("USA COMUNICACIONES", "0", "Si el sistema utiliza o no comunicaciones en los procesos.", ClsEnumerados.Acceso.Transaccional, "INTERNO")) Then
                        lineaComunicacion.comunicacion_id = .Orden.v_Comunicacion.id
                        lineaComunicacion.entidad_id = .usuario_fin_id
                        lineaComunicacion.fechahora = .fin
                        lineaComunicacion.motivo_id = motivo.getMotivoId("FINALIZA " & .Caracteristica.tipo, motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "INTERNA")
                        lineaComunicacion.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                        lineaComunicacion.valoracion = "MUY BUENA"
                        lineaComunicacion.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                        lineaComunicacion.observaciones = "*" & .Caracteristica.descripcion.Trim & "*" & vbCrLf & vbCrLf & "Detalle: " & .observacion_fin.Trim
                    End If
                    Dim ok As Boolean = False
                    ' The characteristic update and the communication insert commit together. On
                    ' any error both are rolled back and the method falls through to return False.
                    IniciarTrn()
                    Try
                        ordenCaracteristica.Update(getConn, gettrn)
                        If lineaComunicacion.comunicacion_id > 0 Then
                            lineaComunicacion.Insert(getConn, gettrn)
                        End If
                        gettrn.Commit()
                        ok = True
                    Catch ex As Exception
                        gettrn.Rollback()
                        MessageBox.Show("Ha ocurrido un error." & vbCrLf & ex.Message, "Error")
                    End Try

                    If ok Then
                        MessageBox.Show("Los datos se han guardado correctamente.", "Éxito")
                        Return True
                    End If
                Else
                    Return True
                End If

            End With
        End If
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Inserts OrdenLinea inside the caller's open transaction. The timestamp is shifted by
    ''' incrementoSegundos. Other methods pick the latest line by ordering on fechahora, so this
    ''' offset decides which line counts as the last one.
    ''' </summary>
    Public Sub PersistirLineaOrden(ByVal estado As String)
        With OrdenLinea
            .orden_id = Orden.id
            .estado = estado
            .recibida = False

            If .usuario_id = 0 Then
                .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            End If
            .fechahora = FechaHora.AddSeconds(incrementoSegundos)

            .Insert(getConn, gettrn)

            ' Extraordinary orders are written only for send or receive states that have a
            ' supplier.
            If (estado = "ENVIADA" Or estado = "RECIBIDA") And .proveedor_id > 0 Then
                PersistirOrdenesExtraordinarias()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Any insert failure is rethrown with a clearer message. Rollback is left to the caller that
    ''' owns the transaction.
    ''' </summary>
    Private Sub CrearTareaLlamarCliente()
        With New tarea
            .descripcion = "Llamar al titular de la Orden de Trabajo Nro: " & Orden.nro_orden
            .prioridad = 5
            .fecha_hora = FechaHora
            .fecha_hora_tarea = FechaHora

            .Entidad = Orden.Cliente.Entidad
            .telefono_contacto = .Entidad.v_telefonos
            .estado = "INICIADA"
            If Orden.lst_OrdenLinea.Count > 0 Then
                ' Links the task to the communication of the most recent line by fechahora, not by
                ' list position.
                .comunicacion_linea_id = Orden.lst_OrdenLinea.OrderBy(Function(x) x.fechahora).Last.comunicacion_linea_id
            End If
            .entidad_id = .Entidad.id
            .usuario_id_registro = ClsVariablesSesion.Instancia.Usuario.id

            'Asigna un favor al que está llevando a cabo la acción.
            .usuario_id_responsable = ClsVariablesSesion.Instancia.Usuario.id
            .tarea_categoria_id = tarea_categoria.getTareaCategoriaId("LLAMAR AL TITULAR", "ORDEN DE TRABAJO")
            Try
                .Insert(getConn, gettrn)
            Catch ex As Exception
                Throw New Exception("Ocurrió un error al intentar crear la tarea de Llamar al Titular. " & vbCrLf & ex.Message)
            End Try

        End With
    End Sub


    ''' <summary>
    ''' Only "EN LOGISTICA", "RECIBIDA" and "LISTA PARA ENTREGA" create a characteristic; any other
    ''' state does nothing. For "EN LOGISTICA" the characteristic looked up is "Controlar orden EN
    ''' LOGISTICA." under "CONTROL DE CALIDAD ORDEN", with the checklist appended.
    ''' </summary>
    Public Sub AgregarCaracteristicaPorCambioEstado(ByVal nuevoEstado As String)
        Select Case nuevoEstado
            Case "EN LOGISTICA", "RECIBIDA"
                OrdenCaracteristica = New orden_caracteristica
                With OrdenCaracteristica
                    .caracteristica_id = caracteristica.getCaracteristicaId("Controlar orden " & nuevoEstado.ToUpper & ".", "CONTROL DE CALIDAD ORDEN")
                    .Orden = Orden
                    .orden_id = .Orden.id
                    .inicio = FechaHora
                    .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                    .observacion_inicio = "Controlar Orden Nro " & Orden.nro_orden
                    If nuevoEstado = "EN LOGISTICA" Then
                        .observacion_inicio &= ": " & vbCrLf &
                                               "    - ¿Está bien la descripcion del producto?" & vbCrLf &
                                               "    - ¿Está bien el estado del producto?" & vbCrLf &
                                               "    - ¿Están bien los trabajos a realizar?" & vbCrLf &
                                               "    - ¿Están bien las fechas de compromiso?"
                    Else
                        .observacion_inicio &= "."
                    End If
                    .Insert(getConn, gettrn)
                    ' Drops the order's cached characteristic list, which no longer includes the
                    ' new row.
                    Orden.lst_OrdenCaracteristica = Nothing
                End With

            Case "LISTA PARA ENTREGA"
                OrdenCaracteristica = New orden_caracteristica
                With OrdenCaracteristica
                    .caracteristica_id = caracteristica.getCaracteristicaId("LLAMADA DE AVISO: PENDIENTE", "SITUACION ORDEN")
                    .Orden = Orden
                    .orden_id = .Orden.id
                    .inicio = FechaHora
                    .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                    .observacion_inicio = "LLAMAR AL CLIENTE CUANDO LA OT. ESTE EN LISTA"
                    .Insert(getConn, gettrn)
                    Orden.lst_OrdenCaracteristica = Nothing

                End With
        End Select
    End Sub

    Private Sub PersistirOrdenesExtraordinarias()
        ' EstadoFila marks pending changes on each row. Empty means unchanged, "D" means delete,
        ' and any other value is inserted or updated under the owning line's id. The flag is
        ' cleared afterwards so that a second call does not write the row again.
        For Each ol In Orden.lst_OrdenLinea.FindAll(Function(x) x.estado = "ENVIADA" Or x.estado = "RECIBIDA")
            For Each oe As orden_extraordinaria In ol.lst_orden_extraordinaria.FindAll(Function(x) x.EstadoFila <> "")
                If oe.EstadoFila = "D" Then
                    oe.Delete(getConn, gettrn)
                Else
                    oe.orden_linea_id = ol.id
                    oe.InsertUpdate(getConn, gettrn)
                End If
                oe.EstadoFila = ""
            Next
        Next
    End Sub
    ''' <summary>
    ''' With anular True, the user picks a suspension reason, which is set in memory through
    ''' SetearCaracteristicaOrden. With anular False, the open "Motivo de Suspensión" characteristic
    ''' is found and closed in memory. Nothing is written until the transaction below, so cancelling
    ''' any dialog returns False with the database untouched.
    ''' </summary>
    Public Function AnularOrden(Optional ByVal anular As Boolean = True, Optional ByVal tipoCaracteristica As String = "", Optional ActualizarLineas As Boolean = False) As Boolean
        Dim frm As Form
        If tipoCaracteristica.Trim = "" Then
            tipoCaracteristica = "SUSPENSION ORDEN"
        End If
        If anular Then
            frm = ClsPermisos.loadForm(New FrmCaracteristica(ClsVariablesSesion.Instancia, True, tipoCaracteristica, True), True)
            Using frm
            If frm.ShowDialog = DialogResult.OK Then
                Dim ent As caracteristica = CType(frm.Tag, List(Of caracteristica)).First
                If Not SetearCaracteristicaOrden(ent, "Motivo de Suspensión", False) Then
                    Return False
                End If

            Else
                Return False
            End If
            End Using
        Else
            OrdenCaracteristica = Orden.lst_OrdenCaracteristica.Find(Function(x) x.caracteristica_id = caracteristica.getCaracteristicaId("Motivo de Suspensión", tipoCaracteristica))
            If Not FinalizarCaracteristicaOrden(OrdenCaracteristica, "Indique el motivo para cancelar la suspensión", False) Then
                Return False
            End If

        End If

        Dim Comunicacion_Sus As New modComunicacion.ClsComunicacion

        If ClsEnumerados.Instancia.lst_ComunicacionCat.Count > 0 Then
            ' A new line each time: the one an earlier action left here is saved already.
            OrdenLinea = Nothing
            ' The new line reuses the communication of the order's first line, so the order must
            ' already have at least one line.
            OrdenLinea.Comunicacion_Linea.Comunicacion = Orden.lst_OrdenLinea.First.Comunicacion_Linea.Comunicacion
            OrdenLinea.Comunicacion_Linea.comunicacion_id = OrdenLinea.Comunicacion_Linea.Comunicacion.id
            OrdenLinea.Comunicacion_Linea.Comunicacion.Entidad = Orden.Cliente.Entidad
            OrdenLinea.Comunicacion_Linea.Comunicacion.entidad_id = Orden.Cliente.entidad_id
            If anular Then
                OrdenLinea.Comunicacion_Linea.observaciones = "Suspensión de Servicio Orden Nro.: " & Orden.nro_orden & " Motivo: " & OrdenCaracteristica.Caracteristica.descripcion & " - " & OrdenCaracteristica.observacion_inicio
                OrdenLinea.Comunicacion_Linea.motivo_id = motivo.getMotivoId("SUSPENDIDA", motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "")
            Else
                OrdenLinea.Comunicacion_Linea.observaciones = "Deshacer Suspensión de Servicio Orden Nro.: " & Orden.nro_orden & " Motivo: " & OrdenCaracteristica.Caracteristica.descripcion & " - " & OrdenCaracteristica.observacion_fin
                OrdenLinea.Comunicacion_Linea.motivo_id = motivo.getMotivoId("NO SUSPENDIDA", motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "")
            End If

            frm = CType(ClsPermisos.loadForm(New FrmComunicacion(OrdenLinea.Comunicacion_Linea, "CLIENTE", False, False), True), FrmComunicacion)
            Using frm
            If frm.ShowDialog = DialogResult.OK Then
                Comunicacion_Sus.Comunicacion_linea = CType(frm.Tag, comunicacion_linea)
                OrdenLinea.Comunicacion_Linea = Comunicacion_Sus.Comunicacion_linea
            Else
                Return False
            End If
            End Using
        End If

        ' A note is appended to the observations, separated by a line break only when text is
        ' already there.
        Orden.anulado = anular
        If Orden.observaciones.Trim.Length > 0 Then
            Orden.observaciones &= vbCrLf
        End If
        Orden.observaciones += IIf(anular, "SE HA SUSPENDIDO EL SERVICIO.", "Se deshizo la suspensión de la orden.")


        Dim ok As Boolean = False

        IniciarTrn()
        Try
            ' The communication is saved first so its id can be stored on OrdenLinea before the
            ' order and characteristic are written.
            If ClsEnumerados.Instancia.lst_ComunicacionCat.Count > 0 Then
                Comunicacion_Sus.PersistirComunicacion(0)
                OrdenLinea.comunicacion_linea_id = Comunicacion_Sus.Comunicacion_linea.id
            End If
            Orden.Update(getConn, gettrn)
            If ActualizarLineas Then
                For Each lpStk As orden_producto_stk In Orden.lst_OrdenProducto_stk
                    lpStk.Update(getConn, gettrn)
                Next
            End If
            If anular Then
                ' The timestamp is taken again at save time and overwrites the one set when the
                ' dialog closed.
                OrdenCaracteristica.inicio = FechaHora
            Else
                OrdenCaracteristica.fin = FechaHora
            End If
            OrdenCaracteristica.InsertUpdate(getConn, gettrn)
            gettrn.Commit()
            ok = True
        Catch ex As Exception
            gettrn.Rollback()
            MessageBox.Show(ex.Message)
        End Try
        If ok Then
            MessageBox.Show(IIf(anular, "El servicio ha sido suspendido.", "Se deshizo la suspensión del servicio."), "Éxito")
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Describes one proposed correction for a stock unit tied to an order product line, with its
    ''' action and a readable summary.
    ''' </summary>
    Public Class CorreccionStockOT
        Public Enum TipoAccion
            Desvincular
            Reingresar
            Devolver
        End Enum

        Public Property Accion As TipoAccion
        Public Property OrdenProducto As orden_producto_stk
        Public Property ProductoStk As producto_stk

        Public Property Situacion As String

        Public ReadOnly Property vAccion As String
            Get
                ' Maps the action to its phrase. Reingresar and Devolver have their own text, and
                ' any other value, meaning Desvincular, falls back to the unlink text.
                Return If(Accion = TipoAccion.Reingresar, "se reingresa la unidad a la OT", If(Accion = TipoAccion.Devolver, "se devuelve la unidad a su depósito anterior y se desvincula", "se desvincula la unidad de la línea"))
            End Get
        End Property

        Public ReadOnly Property Descripcion As String
            Get
                ' Yields code, description, line id with ", anulada" when the line is voided, unit
                ' id and barcode, then the situation and the action phrase.
                Return String.Format("{0} {1} (línea {2}{3}) - unidad {4} ({5}): {6} => {7}.", OrdenProducto.v_ProdCodBar, OrdenProducto.v_ProdDescripcion, OrdenProducto.id, CStr(If(OrdenProducto.vAnulado, ", anulada", "")), ProductoStk.id, ProductoStk.cod_bar, Situacion, vAccion)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Removes the latest state line by fechahora, with its stock movements, inside the caller's
    ''' transaction. Unsaved lines (id 0) are ignored.
    ''' </summary>
    Public Sub EliminarUltimoEstado()
        OrdenLinea = Orden.lst_OrdenLinea.OrderBy(Function(x) x.fechahora).Last
        With OrdenLinea
            If .id > 0 Then
                ''Si tiene algún envio, no podemos continuar. Tendremos que dar de baja los envios también.
                If .lst_orden_extraordinaria.Count = 0 Then
                    Dim l As New log("DESHACER ESTADO COMPOSTURA", "orden_linea", .id, "Eliminación del estado " & .estado & " - " & .fechahora.ToString & " Orden Nro " & Orden.nro_orden)
                    l.Insert(getConn, gettrn)
                    For Each m In .lstMovimiento
                        ' Each unit's newest movement must belong to this line. For example, if a
                        ' unit moved with this line and later had a transfer, its newest movement
                        ' is the transfer, so the method throws. Movements already deleted in this
                        ' loop stay pending until the caller rolls back.
                        If m.producto_stk_id > 0 AndAlso Not .lstMovimiento.Exists(Function(x) x.id = m.Producto_stk.lst_Movimiento.OrderBy(Function(y) y.fechahora).Last.id) Then
                            Throw New Exception("El producto " & m.Producto_stk.vCodDesc & " tuvo movimientos posteriores a los generados por la orden de trabajo. No puede deshacerse su ubicación.")
                        End If
                        m.Delete(getConn, gettrn)
                    Next
                    .Delete(getConn, gettrn)
                    ' Drops the cached line list so it no longer holds the deleted line.
                    Orden.lst_OrdenLinea = Nothing
                Else
                    Throw New Exception("Existen envíos relacionados al estado.")
                End If
            End If
        End With
    End Sub

    Public Sub ReingresarProductoPrestamo()
        With Orden_producto_stk
            If .tipo <> "PRODUCTO_PRESTAMO" Then
                Throw New Exception("No es un producto de préstamo.")
            End If
            ' The list is sorted newest first, so Find returns the most recent loan exit.
            Dim lstMovs = .Producto_stk.lst_Movimiento.OrderByDescending(Function(x) x.fechahora).ToList
            Dim movEgr = lstMovs.Find(Function(x) x.Movimiento_estado.nombre = "EGRESO POR PRESTAMO")
            If Not movEgr Is Nothing Then
                ' The unit goes back to the depot it left from. The movement is attached to the
                ' last line in list order.
                Deposito = movEgr.Deposito
                OrdenLinea = Orden.lst_OrdenLinea.Last
                InsertarMovimientoOrden("REINGRESO POR PRESTAMO", Orden_producto_stk, "INGRESO")
                ' Drops the unit's cached movements, which lack the new reingress.
                .Producto_stk.lst_Movimiento = Nothing
            Else
                Throw New Exception("No se encontró el último movimiento del producto.")
            End If
        End With
    End Sub

    Partial Public Class trabajo_equipo
        ''' <summary>
        ''' GetType on the DateTime backing value always yields DateTime, so the initializer asks
        ''' for the column default of that type.
        ''' </summary>
        Public Property vOrdenFechaHora As DateTime = CType(dbCOLUMNS.getDefaultValue(vOrdenFechaHora.GetType), DateTime)
        Public Property vNro_Orden As String = ""
    End Class


End Class
