' Records stock movements for the current work-order line and builds the Spanish text summaries
' that describe an order in three cases: when it is created, when extras are assigned or removed
' on its last line, and when it is edited. All methods read shared class state: Orden and
' OrdenLinea, plus Deposito, FechaHora, incrementoSegundos and the getConn/gettrn connection and
' transaction used for writes. InsertarMovimientoOrden needs OrdenLinea to have a nonzero id, and
' crearDescripcionDialogoEnvios sets OrdenLinea to the order's last line as a side effect. The
' edit summary compares in-memory rows against freshly loaded database copies, using each row's
' EstadoFila ("N" added, "D" removed, otherwise existing) to decide what to report.
Option Strict Off
Imports MySql.Data.MySqlClient
Imports modEntities.modEnumeradores
Imports System.Linq.Expressions
Imports System.Linq
Imports modReportes
Imports Telerik.WinControls.UI
Imports modEntities
Imports modFunciones

Partial Public Class ClsServicios
    Inherits ClsMain

    ''' <summary>
    ''' Creates the movement rows for one order product and returns the movement object. For
    ''' "REUBICADO" it writes an egreso from the product's last deposit, followed by an ingreso into
    ''' Deposito. For any other state it writes a single movement whose state id comes from estado
    ''' and efecto. Callers pass efecto "EGRESO" to take stock out of the deposit where the product
    ''' currently sits.
    ''' </summary>
    Private Function InsertarMovimientoOrden(ByVal estado As String, ByVal prod As orden_producto_stk, Optional efecto As String = "INGRESO") As movimiento
        Dim movimientoPropio As Boolean = False
        ' The movement is flagged propio for fornituras and loan products of any client, and for
        ' any product when the order's client entity is the session's own branch entity.
        If prod.tipo = "FORNITURA" OrElse prod.tipo = "PRODUCTO_PRESTAMO" OrElse Orden.Cliente.entidad_id = ClsVariablesSesion.Instancia.Sucursal.entidad_id Then
            movimientoPropio = True
        End If

        ' This check runs before any insert, so no movement is written without an order line to
        ' link it to.
        If OrdenLinea.id = 0 Then
            Throw New Exception("No se pudo identificar la Orden de Trabajo asociada a los Movimientos.")
        End If

        Dim movimiento As movimiento
        If estado = "REUBICADO" Then
            Dim ps As New producto_stk
            movimiento = New movimiento
            ' The product is reloaded by id and its last movement is cloned. Only producto_stk_id
            ' and deposito_id are read from the copy, as the source of the egreso.
            ps.FillByproducto_stk(prod.producto_stk_id, getConn)
            Dim movOld As movimiento = ps.vUltimoMovimiento.Clone

            With movimiento
                .producto_stk_id = movOld.producto_stk_id
                .movimiento_estado_id = movimiento_estado.getIdEstado("REUBICADO EGRESO", "EGRESO")
                .Movimiento_estado = Nothing
                .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                .orden_linea_id = OrdenLinea.id
                .deposito_id = movOld.deposito_id
                .propio = movimientoPropio
                ' Unlike the single-movement branch, fechahora is not assigned here before Insert.
                .Insert(getConn, gettrn)

                ' With an offset of, for example, 2 seconds, the egreso is moved to its inserted
                ' time plus 2 and rewritten with Update.
                If incrementoSegundos > 0 Then
                    .fechahora = .fechahora.AddSeconds(incrementoSegundos)
                    .Update(getConn, gettrn)
                End If

                ' The same instance is reused for the ingreso. Only state, deposit, user, line and
                ' propio are switched before the second Insert, and fechahora carries over from
                ' the egreso. This object, holding the ingreso values, is what the method returns.
                .orden_linea_id = OrdenLinea.id
                .movimiento_estado_id = movimiento_estado.getIdEstado("REUBICADO INGRESO", "INGRESO")
                .Movimiento_estado = Nothing
                ' The ingreso goes into the class's current Deposito, which is the destination of
                ' the relocation.
                .deposito_id = Deposito.id
                .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                .propio = movimientoPropio

                .Insert(getConn, gettrn)

                If incrementoSegundos > 0 Then
                    ' The ingreso is offset one second more than the egreso, e.g. 2 then 3
                    ' seconds.
                    .fechahora = .fechahora.AddSeconds(1)
                    .Update(getConn, gettrn)
                Else
                    ' Without a configured offset, the ingreso goes through IncrementarSegundos
                    ' instead of the one-second Update. Only the ingreso gets this step; the
                    ' egreso keeps the time it was inserted with.
                    .IncrementarSegundos(getConn, gettrn)
                End If
            End With

        Else
            movimiento = New movimiento
            With movimiento
                .orden_linea_id = OrdenLinea.id
                .producto_stk_id = prod.producto_stk_id
                .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                .movimiento_estado_id = movimiento_estado.getIdEstado(estado, efecto)
                ' Single movements take the class's FechaHora as their time before any offset is
                ' applied.
                .fechahora = FechaHora

                ' For an egreso the deposit is taken from the product's last movement, and
                ' lst_Movimiento is set to Nothing right before vUltimoMovimiento is read.
                If efecto = "EGRESO" Then
                    prod.Producto_stk.lst_Movimiento = Nothing
                    .deposito_id = prod.Producto_stk.vUltimoMovimiento.deposito_id
                Else
                    ' Any other effect, including the default "INGRESO", puts the product into
                    ' Deposito.
                    .deposito_id = Deposito.id
                End If

                .propio = movimientoPropio
                .Insert(getConn, gettrn)

                ' The offset is added after the insert and saved with Update. For example,
                ' FechaHora 10:00:00 with incrementoSegundos 5 ends as 10:00:05.
                If incrementoSegundos > 0 Then
                    .fechahora = .fechahora.AddSeconds(incrementoSegundos)
                    .Update(getConn, gettrn)
                End If
            End With
        End If

        Return movimiento
    End Function

    ''' <summary>
    ''' Builds lines for the extras on the order's last line: all removals ("D") first, then all
    ''' assignments ("N"). Rows in other states are ignored, and an empty string is returned when
    ''' nothing applies.
    ''' </summary>
    Public Function crearDescripcionDialogoEnvios() As String
        Dim dialogo = ""
        ' This assigns the class field OrdenLinea, not a local, so the line stays set on this
        ' instance after the call.
        OrdenLinea = Orden.vUltimaLinea

        For Each extra In OrdenLinea.lst_orden_extraordinaria.FindAll(Function(x) x.EstadoFila = "D")
            ' One extra can add two lines, one for a job and one for a material, when both of its
            ' ids are positive.
            If extra.orden_trabajo_id > 0 Then
                dialogo &= "Se ha desasignado el trabajo " & extra.Orden_trabajo.v_trabajoObservacion & vbCrLf
            End If

            If extra.orden_material_id > 0 Then
                dialogo &= "Se ha desasignado el material " & extra.Orden_material.v_material & " " & extra.Orden_material.cantidad & vbCrLf
            End If
        Next

        For Each extra In OrdenLinea.lst_orden_extraordinaria.FindAll(Function(x) x.EstadoFila = "N")
            If extra.orden_trabajo_id > 0 Then
                dialogo &= "Se ha asignado el trabajo " & extra.Orden_trabajo.v_trabajoObservacion & vbCrLf
            End If

            If extra.orden_material_id > 0 Then
                dialogo &= "Se ha asignado el material " & extra.Orden_material.v_material & " " & extra.Orden_material.cantidad & vbCrLf
            End If
        Next

        Return dialogo
    End Function

    ''' <summary>
    ''' Builds the text for a freshly created order: a header with the order number, any related
    ''' orders, observation properties, then a price list and a total.
    ''' </summary>
    Public Function crearDescripcionDialogoNuevo() As String
        Dim dialogo = ""

        Dim precio As String
        Dim total As Decimal
        Dim ordenActual = Orden
        dialogo = "Nueva Orden de Trabajo Nro.: " & ordenActual.nro_orden

        ' Adds one line per product that carries a related-order additional value, showing that
        ' order's number and date.
        If ordenActual.lst_OrdenProducto_stk.Exists(Function(x) Not String.IsNullOrWhiteSpace(x.getAdicional(orden_producto_stk.vNombreAdicOrdenRelacionada))) Then
            For Each fila In ordenActual.lst_OrdenProducto_stk.FindAll(Function(x) Not String.IsNullOrWhiteSpace(x.getAdicional(orden_producto_stk.vNombreAdicOrdenRelacionada)))
                dialogo &= $"{vbCrLf}Relacionada con Orden Nro: {fila.OrdenRelacionada.nro_orden} del {fila.OrdenRelacionada.fecha_hora}"
            Next
        End If

        precio = ""
        total = 0
        '- Fornituras
        For Each fornitura As orden_producto_stk In ordenActual.lst_OrdenProducto_stk.FindAll(Function(x) x.tipo.ToUpper.Contains("FORNITURA"))
            If fornitura.EstadoFila <> "D" Then
                ' The dash is only inserted when there is a barcode, giving "ABC-Ring: 1,234.50"
                ' or just "Ring: 1,234.50". N2 follows the current culture's separators.
                precio &= $"{fornitura.v_ProdCodBar}{IIf(String.IsNullOrWhiteSpace(fornitura.v_ProdCodBar), "", "-")}{fornitura.v_ProdDescripcion}: {String.Format("{0:N2}", Math.Round(fornitura.vSubTotal, 2))}{Environment.NewLine}"
                ' Each subtotal is rounded before it is added, so the total matches the shown
                ' lines. For example, two items of 1.004 show 1.00 each and total 2.00, not 2.01.
                total += Math.Round(fornitura.vSubTotal, 2)
            End If
        Next

        For Each trabajo As orden_trabajo In ordenActual.lst_OrdenTrabajo
            If trabajo.EstadoFila <> "D" Then
                precio &= $"{trabajo.v_codigoTrab}-{trabajo.v_trabajoObservacion}: {String.Format("{0:N2}", Math.Round(trabajo.vSubTotalPrecio, 2))}{Environment.NewLine}"
                total += Math.Round(trabajo.vSubTotalPrecio, 2)
            End If

        Next

        For Each material In ordenActual.lst_OrdenMaterial
            ' Materials whose pertenece contains CLIENTE are left out of the price list.
            If Not material.pertenece.ToUpper.Contains("CLIENTE") Then
                If material.EstadoFila <> "D" Then
                    precio &= $"{material.cantidad}-{material.v_material}-{material.pertenece}: {String.Format("{0:N2}", Math.Round(material.vSubTotal, 2))}{Environment.NewLine}"
                    total += Math.Round(material.vSubTotal, 2)
                End If
            End If

        Next

        For Each fornitura As orden_fornitura In ordenActual.lst_OrdenFornitura

            If fornitura.EstadoFila <> "D" Then
                precio &= $"{fornitura.v_ProdCodBar}{IIf(String.IsNullOrWhiteSpace(fornitura.v_ProdCodBar), "", "-")}{fornitura.v_ProdDescripcion}: {String.Format("{0:N2}", Math.Round(fornitura.vSubTotal, 2))}{Environment.NewLine}"
                total += Math.Round(fornitura.vSubTotal, 2)
            End If
        Next

        ' CargarPropiedadesObservacion receives the text and a comma-separated list of property
        ' groups. No base order is passed here, unlike in the edit summary.
        CargarPropiedadesObservacion(dialogo, "PRODUCTO,PRODUCTO_STK,ESTADO")
        CargarPropiedadesObservacion(dialogo, "PREGUNTA")
        ' The price block is always appended, even when no priced row exists, in which case it
        ' ends with a total of 0.00.
        dialogo &= $"{Environment.NewLine}PRECIO: {Environment.NewLine}"
        dialogo &= $"{precio}"
        dialogo &= $"---------------------------------------------------{Environment.NewLine}"
        dialogo &= $"TOTAL: {String.Format("{0:N2}", Math.Round(total, 2))}"

        Return dialogo
    End Function


    ''' <summary>
    ''' Describes the edits made to Orden by comparing it with the copy stored in the database. It
    ''' then appends the same kind of price list as for a new order, but with "$ " before each
    ''' amount.
    ''' </summary>
    Public Function crearDescripcionDialogo() As String
        Dim ordenBase As New orden()
        ' The stored order is read through the session connection rather than getConn.
        ordenBase.FillByorden(Orden.id, ClsVariablesSesion.Instancia.getConn)

        Dim dialogoGeneral As String = ""

        With Orden

            ' Header changes are collected on one line as "label: old --> new, " pieces.
            If .nro_orden <> ordenBase.nro_orden Then dialogoGeneral &= "Nro: " & ordenBase.nro_orden & " --> " & .nro_orden & ", "
            If .fecha_compromiso <> ordenBase.fecha_compromiso Then dialogoGeneral &= "Fecha cliente: " & ordenBase.fecha_compromiso & " --> " & .fecha_compromiso & ", "
            If .fecha_trabajo <> ordenBase.fecha_trabajo Then dialogoGeneral &= "Fecha taller: " & ordenBase.fecha_trabajo & " --> " & .fecha_trabajo & ", "
            If .observaciones <> ordenBase.observaciones Then dialogoGeneral &= "Observ cliente: " & ordenBase.observaciones & " --> " & .observaciones & ", "
            ' Only the workshop observation is trimmed before comparing. Whitespace-only changes
            ' there are not reported, while they are reported for the client observation.
            If .observacion_proveedor.Trim <> ordenBase.observacion_proveedor.Trim Then dialogoGeneral &= "Observ taller: " & ordenBase.observacion_proveedor.Trim & " --> " & .observacion_proveedor.Trim & ", "

            If dialogoGeneral.Length > 1 Then
                ' Every piece ends with ", ", so cutting two characters and adding "." turns "Nro:
                ' 5 --> 6, " into "Nro: 5 --> 6."
                dialogoGeneral = dialogoGeneral.Substring(0, dialogoGeneral.Length - 2)
                dialogoGeneral &= "." & vbCrLf
            End If

            For Each ordenCaracteristica As orden_caracteristica In .lst_OrdenCaracteristica
                If ordenCaracteristica.EstadoFila = "D" Then
                    dialogoGeneral &= "Se eliminó la característica " & ordenCaracteristica.Caracteristica.descripcion & "." & vbCrLf
                ElseIf ordenCaracteristica.EstadoFila <> "" Then
                    ' A characteristic with a nonempty state that is absent from the stored order,
                    ' matched by id, is reported as added. Characteristics with an empty state are
                    ' skipped.
                    If Not ordenBase.lst_OrdenCaracteristica.Exists(Function(x) x.id = ordenCaracteristica.id) Then
                        dialogoGeneral &= "Se agregó la característica " & ordenCaracteristica.Caracteristica.descripcion & "." & vbCrLf
                    End If

                End If

            Next

            '- Productos
            Dim precio As String = ""
            Dim total As Decimal = 0
            For Each producto As orden_producto_stk In .lst_OrdenProducto_stk
                If producto.EstadoFila = "N" Then
                    dialogoGeneral &= "Se agregó el producto " & producto.v_ProdCodBar & " " & producto.v_ProdDescripcion & "." & vbCrLf

                ElseIf producto.EstadoFila = "D" Then
                    dialogoGeneral &= "Se eliminó el producto " & producto.v_ProdCodBar & " " & producto.v_ProdDescripcion & "." & vbCrLf
                Else
                    ' For existing rows, the catalog product is loaded by producto_id, and its
                    ' rubro, description, brand and details are compared, trimmed, with those of
                    ' the in-memory Producto_stk.
                    Dim productoBase As New producto
                    productoBase.FillByproducto(producto.Producto_stk.producto_id, getConn)
                    If productoBase.StringRubro.Trim <> producto.Producto_stk.StringRubro.Trim Then dialogoGeneral &= "Se modificó el producto - Rubro: " & productoBase.StringRubro.Trim & " --> " & producto.Producto_stk.StringRubro.Trim & "." & vbCrLf
                    If productoBase.descripcion.Trim <> producto.Producto_stk.descripcion.Trim Then dialogoGeneral &= "Se modificó el producto - Descripción: " & productoBase.descripcion.Trim & " --> " & producto.Producto_stk.descripcion.Trim & "." & vbCrLf
                    If productoBase.v_Marca.Trim <> producto.Producto_stk.v_Marca.Trim Then dialogoGeneral &= "Se modificó el producto - Marca: " & productoBase.v_Marca.Trim & " --> " & producto.Producto_stk.v_Marca.Trim & "." & vbCrLf
                    If productoBase.detalles.Trim <> producto.Producto_stk.detalles.Trim Then dialogoGeneral &= "Se modificó el producto - Detalle: " & productoBase.detalles.Trim & " --> " & producto.Producto_stk.detalles.Trim & "." & vbCrLf
                End If

                ' Fornituras are compared with their stored order row on subtotal and promotion
                ' whatever their EstadoFila. Among products, only fornituras enter the price list.
                If producto.tipo.ToUpper.Contains("FORNITURA") Then
                    Dim prodBase As New orden_producto_stk
                    prodBase.FillByOrden_producto_stk(producto.id, getConn)

                    ' Change lines use the culture's currency format ({0:c}), while the price list
                    ' uses "$ " with N2.
                    If prodBase.vSubTotal <> producto.vSubTotal Then dialogoGeneral &= producto.v_ProdCodBar & "-" & producto.v_ProdDescripcion & " - Precio: " & String.Format("{0:c}", prodBase.vSubTotal) & " --> " & String.Format("{0:c}", producto.vSubTotal) & "." & vbCrLf
                    If prodBase.vPromocionImp <> producto.vPromocionImp Then dialogoGeneral &= producto.v_ProdCodBar & "-" & producto.v_ProdDescripcion & ": " & prodBase.vPromocionImp & " --> " & producto.vPromocionImp & "." & vbCrLf
                    If producto.EstadoFila <> "D" Then
                        precio &= $"{producto.v_ProdCodBar}{IIf(String.IsNullOrWhiteSpace(producto.v_ProdCodBar), "", "-")}{producto.v_ProdDescripcion}: $ {String.Format("{0:N2}", Math.Round(producto.vSubTotal, 2))}{Environment.NewLine}"
                        total += Math.Round(producto.vSubTotal, 2)
                    End If
                End If
            Next

            '- Trabajos
            Dim ordenTrabajoBase As orden_trabajo
            For Each trabajo As orden_trabajo In .lst_OrdenTrabajo
                If trabajo.EstadoFila = "N" Then
                    dialogoGeneral &= "Se agregó el trabajo " & trabajo.vCodDescripcion & "." & vbCrLf
                ElseIf trabajo.EstadoFila = "D" Then
                    dialogoGeneral &= "Se eliminó el trabajo " & trabajo.vCodDescripcion & "." & vbCrLf
                Else
                    ' Existing jobs are reloaded by id to compare price, client discount, cost,
                    ' workshop discount and observation.
                    ordenTrabajoBase = New orden_trabajo
                    ordenTrabajoBase.FillByOrden_trabajo(trabajo.id, getConn)

                    If ordenTrabajoBase.precio_pactado <> trabajo.precio_pactado Then dialogoGeneral &= trabajo.vCodDescripcion.Trim & " - Precio: " & ordenTrabajoBase.precio_pactado & " --> " & trabajo.precio_pactado & "." & vbCrLf
                    If ordenTrabajoBase.vPromocionCliImp <> trabajo.vPromocionCliImp Then dialogoGeneral &= trabajo.vCodDescripcion.Trim & " - Bonif cliente: " & ordenTrabajoBase.vPromocionCliImp & " --> " & trabajo.vPromocionCliImp & "." & vbCrLf
                    ' The cost change is detected on costo_pactado but shown through each side's
                    ' vCostoPactadoPesosJC.
                    If ordenTrabajoBase.costo_pactado <> trabajo.costo_pactado Then dialogoGeneral &= trabajo.vCodDescripcion.Trim & " - Costo: " & ordenTrabajoBase.vCostoPactadoPesosJC & " --> " & trabajo.vCostoPactadoPesosJC & "." & vbCrLf
                    If ordenTrabajoBase.vPromocionProvImp <> trabajo.vPromocionProvImp Then dialogoGeneral &= trabajo.vCodDescripcion.Trim & " - Bonif taller: " & ordenTrabajoBase.vPromocionProvImp & " --> " & trabajo.vPromocionProvImp & "." & vbCrLf
                    If ordenTrabajoBase.observacion <> trabajo.observacion Then dialogoGeneral &= trabajo.vCodDescripcion.Trim & " - Observación: " & ordenTrabajoBase.observacion & " --> " & trabajo.observacion & "." & vbCrLf
                End If

                If trabajo.EstadoFila <> "D" Then
                    precio &= $"{trabajo.v_codigoTrab}-{trabajo.v_trabajoObservacion}: $ {String.Format("{0:N2}", Math.Round(trabajo.vSubTotalPrecio, 2))}{Environment.NewLine}"
                    total += Math.Round(trabajo.vSubTotalPrecio, 2)
                End If

            Next

            '- Materiales
            Dim ordenMaterialBase As orden_material
            For Each material In .lst_OrdenMaterial
                If material.EstadoFila = "N" Then
                    dialogoGeneral &= "Se agregó el material " & material.v_material & "." & vbCrLf
                ElseIf material.EstadoFila = "D" Then
                    dialogoGeneral &= "Se eliminó el material " & material.v_material & "." & vbCrLf
                Else
                    ordenMaterialBase = New orden_material
                    ordenMaterialBase.FillByorden_material(material.id, getConn)

                    ' The first two material change lines print only the old and new values,
                    ' without the material name.
                    If ordenMaterialBase.v_MaterialPerteneceImporte <> material.v_MaterialPerteneceImporte Then dialogoGeneral &= ordenMaterialBase.v_MaterialPerteneceImporte & " --> " & material.v_MaterialPerteneceImporte & "." & vbCrLf
                    If ordenMaterialBase.v_MaterialPerteneceCosto <> material.v_MaterialPerteneceCosto Then dialogoGeneral &= ordenMaterialBase.v_MaterialPerteneceCosto & " --> " & material.v_MaterialPerteneceCosto & "." & vbCrLf
                    If ordenMaterialBase.vPromocionImp <> material.vPromocionImp Then dialogoGeneral &= material.v_material & ": " & ordenMaterialBase.vPromocionImp & " --> " & material.vPromocionImp & "." & vbCrLf
                End If

                ' The same price-list rule as for a new order applies: client-owned materials and
                ' deleted rows are excluded.
                If Not material.pertenece.ToUpper.Contains("CLIENTE") Then
                    If material.EstadoFila <> "D" Then
                        precio &= $"{material.cantidad}-{material.v_material}-{material.pertenece}: $ {String.Format("{0:N2}", Math.Round(material.vSubTotal, 2))}{Environment.NewLine}"
                        total += Math.Round(material.vSubTotal, 2)
                    End If
                End If

            Next

            For Each fornitura As orden_fornitura In .lst_OrdenFornitura
                If fornitura.EstadoFila = "N" Then
                    dialogoGeneral &= "Se agregó la fornitura genérica " & fornitura.v_ProdDescripcion & "." & vbCrLf
                ElseIf fornitura.EstadoFila = "D" Then
                    dialogoGeneral &= "Se eliminó la fornitura genérica " & fornitura.v_ProdDescripcion & "." & vbCrLf
                Else
                    ' Existing generic fornituras are reloaded by id to compare description and
                    ' promotion.
                    Dim fornituraBase As New orden_fornitura
                    fornituraBase.FillByorden_fornitura(fornitura.id, getConn)
                    If fornituraBase.v_ProdDescripcion <> fornitura.v_ProdDescripcion Then dialogoGeneral &= fornituraBase.v_ProdDescripcion & " --> " & fornitura.v_ProdDescripcion & "." & vbCrLf
                    If fornituraBase.vPromocionImp <> fornitura.vPromocionImp Then dialogoGeneral &= fornitura.v_ProdDescripcion & ": " & fornituraBase.vPromocionImp & " --> " & fornitura.vPromocionImp & "." & vbCrLf
                End If

                If fornitura.EstadoFila <> "D" Then
                    precio &= $"{fornitura.v_ProdCodBar}{IIf(String.IsNullOrWhiteSpace(fornitura.v_ProdCodBar), "", "-")}{fornitura.v_ProdDescripcion}: $ {String.Format("{0:N2}", Math.Round(fornitura.vSubTotal, 2))}{Environment.NewLine}"
                    total += Math.Round(fornitura.vSubTotal, 2)
                End If
            Next

            ' Unlike in the new-order text, the stored order is passed as a third argument here.
            CargarPropiedadesObservacion(dialogoGeneral, "PRODUCTO,PRODUCTO_STK,ESTADO", ordenBase)
            CargarPropiedadesObservacion(dialogoGeneral, "PREGUNTA", ordenBase)

            dialogoGeneral &= $"{Environment.NewLine}PRECIO: {Environment.NewLine}"
            dialogoGeneral &= $"{precio}"
            dialogoGeneral &= $"---------------------------------------------------{Environment.NewLine}"
            dialogoGeneral &= $"TOTAL: $ {String.Format("{0:N2}", Math.Round(total, 2))}"
        End With

        ' Trim removes the leading line break when no change was found, so the result then starts
        ' with "PRECIO:".
        Return dialogoGeneral.Trim()
    End Function
End Class
