' Moves a work order through its states (sent to a supplier, received, ready for delivery,
' delivered) by adding an order line, persisting a communication line for it, choosing a deposit
' and writing a stock movement per product. ServicioAgil chains the states in one pass: with a
' supplier it builds an "ENVIADA" line and a "RECIBIDA" line that link every still unlinked work
' and material item, then always ends in "LISTA PARA ENTREGA". DepositosSegunEstado and
' DepositoPorDefecto pick the deposit that CambiarEstadoOrden later loads through
' Orden.v_DepositoId. The shared incrementoSegundos is handed to each persisted communication so
' chained steps get growing offsets.
Imports modEntities
Imports MySql.Data.MySqlClient
Imports modComunicacion
Imports modPermisos
Imports modFunciones
Imports modEntidad

Partial Public Class ClsServicios
    Inherits ClsMain

#Region "Atributos"


#End Region
#Region "Propiedades"

#End Region
#Region "Metodos"
    ''' <summary>
    ''' Each CambiarEstadoOrden call here works on the first order line whose EstadoFila is "N", so
    ''' every new line is added just before the call that handles it.
    ''' </summary>
    Public Sub ServicioAgil(Optional proveedor As proveedor = Nothing)
        Dim OrdenLinea As orden_linea
        Dim sector As String
        Dim lst_Deposito As List(Of modEntities.deposito)
        Dim OrdenExtraordinaria As orden_extraordinaria
        Dim OrdenLinea_VentaEntrega As orden_linea
        Dim lst_orden_trabajo_venta As List(Of orden_trabajo)
        Dim lst_orden_mat_venta As List(Of orden_material)

        ' Offsets in the chain: ENVIADA gets 0, RECIBIDA gets 2 and LISTA PARA ENTREGA gets 3; the
        ' value is reset to 0 at the end.
        incrementoSegundos = 0

        If proveedor IsNot Nothing Then
            OrdenLinea = New orden_linea
            OrdenLinea.EstadoFila = "N"
            Me.Orden.lst_OrdenLinea.Add(OrdenLinea)

            lst_orden_trabajo_venta = New List(Of orden_trabajo)
            lst_orden_mat_venta = New List(Of orden_material)

            ' Only work items with no orden_extraordinaria are taken. Each one is also kept in
            ' lst_orden_trabajo_venta because, once linked, its Count is 1 and a second filter
            ' would find nothing for the reception line.
            For Each ot In Me.Orden.lst_OrdenTrabajo.FindAll(Function(x) x.lstOrdenExtraordinaria.Count = 0)
                OrdenExtraordinaria = New orden_extraordinaria
                OrdenExtraordinaria.orden_trabajo_id = ot.id
                OrdenExtraordinaria.Orden_linea = OrdenLinea
                ot.lstOrdenExtraordinaria.Add(OrdenExtraordinaria)
                OrdenLinea.lst_orden_extraordinaria.Add(OrdenExtraordinaria)
                lst_orden_trabajo_venta.Add(ot)
            Next

            ' Same linking for material items, kept in lst_orden_mat_venta for the reception line.
            For Each om In Orden.lst_OrdenMaterial.FindAll(Function(x) x.lstOrdenExtraordinaria.Count = 0)
                OrdenExtraordinaria = New orden_extraordinaria
                OrdenExtraordinaria.orden_material_id = om.id
                OrdenExtraordinaria.Orden_linea = OrdenLinea
                om.lstOrdenExtraordinaria.Add(OrdenExtraordinaria)
                OrdenLinea.lst_orden_extraordinaria.Add(OrdenExtraordinaria)
                lst_orden_mat_venta.Add(om)
            Next

            sector = "ENVIADA"
            ' For ENVIADA the candidates are the supplier entity's deposits. For any state other
            ' than LISTA PARA ENTREGA, DepositoPorDefecto returns the first one. v_DepositoId
            ' changes only when a deposit was found; otherwise it keeps its earlier value.
            lst_Deposito = DepositosSegunEstado(sector, proveedor.Entidad)
            Me.Orden.v_Deposito = DepositoPorDefecto(sector, lst_Deposito)
            If Me.Orden.v_Deposito IsNot Nothing Then Me.Orden.v_DepositoId = Me.Orden.v_Deposito.id

            ' guardar False means no transaction of its own, and any error is rethrown to the
            ' caller. agregarCaracteristicas False skips characteristics for this intermediate
            ' state.
            CambiarEstadoOrden(sector, False, proveedor, Nothing, False)
            incrementoSegundos += 2

            ' A second new line for the reception, linked to exactly the items gathered for the
            ' shipment line.
            OrdenLinea_VentaEntrega = New orden_linea
            OrdenLinea_VentaEntrega.EstadoFila = "N"
            Me.Orden.lst_OrdenLinea.Add(OrdenLinea_VentaEntrega)

            For Each ot In lst_orden_trabajo_venta
                OrdenExtraordinaria = New orden_extraordinaria
                OrdenExtraordinaria.orden_trabajo_id = ot.id
                OrdenExtraordinaria.Orden_linea = OrdenLinea_VentaEntrega
                ot.lstOrdenExtraordinaria.Add(OrdenExtraordinaria)
                OrdenLinea_VentaEntrega.lst_orden_extraordinaria.Add(OrdenExtraordinaria)
            Next

            For Each om In lst_orden_mat_venta
                OrdenExtraordinaria = New orden_extraordinaria
                OrdenExtraordinaria.orden_material_id = om.id
                OrdenExtraordinaria.Orden_linea = OrdenLinea_VentaEntrega
                om.lstOrdenExtraordinaria.Add(OrdenExtraordinaria)
                OrdenLinea_VentaEntrega.lst_orden_extraordinaria.Add(OrdenExtraordinaria)
            Next

            sector = "RECIBIDA"
            lst_Deposito = DepositosSegunEstado(sector, proveedor.Entidad)
            Me.Orden.v_Deposito = DepositoPorDefecto(sector, lst_Deposito)
            If Me.Orden.v_Deposito IsNot Nothing Then Me.Orden.v_DepositoId = Me.Orden.v_Deposito.id

            CambiarEstadoOrden(sector, False, proveedor, Nothing, False)
            incrementoSegundos += 1
        End If

        ' Runs with or without a supplier. No entity is passed, so the deposits come from the
        ' branch's sector parameter.
        sector = "LISTA PARA ENTREGA"
        lst_Deposito = DepositosSegunEstado(sector)
        Me.Orden.v_Deposito = DepositoPorDefecto(sector, lst_Deposito)
        If Me.Orden.v_Deposito IsNot Nothing Then Me.Orden.v_DepositoId = Me.Orden.v_Deposito.id

        ' The order must pass OrdenListaParaEntrega before the final change. Otherwise the whole
        ' routine stops with an exception.
        If Not OrdenListaParaEntrega(False, True) Then
            Throw New Exception("Modifique los datos e intente nuevamente.")
        End If

        ' This is the only step that keeps the default agregarCaracteristicas True.
        CambiarEstadoOrden(sector, False, Nothing, Nothing)

        incrementoSegundos = 0

    End Sub

    ''' <summary>
    ''' Returns the candidate deposits for a state. ENVIADA gives the entity's supplier deposits, or
    ''' an empty list with a message. ENTREGADA gives Nothing. Any other state reads the parameter
    ''' "Sector Orden " plus the state and gives this branch's deposits whose sector id matches.
    ''' Example: "LISTA PARA ENTREGA" with parameter 4 returns the branch deposits of sector 4.
    ''' </summary>
    Public Function DepositosSegunEstado(nuevoEstado As String, Optional ByVal entidad As entidad = Nothing, Optional ByVal sucId As Integer = 0) As List(Of deposito)
        Dim listaDepo As List(Of deposito)
        Dim listaDepoEntidad As List(Of deposito_entidad)

        Try
            ' sucId 0 means the branch of the current session.
            If sucId = 0 Then sucId = ClsVariablesSesion.Instancia.Sucursal.id

            If nuevoEstado = "ENVIADA" Then
                'si estoy enviando al proveedor la orden es obligatorio que sea de stock del deposito
                listaDepo = New List(Of deposito)

                listaDepoEntidad = New List(Of deposito_entidad)
                ' A Nothing entity raises here. The Catch below shows the message and the function
                ' returns Nothing.
                listaDepoEntidad = entidad.get_vLstDepositoEntidadProv(True, True)

                If listaDepoEntidad.Count = 0 Then
                    MessageBox.Show("No se encontraron depósitos para la entidad.")
                Else
                    listaDepo = listaDepoEntidad.Select(Function(de) de.Deposito).ToList
                End If

                Return listaDepo
            ElseIf nuevoEstado = "ENTREGADA" Then
                Return Nothing
            Else
                'pongo la orden listo para entrega, es un deposito comun
                'se toman todos los depositos de la sucursal
                Dim valSect As String
                Dim sect As String
                Dim sucId2 As Integer = sucId

                sect = "Sector Orden " & nuevoEstado.Trim

                ' If the parameter is unset, the default "0" is numeric but not above 0, so
                ' execution falls through to Return Nothing with no message.
                valSect = parametro.GetValor(sect, "0", "", sucId2)
                If IsNumeric(valSect) Then
                    If valSect > 0 Then
                        With ClsEnumerados.Instancia
                            Return .lst_Deposito.Where(Function(d) d.sucursal_id = sucId2 AndAlso d.Sector.id = valSect).ToList
                        End With
                    End If
                Else
                    ' Only non-numeric text reaches this exception. It is caught below and shown
                    ' as a message.
                    Throw New Exception("No está configurado el parámetro " & sect & " para la sucursal.")
                End If
            End If
        Catch ex As Exception
            ' Every error ends here: a message is shown and Nothing is returned.
            MessageBox.Show(ex.Message)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' For LISTA PARA ENTREGA, keeps the deposits whose nro_deposito equals the last character of
    ''' nro_orden. For example, order "10457" keeps deposit number 7. Among those it prefers the one
    ''' whose sector description equals the root rubro description of the first PRODUCTO_STK
    ''' product; otherwise it takes the first match.
    ''' </summary>
    Public Function DepositoPorDefecto(nuevoEstado As String, listaDep As List(Of deposito)) As deposito

        Try
            If nuevoEstado = "LISTA PARA ENTREGA" Then

                ' A last character that is not a digit, or a missing PRODUCTO_STK product, raises
                ' an exception. The empty Catch turns that into the fallback below.
                Dim listaD As List(Of deposito) = listaDep.Where(Function(d) d.nro_deposito = CDbl(Orden.nro_orden.Substring(Orden.nro_orden.Length - 1, 1))).ToList
                If listaD.Count > 0 Then
                    'verifico que los depositos sean los adecuados
                    Dim v_Sector As String = Orden.lst_OrdenProducto_stk.Find(Function(x) x.tipo = "PRODUCTO_STK").Producto_stk.Rubro.vRaiz.descripcion
                    Dim dep As deposito = listaD.Find(Function(deposito) deposito.Sector.descripcion = v_Sector)
                    If dep IsNot Nothing Then
                        Return dep
                    Else
                        Return listaD.First
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        ' Used for every other state, for no match and for any caught error. First raises on an
        ' empty list, and this line is outside the Try.
        Return listaDep.First
    End Function
    ''' <summary>
    ''' Wraps every order in lst_Orden in one transaction. Each becomes Me.Orden and is persisted,
    ''' then changed with guardar False so errors surface here. One failure rolls back all of them
    ''' and returns False.
    ''' </summary>
    Public Function CambiarEstadoOrdenes(ByVal nuevoEstado As String, Optional ByVal taller As proveedor = Nothing, Optional ByVal sucurs As sucursal = Nothing) As Boolean
        Dim msg As String = ""
        Dim comu As New ClsComunicacion(ClsVariablesSesion.Instancia)
        Dim tod_Ok As Boolean = False

        IniciarTrn()
        Try
            For Each o In Me.lst_Orden
                Me.Orden = o
                PersistirOrden(False, Date.MinValue)
                CambiarEstadoOrden(nuevoEstado, False, taller, sucurs)
            Next
            gettrn.Commit()
            tod_Ok = True
        Catch ex As Exception
            gettrn.Rollback()
            MessageBox.Show("Ha ocurrido un error." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        If tod_Ok Then
            MessageBox.Show("Las órdenes se han colocado en estado " & nuevoEstado.ToUpper & ".", "¡Exito!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds and persists a communication line, fills and persists the new order line, resolves
    ''' Deposito and writes one movement per non-loan product. With guardar True it owns the
    ''' transaction and shows messages; otherwise errors are rethrown.
    ''' </summary>
    Public Sub CambiarEstadoOrden(ByVal nuevoEstado As String, ByVal guardar As Boolean, Optional ByVal taller As proveedor = Nothing, Optional ByVal sucurs As sucursal = Nothing, Optional ByVal agregarCaracteristicas As Boolean = True)
        Dim msg As String = ""
        Dim comu As New ClsComunicacion(ClsVariablesSesion.Instancia)
        Dim lst_deposito As List(Of deposito)
        Dim MarcacionDeposito As deposito
        Dim pfRep As Form

        If guardar Then IniciarTrn()

        Dim error_ As Boolean = False
        Try
            comu.Comunicacion_linea = New comunicacion_linea
            With comu.Comunicacion_linea
                ' The communication is taken from the first order line, so lst_OrdenLinea must be
                ' loaded and its first line must have a Comunicacion_Linea.
                .Comunicacion = Me.Orden.lst_OrdenLinea.First.Comunicacion_Linea.Comunicacion
                .comunicacion_id = .Comunicacion.id
                ' Example: order 123 sent to a supplier gives "Orden de Trabajo Nro.: 123 ENVIADA
                ' a " followed by the supplier's fnombre.
                .observaciones = "Orden de Trabajo Nro.: " & Me.Orden.nro_orden & " " & nuevoEstado
                If nuevoEstado = "ENVIADA" Then
                    If taller IsNot Nothing Then
                        .observaciones &= " a " & taller.fnombre
                    Else
                        .observaciones &= " de Sucursal " & ClsVariablesSesion.Instancia.Sucursal.nombre & " a " & sucurs.nombre
                    End If
                ElseIf nuevoEstado = "RECIBIDA" Then
                    If taller IsNot Nothing Then
                        .observaciones &= " de " & taller.fnombre
                    Else
                        .observaciones &= " en Sucursal " & sucurs.nombre
                    End If
                End If

                ' The entity is the supplier if given, else the branch, else the order's client.
                If taller IsNot Nothing Then
                    'el taller o la sucursal
                    .entidad_id = taller.entidad_id
                ElseIf sucurs IsNot Nothing Then
                    .entidad_id = sucurs.entidad_id
                Else
                    .entidad_id = Me.Orden.Cliente.entidad_id
                End If

                'el motivo de la comunicacion
                .motivo_id = comu.getMotivoId("ORDEN " & nuevoEstado.ToUpper, "ORDEN DE TRABAJO")
                If .motivo_id = 0 Then
                    If guardar Then gettrn.Rollback()
                    Exit Sub
                End If

                .usuario_id = ClsVariablesSesion.Instancia.Usuario.id

                'puede que el servicioagil no tengan un motivo_id, y la ultima valoracion es una nueva VALORACIION_COM_LINEA
                .valoracion = ClsEnumerados.Instancia.lst_Valoracion_Com_Linea.Last

                .Comunicacion.EstadoFila = "U"
                .EstadoFila = "N"
            End With
            ' The first line still marked "N" becomes Me.OrdenLinea and receives everything below.
            Me.OrdenLinea = Me.Orden.lst_OrdenLinea.Find(Function(x) x.EstadoFila = "N")

            ' For a reception from another branch, a persisted previous line supplies the origin
            ' branch when none is set, and its name is appended to the observation.
            If nuevoEstado.Contains("RECIBIDA") AndAlso taller Is Nothing Then
                Dim OrdenLineaAnterior = Me.Orden.vLineaAnterior(OrdenLinea)
                If OrdenLineaAnterior IsNot Nothing AndAlso OrdenLineaAnterior.id > 0 Then
                    If Me.OrdenLinea.sucursal_origen_id = 0 Then Me.OrdenLinea.sucursal_origen_id = OrdenLineaAnterior.sucursal_origen_id
                    comu.Comunicacion_linea.observaciones &= " de " & OrdenLineaAnterior.SucursalOrigen.nombre
                End If
            End If



            ' incrementoSegundos is passed through so communications in a chain get distinct
            ' offsets.
            comu.PersistirComunicacion(incrementoSegundos)

            ' With no origin branch set, the session branch is the origin.
            If Me.OrdenLinea.sucursal_origen_id = 0 Then Me.OrdenLinea.sucursal_origen_id = ClsVariablesSesion.Instancia.Sucursal.id

            With OrdenLinea
                .comunicacion_linea_id = comu.Comunicacion_linea.id

                If taller IsNot Nothing Then
                    .proveedor_id = taller.id
                End If

                If sucurs IsNot Nothing Then
                    .sucursal_id = sucurs.id
                Else
                    .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                End If
                ' Contains lets "ENVIADA A SUCURSAL" also get a shipment number, computed for the
                ' destination branch.
                If nuevoEstado.Contains("ENVIADA") Then
                    .nro_comprobante = nroEnvio(.sucursal_id)
                ElseIf nuevoEstado.Contains("RECIBIDA") Then
                    .nro_comprobante = nroRecepcion
                End If
            End With

            'persisto el OrdenLinea
            PersistirLineaOrden(nuevoEstado)

            ' A branch-to-branch shipment persists the line twice: once under its own state, then
            ' as ENVIADA with the destination branch.
            If nuevoEstado = "ENVIADA A SUCURSAL" Then
                Me.OrdenLinea.sucursal_id = sucurs.id
                PersistirLineaOrden("ENVIADA")
            End If

            ' Any state except ENTREGADA loads the deposit from v_DepositoId when it is set. The
            ' ElseIf for LISTA PARA ENTREGA is reached only when v_DepositoId is 0, so the user is
            ' asked for a deposit only then.
            If Not nuevoEstado = "ENTREGADA" And Me.Orden.v_DepositoId > 0 Then
                'si la orden está lista para la entrega, setea el deposito que recibe por defecto para q desps los productos sin stock
                'dispoibles para el deposito q no son para la entrega, vayan al deposito que recibe por defecto
                Deposito = New deposito
                Deposito.FillBydeposito(Me.Orden.v_DepositoId, getConn)
            ElseIf nuevoEstado = "LISTA PARA ENTREGA" Then
                lst_deposito = New List(Of deposito)
                lst_deposito = DepositosSegunEstado(nuevoEstado, Me.Entidad)

                'pongo un deposito por defecto por si ya quedo en algun deposito en la recepcion o manualmente
                Dim depDefault As deposito = New deposito

                ' The dialog preselects the default deposit's id when candidates exist.
                If lst_deposito.Count > 0 Then
                    'pongo un deposito por defecto
                    depDefault = DepositoPorDefecto(nuevoEstado, lst_deposito)
                End If

                pfRep = New Form
                pfRep = ClsPermisos.loadForm(New FrmIngresar("Indique el depósito para la orden:", "Depósito",
                                                               lst_deposito, "id", "v_NroNombre", depDefault.id), True)
                ' The chosen deposit comes back in the form's Tag. Cancelling raises an exception.
                If pfRep.ShowDialog() = DialogResult.OK Then
                    Deposito = pfRep.Tag
                Else
                    Throw New Exception("No se indicó el depósito.")
                End If
            End If


            ' Loan products are skipped. When delivering, a customer-owned stock product is moved
            ' back to the deposit implied by its latest movement from another order; other
            ' products are taken out of their last deposit. A shipment to a branch takes products
            ' out, a reception from a branch brings them in, and every other case relocates them
            ' into Deposito.
            For Each o2 In Me.Orden.lst_OrdenProducto_stk.FindAll(Function(x) Not x.tipo = "PRODUCTO_PRESTAMO")
                If nuevoEstado = "ENTREGADA" Then
                    If o2.tipo = "PRODUCTO_STK" And o2.Producto_stk.vUltimoMovimiento.propio Then
                        'si es propio, va directo al cliente
                        'si no es propio pasa por el deposito del local pero por movimientos de ubicacion
                        'verifico si lor productos son de marcacion, para reubicarlos
                        Dim ParamMarcacion As String = parametro.GetValor("Deposito para marcacion", "", "", ClsVariablesSesion.Instancia.Sucursal.id, ClsEnumerados.Acceso.PUBLICO, "MARCACION")
                        MarcacionDeposito = New deposito
                        If IsNumeric(ParamMarcacion) Then
                            MarcacionDeposito = ClsEnumerados.Instancia.lst_Deposito.Find(Function(de) de.id = ParamMarcacion)
                            If MarcacionDeposito Is Nothing Then
                                MarcacionDeposito = New deposito
                            End If
                        End If

                        ' Movements are read newest first, skipping this order's own. The first
                        ' remaining one decides: an EGRESO sends the product to the marcación
                        ' deposit, anything else returns it to that movement's deposit. If none
                        ' remain, Deposito keeps its earlier value.
                        For Each m In o2.Producto_stk.lst_Movimiento.OrderByDescending(Function(x) x.fechahora)
                            If m.Orden_linea.orden_id <> Me.Orden.id Then
                                If m.Movimiento_estado.efecto.ToUpper = "EGRESO" Then
                                    If MarcacionDeposito.id > 0 Then
                                        Deposito = MarcacionDeposito
                                        Exit For
                                    Else
                                        Throw New Exception("No se encontró del depósito de Marcación.")
                                    End If
                                Else
                                    Deposito = m.Deposito
                                    Exit For
                                End If
                            End If
                        Next

                        InsertarMovimientoOrden("REUBICADO", o2, "")
                    Else
                        Deposito = o2.Producto_stk.vUltimoMovimiento.Deposito
                        InsertarMovimientoOrden("EGRESO", o2, "EGRESO")
                    End If

                ElseIf nuevoEstado = "ENVIADA" And sucurs IsNot Nothing Then
                    'tengo que sacarlos del depósito que se indico
                    Deposito = o2.Producto_stk.vUltimoMovimiento.Deposito
                    InsertarMovimientoOrden("EGRESO", o2, "EGRESO")
                ElseIf nuevoEstado = "RECIBIDA" And sucurs IsNot Nothing Then
                    InsertarMovimientoOrden("RECIBIDO", o2, "INGRESO")
                Else
                    InsertarMovimientoOrden("REUBICADO", o2, "INGRESO")
                End If
            Next
            ' Skipped for intermediate ServicioAgil steps.
            If agregarCaracteristicas Then AgregarCaracteristicaPorCambioEstado(nuevoEstado)

            If guardar Then
                gettrn.Commit()
                ' Set only after a commit, so the success message appears only in guardar mode.
                error_ = True
            End If
        Catch ex As Exception
            If guardar Then
                gettrn.Rollback()
                MessageBox.Show("Ha ocurrido un error al intentar guardar la orden." &
                                vbCrLf & "Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Only the message is carried to the caller, which then handles the rollback.
                Throw New Exception(ex.Message)
            End If
        End Try

        If error_ Then
            MessageBox.Show("La orden se ha colocado en estado " & nuevoEstado.ToUpper & ".", "¡Exito!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Reached after success and after a handled error in guardar mode. It is not reached after
        ' a rethrow or the early exit for a missing motive.
        Me.Orden.lst_OrdenLinea = Nothing
    End Sub

    ''' <summary>
    ''' Orders flagged vAdicServicioAgil are excluded. After a confirmation whose default answer is
    ''' No, a mail is sent only for orders with a message template whose id is above 0.
    ''' </summary>
    Public Shared Sub EnviarMailsOrdenLista(lstOrden As List(Of orden))
        lstOrden = lstOrden.FindAll(Function(x) Not x.vAdicServicioAgil)
        If lstOrden.Count > 0 Then
            If MessageBox.Show("¿Desea enviar un correo electrónico para notificar a los clientes? Se intentarán enviarán " & lstOrden.Count & " correos, dependiendo de que hayan plantillas de mensajes configuradas y que el cliente tenga el mail cargado.",
                        "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                For Each o In lstOrden
                    'EnviarMail
                    Dim sal As salutacion = salutacion.getPlantillaParaOrden(o)
                    If sal IsNot Nothing AndAlso sal.id > 0 Then
                        ClsCampaniaComunicacion.EnviarPlantillaOrden(o, "ORDEN DE TRABAJO")
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes an "ALTA ORDEN TRABAJO" log for table "orden", carrying the order id, inside the
    ''' current transaction.
    ''' </summary>
    Public Sub PersisitirLogOrden(ByVal descripcion As String)
        'inserto manualmente el log
        Dim l As New log("ALTA ORDEN TRABAJO", "orden", descripcion)
        l.setAdicional("id", Me.Orden.id)
        l.Insert(Me.getConn, gettrn)
    End Sub

#End Region

End Class
