' Order-related service routines for ClsServicios: they build change descriptions of order product
' properties, create or update follow-up tasks tied to an order's communication line, close those
' tasks, and load order lists with their related records. Most methods read or replace shared
' class state (Orden, OrdenLinea, lst_Orden, lst_OrdenTrabajo, lst_OrdenMaterial, Proveedor)
' rather than taking it as arguments, so that state must be set before calling them. Database
' writes go through getConn and gettrn, so the caller's connection and transaction govern commit
' or rollback.
Imports System.Windows.Forms
Imports Telerik.WinControls.UI
Imports modEntities
Imports MySql.Data.MySqlClient

Partial Public Class ClsServicios
    Inherits ClsMain

    ''' <summary>
    ''' Appends text to desc in place (ByRef), starting with a separator line. With no ordOrig it
    ''' lists the filtered property names of the current Orden. With ordOrig it compares the current
    ''' Orden's properties against ordOrig's, matched on producto_stk_id plus propiedad_id.
    ''' </summary>
    Private Sub CargarPropiedadesObservacion(ByRef desc As String, pertenece As String, Optional ordOrig As orden = Nothing)
        desc &= $"{Environment.NewLine}---------------------------------------------------{Environment.NewLine}"
        If ordOrig Is Nothing Then
            Dim lstPropsOrd As New List(Of propiedad_producto_stk)
            For Each ops In Orden.lst_OrdenProducto_stk
                ' The PREGUNTA test ignores case on both pertenece values. The other branch
                ' matches PRODUCTO or ESTADO case-sensitively against the property's pertenece.
                If pertenece.ToUpper.Contains("PREGUNTA") Then
                    lstPropsOrd.AddRange(ops.Producto_stk.v_lst_UltimasPropiedadesProducto_stk.FindAll(Function(x) x.Propiedad.pertenece.ToUpper.Contains("PREGUNTA")))
                Else
                    lstPropsOrd.AddRange(ops.Producto_stk.v_lst_UltimasPropiedadesProducto_stk.FindAll(Function(x) x.Propiedad.pertenece.Contains("PRODUCTO") Or x.Propiedad.pertenece.Contains("PRODUCTO_STK") Or x.Propiedad.pertenece.Contains("ESTADO")))
                End If
            Next
            For Each prp In lstPropsOrd
                desc &= $"{prp.vPropriedadNombre} {Environment.NewLine}"
            Next
        Else
            Dim lstPropsOrig As New List(Of propiedad_producto_stk)
            For Each ops In Orden.lst_OrdenProducto_stk
                If pertenece.ToUpper.Contains("PREGUNTA") Then
                    lstPropsOrig.AddRange(ops.Producto_stk.v_lst_UltimasPropiedadesProducto_stk.FindAll(Function(x) x.Propiedad.pertenece.ToUpper.Contains("PREGUNTA")))
                Else
                    lstPropsOrig.AddRange(ops.Producto_stk.v_lst_UltimasPropiedadesProducto_stk.FindAll(Function(x) x.Propiedad.pertenece.Contains("PRODUCTO") Or x.Propiedad.pertenece.Contains("PRODUCTO_STK") Or x.Propiedad.pertenece.Contains("ESTADO")))
                End If
            Next

            Dim lstPropsDest As New List(Of propiedad_producto_stk)
            For Each ops In ordOrig.lst_OrdenProducto_stk
                If pertenece.ToUpper.Contains("PREGUNTA") Then
                    lstPropsDest.AddRange(ops.Producto_stk.v_lst_UltimasPropiedadesProducto_stk.FindAll(Function(x) x.Propiedad.pertenece.ToUpper.Contains("PREGUNTA")))
                Else
                    lstPropsDest.AddRange(ops.Producto_stk.v_lst_UltimasPropiedadesProducto_stk.FindAll(Function(x) x.Propiedad.pertenece.Contains("PRODUCTO") Or x.Propiedad.pertenece.Contains("PRODUCTO_STK") Or x.Propiedad.pertenece.Contains("ESTADO")))
                End If
            Next
            For Each prp In lstPropsDest
                For Each propOrig In lstPropsOrig
                    If prp.producto_stk_id = propOrig.producto_stk_id AndAlso prp.propiedad_id = propOrig.propiedad_id Then
                        ' A change in either valor or observaciones counts. Example: ordOrig has
                        ' valor "ROJO" with blank observaciones and Orden has "AZUL"/"MATE",
                        ' giving "Color: ROJO -> AZUL/MATE".
                        If prp.valor <> propOrig.valor Or prp.observaciones <> propOrig.observaciones Then
                            ' A blank valor prints as SIN ESPECIFICAR. Observaciones are appended
                            ' after a slash only when not blank.
                            desc &= $"{prp.Propiedad.nombre}: {IIf(prp.valor.Trim = "", "SIN ESPECIFICAR", $"{IIf(String.IsNullOrWhiteSpace(prp.observaciones), prp.valor, $"{prp.valor}/{prp.observaciones}")}")} -> {IIf(propOrig.valor.Trim = "", "SIN ESPECIFICAR", $"{IIf(String.IsNullOrWhiteSpace(propOrig.observaciones), propOrig.valor, $"{propOrig.valor}/{propOrig.observaciones}")}")}{Environment.NewLine}"
                        End If
                    End If
                Next
                ' A property present in ordOrig but with no match in the current Orden is reported
                ' as SE ELIMINO.
                If Not lstPropsOrig.Exists(Function(x) prp.producto_stk_id = x.producto_stk_id And prp.propiedad_id = x.propiedad_id) Then
                    desc &= $"{prp.Propiedad.nombre}: SE ELIMINO {Environment.NewLine}"
                End If
            Next
            ' A property present only in the current Orden is reported with its value alone, with
            ' no arrow.
            For Each prp In lstPropsOrig
                If Not lstPropsDest.Exists(Function(x) prp.producto_stk_id = x.producto_stk_id And prp.propiedad_id = x.propiedad_id) Then
                    desc &= $"{prp.Propiedad.nombre}: {IIf(prp.valor.Trim = "", "SIN ESPECIFICAR", prp.valor)}{Environment.NewLine}"
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Picks the task to create or adjust from the upper-cased new state. States other than the
    ''' three handled leave everything unchanged. Every new task lasts 30 minutes, starts in state
    ''' INICIADA and is registered to the session user.
    ''' </summary>
    <Obsolete("Se dejaron de crear tareas automáticas para órdenes. Si se desea usar, revisar el método.")>
    Public Sub CrearTarea(nuevoEstado As String)
        Dim tar As New tarea
        Select Case nuevoEstado.ToUpper
            Case "INGRESADA"
                ' The first client-commitment task is created only when the communication line has
                ' no tasks at all. Otherwise the existing task is kept in step with the order's
                ' commitment date.
                If OrdenLinea.Comunicacion_Linea.lst_Tarea.Count = 0 Then
                    With tar
                        .descripcion = "Vence el compromiso con el cliente para la orden de trabajo nro: " & Orden.nro_orden
                        .prioridad = 5
                        .fecha_hora = FechaHora
                        .fecha_hora_tarea = Orden.fecha_compromiso
                        .fecha_hora_fin = Orden.fecha_compromiso.AddMinutes(30)
                        .Entidad = Orden.Cliente.Entidad
                        .telefono_contacto = .Entidad.v_telefonos
                        .observaciones = ""
                        .estado = "INICIADA"
                        .comunicacion_linea_id = OrdenLinea.Comunicacion_Linea.id
                        .entidad_id = .Entidad.id
                        .usuario_id_registro = ClsVariablesSesion.Instancia.Usuario.id
                        .usuario_id_responsable = ClsVariablesSesion.Instancia.Usuario.id
                        .tarea_categoria_id = tarea_categoria.getTareaCategoriaId("COMPROMISO CON CLIENTE", "ORDEN DE TRABAJO")
                        ' A missing category comes back as id 0. The method throws before
                        ' inserting, so no task without a category is written.
                        If .tarea_categoria_id = 0 Then Throw New Exception("No se encontró la categoría COMPROMISO CON CLIENTE")
                        Try
                            .Insert(getConn, gettrn)
                        Catch ex As Exception
                            ' The database error text is wrapped into a message that says which
                            ' step failed.
                            Throw New Exception("Ocurrió un error al intentar crear una tarea para la nueva orden. " & vbCrLf & ex.Message)
                        End Try
                    End With
                Else
                    ' The category id is looked up again for each task compared. Only the first
                    ' matching task is moved, and only when the order's commitment date differs
                    ' from it.
                    Dim tareas = OrdenLinea.Comunicacion_Linea.lst_Tarea.Where(Function(t) t.tarea_categoria_id = tarea_categoria.getTareaCategoriaId("COMPROMISO CON CLIENTE", "ORDEN DE TRABAJO")).ToList
                    If tareas.Count > 0 Then
                        Dim tar_ As tarea = tareas.First
                        If Not Orden.fecha_compromiso = tar_.fecha_hora_tarea Then
                            tar_.fecha_hora_tarea = Orden.fecha_compromiso
                            tar_.fecha_hora_fin = Orden.fecha_compromiso.AddMinutes(30)
                            tar_.Update(getConn, gettrn)
                        End If
                    End If
                End If

            Case "ENVIADA"
                With tar
                    .descripcion = "Vence el compromiso del taller para la orden de trabajo nro: " & Orden.nro_orden
                    .prioridad = 5
                    .fecha_hora = FechaHora
                    ' For a sent order the task targets the provider's entity and is timed at the
                    ' order's work date instead of the commitment date.
                    .fecha_hora_tarea = Orden.fecha_trabajo
                    .fecha_hora_fin = Orden.fecha_trabajo.AddMinutes(30)
                    .Entidad = OrdenLinea.Proveedor.Entidad
                    .telefono_contacto = .Entidad.v_telefonos
                    .observaciones = ""
                    .estado = "INICIADA"
                    .comunicacion_linea_id = OrdenLinea.Comunicacion_Linea.id
                    .entidad_id = .Entidad.id
                    .usuario_id_registro = ClsVariablesSesion.Instancia.Usuario.id
                    .usuario_id_responsable = ClsVariablesSesion.Instancia.Usuario.id
                    .tarea_categoria_id = tarea_categoria.getTareaCategoriaId("COMPROMISO CON TALLER", "ORDEN DE TRABAJO")
                    If .tarea_categoria_id = 0 Then Throw New Exception("No se encontró la categoría COMPROMISO CON TALLER")
                    Try
                        .Insert(getConn, gettrn)
                    Catch ex As Exception
                        Throw New Exception("Ocurrió un error al intentar crear una tarea para la orden enviada. " & vbCrLf & ex.Message)
                    End Try
                End With
            Case "LISTA PARA ENTREGA"
                With tar
                    .descripcion = "Está lista la orden de trabajo nro: " & Orden.nro_orden
                    .prioridad = 5
                    .fecha_hora = FechaHora
                    ' A ready order gets a task timed at the current FechaHora. It is assigned to
                    ' the order's user rather than the session user.
                    .fecha_hora_tarea = FechaHora
                    .fecha_hora_fin = FechaHora.AddMinutes(30)
                    .Entidad = OrdenLinea.Proveedor.Entidad
                    .telefono_contacto = .Entidad.v_telefonos
                    .observaciones = ""
                    .estado = "INICIADA"
                    .comunicacion_linea_id = OrdenLinea.Comunicacion_Linea.id
                    .entidad_id = .Entidad.id
                    .usuario_id_registro = ClsVariablesSesion.Instancia.Usuario.id
                    .usuario_id_responsable = Orden.v_Usuario_id
                    .tarea_categoria_id = tarea_categoria.getTareaCategoriaId("COMPROMISO CON CLIENTE", "ORDEN DE TRABAJO")
                    If .tarea_categoria_id = 0 Then Throw New Exception("No se encontró la categoría COMPROMISO CON CLIENTE")
                    Try
                        .Insert(getConn, gettrn)
                    Catch ex As Exception
                        Throw New Exception("Ocurrió un error al intentar crear una tarea para la orden lista. " & vbCrLf & ex.Message)
                    End Try
                End With
            Case Else
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Asks for confirmation, with No as the default button, then finalizes every task on every
    ''' line of the current Orden.
    ''' </summary>
    Public Sub FinalizarTareasOrden()
        If MessageBox.Show("¿Desea dar por finalizadas todas las tareas de la orden de trabajo?", "Confirmación",
                           MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            For Each Orden_linea In Orden.lst_OrdenLinea
                For Each tarea In Orden_linea.Comunicacion_Linea.lst_Tarea
                    ' Tasks already FINALIZADA are skipped, so running this again adds no second
                    ' "Orden entregada." note.
                    If tarea.estado <> "FINALIZADA" Then
                        tarea.estado = "FINALIZADA"
                        ' A line break is added only when existing observations are not blank, so
                        ' the note never starts with an empty line.
                        If tarea.observaciones.Trim <> "" Then tarea.observaciones &= ControlChars.NewLine
                        tarea.observaciones &= "Orden entregada."
                        tarea.Update(getConn, gettrn)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills lst_Orden for the session's branch and then attaches each order's work items,
    ''' materials, lines and extraordinary items. A provider of Nothing passes id 0.
    ''' </summary>
    Public Sub FindOrdenes(numeroOrden As String, estado As String, fechaBusqueda As String, desde As Date, hasta As Date, Optional proveedor As proveedor = Nothing, Optional noFacturadasProv As Boolean = False, Optional recibidasDelProv As Boolean = False, Optional costoNoCero As Boolean = False, Optional noAnuladas As Boolean = False)
        Dim prov_id As Integer = 0
        If proveedor IsNot Nothing Then prov_id = proveedor.id
        lst_Orden = Nothing
        ' fechaBusqueda chooses which date pair of FillListByFilter receives desde/hasta: O for
        ' the first pair, T for the second, C for the third. The other pairs get Nothing.
        Select Case fechaBusqueda
            Case "O"
                lst_Orden = orden.FillListByFilter(getConn, ClsVariablesSesion.Instancia.Sucursal.id, numeroOrden, desde, hasta, Nothing, Nothing, Nothing, Nothing, prov_id, noFacturadasProv, recibidasDelProv, noAnuladas, Nothing)
            Case "T"
                lst_Orden = orden.FillListByFilter(getConn, ClsVariablesSesion.Instancia.Sucursal.id, numeroOrden, Nothing, Nothing, desde, hasta, Nothing, Nothing, prov_id, noFacturadasProv, recibidasDelProv, noAnuladas, Nothing)
            Case "C"
                lst_Orden = orden.FillListByFilter(getConn, ClsVariablesSesion.Instancia.Sucursal.id, numeroOrden, Nothing, Nothing, Nothing, Nothing, desde, hasta, prov_id, noFacturadasProv, recibidasDelProv, noAnuladas, Nothing)
        End Select

        ' Children are loaded in one query per kind for all order ids and then split in memory by
        ' orden_id, instead of one query per order.
        Dim ordIds As List(Of Integer) = (lst_Orden.Select(Function(x) x.id).Distinct.ToList)
        Dim lstTrabajos As List(Of orden_trabajo) = orden_trabajo.FillListByOrdenIds(ordIds, getConn)
        Dim lstMateriales As List(Of orden_material) = orden_material.FillListByOrdenIds(ordIds, getConn)
        Dim lst_OrdenExtraordinaria = orden_extraordinaria.FillListByOrdenIds(getConn, ordIds, 0)
        Dim lst_OrdenLinea As List(Of orden_linea) = orden_linea.FillListByOrdenIds(ordIds, getConn)

        For Each ord As orden In lst_Orden
            Dim lstOT As List(Of orden_trabajo) = lstTrabajos.FindAll(Function(x) x.orden_id = ord.id)
            If lstOT IsNot Nothing Then
                ord.lst_OrdenTrabajo = lstOT
            Else
                ord.lst_OrdenTrabajo = New List(Of orden_trabajo)
            End If
            Dim lstOM As List(Of orden_material) = lstMateriales.FindAll(Function(x) x.orden_id = ord.id)
            If lstOM IsNot Nothing Then
                ord.lst_OrdenMaterial = lstOM
            Else
                ord.lst_OrdenMaterial = New List(Of orden_material)
            End If
            ord.lst_OrdenLinea = lst_OrdenLinea.FindAll(Function(x) x.orden_id = ord.id)
            For Each ordLin As orden_linea In ord.lst_OrdenLinea
                ' Back-references are set so each line reaches its order and each extraordinary
                ' item reaches its line.
                ordLin.Orden = ord
                Dim lstOE = lst_OrdenExtraordinaria.FindAll(Function(x) x.orden_linea_id = ordLin.id)
                If lstOE IsNot Nothing Then
                    ordLin.lst_orden_extraordinaria = lstOE
                Else
                    ordLin.lst_orden_extraordinaria = New List(Of orden_extraordinaria)
                End If
                For Each ordEx In ordLin.lst_orden_extraordinaria
                    ordEx.Orden_linea = ordLin
                Next
            Next
        Next

        ' Orders whose id appears in blackListOrden are dropped after loading.
        If blackListOrden.Count > 0 Then
            lst_Orden = lst_Orden.FindAll(Function(o) Not blackListOrden.Exists(Function(X) X.id = o.id))
        End If
        ' This filter uses the class-level Me.Proveedor, not the proveedor parameter, so that
        ' member must already be set.
        If costoNoCero Then
            Dim i As Integer = 0
            ' i advances only when an order is kept, because Remove shifts later items down.
            ' Example: [A,B,C] with A removed becomes [B,C] and i stays 0, so B is checked next.
            While lst_Orden.Count > 0 And i <= lst_Orden.Count - 1
                Try
                    ' Orden is replaced on each pass and is left pointing at the last order
                    ' processed.
                    Orden = lst_Orden(i)
                    With Orden
                        ' BuscarTrabajosMaterialesAFacturar fills the class-level work and
                        ' material lists, which then replace the lists loaded above for this
                        ' order.
                        BuscarTrabajosMaterialesAFacturar()
                        .lst_OrdenTrabajo = lst_OrdenTrabajo
                        .lst_OrdenMaterial = lst_OrdenMaterial
                        ' An order is removed if it is annulled, has neither work nor material,
                        ' has no RECIBIDA line for Me.Proveedor, or has a zero workshop cost for
                        ' that provider.
                        If .anulado = True OrElse (.lst_OrdenTrabajo.Count = 0 And .lst_OrdenMaterial.Count = 0) OrElse
                           Not .lst_OrdenLinea.Exists(Function(x) x.proveedor_id = Me.Proveedor.id And x.estado = "RECIBIDA") OrElse
                           .CostoTaller(Me.Proveedor.id) = 0 Then
                            lst_Orden.Remove(Orden)
                        Else
                            i += 1
                        End If
                    End With
                Catch ex As Exception
                    ' On error the message is shown and the order is kept, so one failure does not
                    ' stop the loop.
                    MsgBox(ex.Message)
                    i += 1
                End Try
            End While
        End If

    End Sub

    ''' <summary>
    ''' Returns, in line order, the Clone result of each product-stock item on the current Orden. It
    ''' has no declared return type, so callers receive it as Object.
    ''' </summary>
    Public Function ArmarListaProdStk()
        Dim lst As New List(Of producto_stk)
        For Each orden_producto_stk As orden_producto_stk In Orden.lst_OrdenProducto_stk
            lst.Add(orden_producto_stk.Producto_stk.Clone)
        Next
        Return lst
    End Function

    Public Sub CargarOrdenesSegunEstado(nuevoEstado As String, Optional taller As proveedor = Nothing, Optional sucursal As sucursal = Nothing)

        ' When taller or sucursal is Nothing, its id stays at the Integer default 0 and is passed
        ' that way to the query.
        Dim prov_id As Integer
        If taller Is Nothing Then
        Else
            prov_id = taller.id
        End If
        Dim suc_id As Integer
        If sucursal Is Nothing Then
        Else
            suc_id = sucursal.id
        End If
        lst_Orden = orden.FillListByNuevoEstado(getConn, nuevoEstado, prov_id, suc_id)

        ' Related records are loaded for the whole list in one call after the query, using taller
        ' when one was given.
        orden.CargarRelaciones(lst_Orden, taller, Nothing)
    End Sub

    Public Sub CargarOrdenesEnEstados(estados As String, desde As Date, hasta As Date, Optional sucursal_id As Integer = 0, Optional buscarPorFechaIngreso As Boolean = True, Optional buscarPorFechaCompromiso As Boolean = False)
        ' estados is passed through as given. The two zeros and sucursal_id's default of 0 are
        ' handed straight to FillListByUltimaLinea, and the two flags choose which date the
        ' desde/hasta range applies to.
        lst_Orden = orden.FillListByUltimaLinea(getConn, desde, hasta, estados, 0, 0, sucursal_id, buscarPorFechaIngreso, buscarPorFechaCompromiso)
        orden.CargarRelaciones(lst_Orden, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds an unsaved presupuesto from the current Orden's client, equipment and vehicle.
    ''' </summary>
    Public Function ArmarPresupuestoDeOrden() As presupuesto
        Dim pre As New presupuesto
        With Orden
            pre.entidad_id = .cliente_id
            ' The client branch is copied only when positive, so otherwise the presupuesto keeps
            ' its own default.
            If .cliente_sucursal_id > 0 Then pre.cliente_sucursal_id = .cliente_sucursal_id
            pre.equipo_id = .equipo_id
            pre.vehiculo_id = .vehiculo_id
        End With
        Return pre
    End Function

End Class
