' Saves a work order with its lines, characteristics, products, jobs, photos, vehicle and
' equipment links, and one change log, all through the base class connection and transaction. It
' also builds the table of the client's product properties, prints labels and order vouchers, and
' sends mail or SMS notices. PersistirOrdenProductoBasica is the main path. It saves the order
' header first so that Orden.id exists, stamps that id on each child before that child is
' inserted, updated or deleted, and collects one log text that is written at the end. Every method
' here reads the shared Orden, OrdenLinea or Cliente members, which must be loaded before the
' call. When the photo web service parameter is on, printing and mailing use a stored PDF instead
' of a live report.
Imports modEntities
Imports modComunicacion
Imports modFunciones
Imports modImagenes
Imports modReportes
Imports modEntidad
Imports System.Windows.Forms
Imports modVentas
Imports Telerik.Reporting
Imports Telerik.Reporting.Drawing
Imports Telerik.ReportViewer.WinForms

Imports Telerik
Imports System.Drawing

''' <summary>
''' Contendrá los métodos de la orden que tratan acerca de línea, producto y trabajo
''' </summary>
Public Class ClsOrdenProducto
    Inherits ClsServicios


    ''' <summary>
    ''' Backing field for the stock products found in the client's orders; it is filled by
    ''' CargarProductosCliente and created lazily by the property below.
    ''' </summary>
    Private _lstProductosStkCliente As List(Of producto_stk)
    Property lstProductosStkCliente As List(Of producto_stk)
        Get
            ' An empty list is created on first read, so callers never get Nothing; assigning
            ' Nothing makes the next read create a fresh empty list.
            If _lstProductosStkCliente Is Nothing Then
                _lstProductosStkCliente = New List(Of producto_stk)
            End If
            Return _lstProductosStkCliente
        End Get
        Set(value As List(Of producto_stk))
            _lstProductosStkCliente = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a table of fixed width with one label per stock product property of the order's
    ''' client product, filled left to right and wrapping after cantCol cells, in the order given by
    ''' each property's orden value.
    ''' </summary>
    Shared Function getTableDatosProductoCliente(ByVal Ord As modEntities.orden, ByVal ancho As Double, ByVal cantCol As Integer, ByVal leerPropDeLaBD As Boolean) As TableLayoutPanel
        Dim tblDatosCli As New TableLayoutPanel
        tblDatosCli.CellBorderStyle = TableLayoutPanelCellBorderStyle.InsetDouble
        tblDatosCli.Width = ancho
        ' A column count of 0 falls back to three, which also keeps the row calculation below from
        ' dividing by zero.
        If cantCol = 0 Then
            cantCol = 3
        End If
        tblDatosCli.ColumnCount = cantCol
        For c = 0 To tblDatosCli.ColumnCount - 1
            ' Every column gets an equal percentage share, for example 33.33% each with three
            ' columns; the width is assigned again on the style that was just added.
            tblDatosCli.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, CSng(100 / tblDatosCli.ColumnCount)))
            tblDatosCli.ColumnStyles(c).Width = 100 / tblDatosCli.ColumnCount
        Next

        Dim lstPropPSSCliente As List(Of propiedad_producto_stk)

        lstPropPSSCliente = Ord.vPropiedadesProductoStkCliente

        ' Rows are rounded up so a partial last row still gets a style; for example 7 properties
        ' over 3 columns give Ceiling(2.33) = 3 auto-sized rows.
        Dim rowCount As Integer = Math.Ceiling(lstPropPSSCliente.Count / cantCol)

        For r = 0 To rowCount - 1
            tblDatosCli.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Next

        Dim ixCol As Integer = 0
        Dim ixRow As Integer = 0

        ' Cells are filled by a running column and row index; with 7 properties and 3 columns the
        ' seventh property lands at column 0, row 2.
        For Each propPs As propiedad_producto_stk In lstPropPSSCliente.OrderBy(Function(p) p.Propiedad.orden).ToList
            AgregarColumna(tblDatosCli, propPs.vPropriedadNombreObservacion, ixRow, ixCol, False)
            ixCol += 1
            If ixCol >= cantCol Then
                ixCol = 0
                ixRow += 1
            End If

        Next


        ' Height is estimated only from the label in the first column of each row, plus a margin
        ' of 30; a row whose first cell is empty adds nothing.
        Dim Height As Double = 0
        For i = 0 To rowCount - 1
            Dim ctrl As Control = tblDatosCli.GetControlFromPosition(0, i)
            If ctrl IsNot Nothing Then
                Height += ctrl.Height
            End If
        Next
        tblDatosCli.Height = Height + 30

        Return tblDatosCli
    End Function

    ''' <summary>
    ''' Places texto in the given cell in a 7-point label, bold when titulo is True. If the cell
    ''' already holds a control, the text is appended to it on a new line, so repeated calls for one
    ''' cell build up a single label.
    ''' </summary>
    Private Shared Sub AgregarColumna(ByVal tlp As TableLayoutPanel, ByVal texto As String, ByVal ixFila As Integer, ByVal ixCol As Integer, titulo As Boolean)
        Dim lblColumna As New Label
        lblColumna.Font = New System.Drawing.Font(lblColumna.Font.FontFamily.Name, 7, FontStyle.Regular)
        If ixCol > tlp.ColumnCount Then
            tlp.ColumnCount = ixCol
        End If

        If titulo = True Then
            lblColumna.Font = New System.Drawing.Font(lblColumna.Font.FontFamily.Name, 7, FontStyle.Bold)
        End If

        ' The cell is checked before a label is created in it; when no control is there, a docked,
        ' centered, auto-sized label is added at that column and row.
        Dim ctrl As Control = tlp.GetControlFromPosition(ixCol, ixFila)
        If ctrl IsNot Nothing Then
            ctrl.Text += vbCrLf & texto
        Else
            lblColumna.Dock = DockStyle.Fill
            lblColumna.TextAlign = ContentAlignment.MiddleCenter
            lblColumna.Text = texto
            lblColumna.AutoSize = True
            tlp.Controls.Add(lblColumna, ixCol, ixFila)
        End If
    End Sub

    ''' <summary>
    ''' Overload that always writes to the last column. With titulo True it first appends a column,
    ''' rebalances all widths equally and writes to row 0 in bold; otherwise it writes to row 1 of
    ''' the current last column.
    ''' </summary>
    Private Shared Sub AgregarColumna(ByVal tlp As TableLayoutPanel, ByVal texto As String, ByVal titulo As Boolean)
        Dim ixRow As Integer = 1
        Dim lblColumna As New Label
        lblColumna.Font = New System.Drawing.Font(lblColumna.Font.FontFamily.Name, 7, FontStyle.Regular)

        If titulo = True Then
            tlp.ColumnCount += 1
            ' Widths are recomputed for every column after the new one is added; for example,
            ' going from 3 to 4 columns sets each to 25%.
            tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, CSng(100 / tlp.ColumnCount)))
            For i As Integer = 0 To tlp.ColumnCount - 1
                tlp.ColumnStyles(i).Width = 100 / tlp.ColumnCount
            Next
            ixRow = 0
            lblColumna.Font = New System.Drawing.Font(lblColumna.Font.FontFamily.Name, 7, FontStyle.Bold)
        End If


        ' Uses the same append-or-create rule as the other overload, applied to the last column
        ' and the chosen row.
        Dim ctrl As Control = tlp.GetControlFromPosition(tlp.ColumnCount - 1, ixRow)
        If ctrl IsNot Nothing Then
            ctrl.Text += vbCrLf & texto
        Else
            lblColumna.Dock = DockStyle.Fill
            lblColumna.TextAlign = ContentAlignment.MiddleCenter
            lblColumna.Text = texto
            tlp.Controls.Add(lblColumna, tlp.ColumnCount - 1, ixRow)
        End If
    End Sub

    ''<summary>
    ''Agrega o actualiza una OrdenProductoStk y todas las OPS que son saldo de presupuesto
    ''</summary>
    Public Sub PersistirOrdenProductoBasica()

        ' The log object and its text start empty. An ALTA or MODIFICACION log is chosen by
        ' whether the order already has an id; each change found below is appended to logString
        ' with a " | " separator.
        Dim wLog As New log
        Dim logString As String = ""

        With Orden
            ' A new order takes its timestamp from the session clock. When NroRepetido is set, a
            ' number is rebuilt from the session branch number formatted to width 4, a dash, and
            ' ReturnLastNro(0) formatted to width 8.
            If .id = 0 Then
                wLog = New log("ALTA ORDEN TRABAJO", "orden", "")
                'Te lo genera acá porque sino lleva muchos datos y se hace una bola
                .fecha_hora = ClsVariablesSesion.Instancia.FechaHora
                If .NroRepetido Then
                    .nro_orden = FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 4, "0", True) & "-" & FuncUtiles.CerosAIzq(.ReturnLastNro(0), 8, "0", True)
                End If

            End If
        End With



        ' For an existing order the stored row is reloaded before InsertUpdate overwrites it, so
        ' changes in client, promise date, observations and total can be logged as "old->new". A
        ' new order still has id 0 at this point and skips this step.
        If Orden.id > 0 Then
            wLog = New log("MODIFICACION ORDEN TRABAJO", "orden", "")
            Dim ordEnBD As New orden
            ordEnBD.FillByorden(Orden.id, getConn)
            If ordEnBD.id > 0 Then
                If ordEnBD.cliente_id <> Orden.cliente_id Then
                    logString = "Cliente: " & ordEnBD.v_ClienteAyN & "->" & Orden.v_ClienteAyN & " | "
                End If
                If ordEnBD.fecha_compromiso <> Orden.fecha_compromiso Then
                    logString &= "Compromiso: " & ordEnBD.fecha_compromiso.ToString & "->" & Orden.fecha_compromiso.ToString & " | "
                End If
                If ordEnBD.observaciones <> Orden.observaciones Then
                    logString &= "Observaciones: " & ordEnBD.observaciones & "->" & Orden.observaciones & " | "
                End If
                If ordEnBD.v_precioTotal <> Orden.v_precioTotal Then
                    ' Both totals are written in the current culture's currency format with two
                    ' decimals.
                    logString &= "Total: " & String.Format("{0:c2}", ordEnBD.v_precioTotal) & "->" & String.Format("{0:c2}", Orden.v_precioTotal) & " | "
                End If
            End If
        End If
        ' The header is saved before any child so that Orden.id is set for the photos, lines,
        ' characteristics, products and jobs below; every later write uses the same connection and
        ' transaction.
        Orden.InsertUpdate(getConn, gettrn)

        'Guardo las fotos
        Dim cFoto As New ClsImagenFoto

        ' Photos get the order id before PersistirFotos; if that call fails, only a message is
        ' shown and the rest of the save continues.
        For Each f In Orden.lst_Foto
            f.orden_id = Orden.id
        Next

        If Not cFoto.PersistirFotos(Orden.lst_Foto) Then
            MsgBox("Ocurrio un error no se logró guardar las fotos.")
        End If
        '*Orden actual con lineas
        OrdenLinea = Orden.vUltimaLinea

        OrdenLinea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id

        'Si la OT no tiene lineas activas, le agrego una
        If Orden.lst_OrdenLinea.Count = 0 Then
            Me.PersistirLineaOrden("INGRESADA")
        End If

        'vehiculo
        If Orden.vehiculo_id > 0 Then 'modificado
            Dim vehEnBd As New vehiculo
            vehEnBd.FillByvehiculo(Orden.vehiculo_id, getConn)
            If vehEnBd.id > 0 Then
                Dim difSt As New ClsDiffObject(vehEnBd, Orden.Vehiculo)
                If difSt.lstDiferencias.Count > 0 Then
                    logString &= "Vehículo modificado " & vehEnBd.chapa & ": " & difSt.vDiferenciasEnLinea & " | "
                End If
            End If
        End If

        'equipo
        If Orden.equipo_id > 0 Then 'modificado
            Dim eqEnBd As New equipo
            eqEnBd.FillByequipo(Orden.equipo_id, getConn)
            If eqEnBd.id > 0 Then
                Dim difSt As New ClsDiffObject(eqEnBd, Orden.Equipo)
                If difSt.lstDiferencias.Count > 0 Then
                    logString &= "Equipo modificado " & eqEnBd.codigo & ": " & difSt.vDiferenciasEnLinea & " | "
                End If
            End If
        End If


        'producto
        If Orden.vProductoCliente.id > 0 Then 'modificado
            Dim prodStkEnBD As New producto_stk
            ' The block runs when the client product has an id, but the stored record is loaded by
            ' that product's producto_stk_id.
            prodStkEnBD.FillByproducto_stk(Orden.vProductoCliente.producto_stk_id, getConn)
            If prodStkEnBD.id > 0 Then
                Dim difSt As New ClsDiffObject(prodStkEnBD, Orden.vProductoCliente.Producto_stk)
                If difSt.lstDiferencias.Count > 0 Then
                    logString &= "Vehículo modificado " & prodStkEnBD.descripcion & ": " & difSt.vDiferenciasEnLinea & " | "
                End If
            End If
        End If

        'vehículo del cliente
        If Orden.vehiculo_id > 0 AndAlso Orden.cliente_id > 0 AndAlso Not Orden.Vehiculo.lstClienteVehiculo.Exists(Function(x) x.cliente_id = Orden.cliente_id) Then
            Dim clientVeh As New cliente_vehiculo
            clientVeh.cliente_id = Orden.cliente_id
            clientVeh.vehiculo_id = Orden.vehiculo_id
            clientVeh.alta = ClsMain.FechaHora
            clientVeh.Insert(getConn, gettrn)
            logString &= "Vehículo vinculado: " & Orden.Vehiculo.chapa & " " & Orden.v_ClienteAyN & " | "
        End If
        'equipo del cliente
        If Orden.equipo_id > 0 AndAlso Orden.cliente_id > 0 AndAlso Not Orden.Equipo.lstClienteEquipo.Exists(Function(x) x.cliente_id = Orden.cliente_id) Then
            Dim clientEQ As New cliente_equipo
            clientEQ.cliente_id = Orden.cliente_id
            clientEQ.equipo_id = Orden.equipo_id
            clientEQ.alta = ClsMain.FechaHora
            clientEQ.Insert(getConn, gettrn)
            logString &= "Equipo vinculado: " & Orden.Equipo.codigo & " " & Orden.v_ClienteAyN & " | "
        End If

        'vehiculo estado
        If Orden.vehiculo_id > 0 Then
            Dim svcPres As New ClsPresupuesto
            svcPres.PersistirVueltaAuto(Orden.vVehiculoEstado)
        End If

        'Orden Caracteristica
        Dim OrdOrc As orden_caracteristica
        ' Each characteristic is reloaded by id to decide what to log. A "D" row logs "Eliminado"
        ' only if it was stored, and an "N" or "U" row logs "Agregado" only if nothing was stored
        ' under its id. Rows in any other state are neither logged nor saved.
        For Each oc In Orden.lst_OrdenCaracteristica
            oc.orden_id = Orden.id

            OrdOrc = New orden_caracteristica
            OrdOrc.FillByorden_caracteristica(oc.id, getConn)
            If oc.EstadoFila = "D" Then
                'No la tenía cargada
                If OrdOrc.id > 0 Then
                    logString &= "Eliminado: " & OrdOrc.Caracteristica.descripcion.Trim & " | "
                End If
                oc.Delete(getConn, gettrn)
            ElseIf oc.EstadoFila = "N" Or oc.EstadoFila = "U" Then
                'No la tenía cargada
                If OrdOrc.id = 0 Then
                    logString &= "Agregado: " & oc.Caracteristica.descripcion.Trim & " | "
                End If
                oc.InsertUpdate(getConn, gettrn)

            End If
        Next

        ' lstPC collects quantity-based products so their stock movements are generated in one
        ' call after the loop. equipoEstadoInsertado limits the order's own equipment state to one
        ' insert across both the product and the job loops.
        Dim lstPC As New List(Of producto_cantidad)
        Dim equipoEstadoInsertado As Boolean = False

        'Solo los producto_stk, no deberia haber producto_cantidad
        For Each ops As orden_producto_stk In Orden.lst_OrdenProducto_stk

            ops.orden_id = Orden.id
            ' Deleted rows that were never stored (id 0) are dropped without any database call or
            ' log entry.
            If ops.EstadoFila = "D" Then
                If ops.id > 0 Then
                    ops.Delete(getConn, gettrn)
                    logString &= "Producto eliminado: " & ops.v_ProdCodBar & " " & ops.v_ProdDescripcion & " | "
                End If
            Else
                'persistir los producto_stk
                If ops.Producto_stk.Producto.externo Then
                    ops.Producto_stk.producto_id = ops.Producto_stk.Producto.InsertUpdate(getConn, gettrn)
                    ops.producto_stk_id = ops.Producto_stk.InsertUpdate(getConn, gettrn)
                    PersistirPropiedadesOrden(ops, logString)
                End If


                'Desasignar los producto_stk si se anula o se pasa a efectivo
                If (ops.producto_id > 0 AndAlso Not ops.Producto.es_producto_stk) And ops.vAnulado And ops.vDeshacerMovPC Then
                    Dim lstOPSDes As New List(Of orden_producto_stk)
                    lstOPSDes.Add(ops)
                    DesasignarProductosStk(lstOPSDes, True, False, gettrn, "EGRESO - ANULAR PRODUCTO", "INGRESO - ANULAR PRODUCTO")
                End If


                'MODIFICACION O ALTA DE ORDEN

                If ops.id > 0 Then '>si es edición >0

                    'Obtengo el registro anterior a la edición para compararlo
                    Dim ordPADbd As New orden_producto_stk
                    ' The stored row is loaded before ops is saved, so the diff below shows only
                    ' what this save changes.
                    ordPADbd.FillByOrden_producto_stk(ops.id, getConn)

                    'Si se quiere anular el producto_stk, lo desasigno de la orden
                    If ops.producto_stk_id > 0 And ops.vAnulado Then
                        Dim lstOPSDes As New List(Of orden_producto_stk)
                        lstOPSDes.Add(ops)
                        DesasignarProductosStk(lstOPSDes, True, False, gettrn, "EGRESO - ANULAR PRODUCTO", "INGRESO - ANULAR PRODUCTO")
                    End If

                    If ops.ProductoCantidad.producto_id > 0 And ops.vAnulado Then
                        Dim lstOPSDes As New List(Of orden_producto_stk)
                        lstOPSDes.Add(ops)
                        DesasignarProductosStk(lstOPSDes, True, False, gettrn, "", "")
                    End If

                    'Armo el log de los cambios respecto del anterior
                    If ordPADbd.id > 0 Then
                        Dim difPr As New ClsDiffObject(ordPADbd, ops)
                        If difPr.lstDiferencias.Count > 0 Then
                            logString &= "Producto modificado " & ordPADbd.v_ProdCodBar & ": " & difPr.vDiferenciasEnLinea & " | "
                        End If
                    End If

                Else
                    ' Added products are logged only on an existing order; for a new order they
                    ' are not listed one by one.
                    If Orden.id > 0 Then
                        logString &= "Producto agregado: " & ops.v_ProdCodBar & " | "
                    End If
                End If 'del if ops.ID > 0, si es alta o modificacion

                ' A linked budget that has no entity yet is given the order's client and updated
                ' before the row is saved.
                If ops.presupuesto_linea_id > 0 AndAlso ops.PresupuestoLinea.Presupuesto.entidad_id = 0 Then
                    ops.PresupuestoLinea.Presupuesto.entidad_id = Orden.cliente_id
                    ops.PresupuestoLinea.Presupuesto.Update(getConn, gettrn)
                End If

                'Me persiste el producto_stk
                ops.InsertUpdate(getConn, gettrn)

                'Persistir Movimientos

                If ops.EstadoFila <> "U" Then


                    ' Movements are generated only when the row's state is not "U", so an update
                    ' alone does not move stock again. A stock item row qualifies when it is not
                    ' cancelled.
                    If ops.producto_stk_id > 0 And Not ops.vAnulado And ops.EstadoFila <> "D" Then

                        ' If a deposit was chosen and the current stock item is neither stock of
                        ' that deposit nor already in the order's deposit, another stock item of
                        ' the same product is looked up there. Items used by non-deleted rows are
                        ' excluded, so one unit is not assigned twice. If none is found, an
                        ' exception stops the save.
                        If ops.vDepositoTomado.id > 0 Then
                            'si el producto_stk no es propiedad del deposito que se tomó, regenero

                            If Not ops.Producto_stk.get_isStock(ops.vDepositoTomado) AndAlso Not ProductoStkYaEstaEnDepositoOrden(ops.Producto_stk) Then
                                Dim stkDeposito As producto_stk = producto_stk.BuscarProductoEnStockDeposito(ops.Producto_stk.producto_id, ops.vDepositoTomado.id, Orden.lst_OrdenProducto_stk.FindAll(Function(x) x.EstadoFila <> "D").Select(Function(x) x.producto_stk_id).ToList)
                                If stkDeposito IsNot Nothing Then
                                    ops.Producto_stk = stkDeposito
                                    ops.producto_stk_id = stkDeposito.id
                                Else
                                    Throw New Exception("No se encontro stock del producto " & ops.Producto_stk.vCodDesc & " en el depósito " & ops.vDepositoTomado.nombre & ".")
                                End If
                            End If
                        End If 'deposito id > 0

                        ' The movement is generated against OrdenLinea with whichever stock item
                        ' the row holds after any substitution above.
                        GenerarMovimientosOrden(ops.Producto_stk, OrdenLinea, True, "", "")

                        If ops.vAnulado Then
                            Dim lstOPSDes As New List(Of orden_producto_stk)
                            lstOPSDes.Add(ops)
                            DesasignarProductosStk(lstOPSDes, True, False, gettrn, "EGRESO - ANULAR PRODUCTO", "INGRESO - ANULAR PRODUCTO")
                        End If

                    ElseIf ops.ProductoCantidad.producto_id > 0 And Not ops.vAnulado And ops.EstadoFila <> "D" Then

                        ' A quantity product is queued only when it has a deposit, a non-zero
                        ' quantity and a chosen deposit; v_orden_linea_id takes the row id, which
                        ' exists because ops was saved above.
                        If ops.ProductoCantidad.deposito_id > 0 And ops.ProductoCantidad.cantidad <> 0 Then
                            If ops.vDepositoTomado.id > 0 Then
                                ops.ProductoCantidad.v_orden_linea_id = ops.id
                                lstPC.Add(ops.ProductoCantidad)
                            End If
                        End If

                    End If 'producto_stk_id>0


                    ' When the linked budget carries a vehicle state, that state is tied to the
                    ' order's vehicle. It is inserted only if the state's list has no entry for
                    ' this budget and state id; the list is reset to Nothing just before this
                    ' duplicate check.
                    If Orden.vehiculo_id > 0 AndAlso ops.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.EstadoFila <> Nothing Then

                        'Valido y guardo el estado del vehiculo si existe el estado
                        Dim ordVehId As Integer = Orden.Vehiculo.id
                        Dim vehicEstPreId As Integer = ops.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Vehiculo_estado.id
                        Dim PresupuestoId As Integer = ops.PresupuestoLinea.presupuesto_id
                        ops.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Vehiculo_estado.vehiculo_id = ordVehId
                        ops.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.vehiculo_estado_id = vehicEstPreId
                        ops.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Vehiculo_estado.lstVehiculoEstadoPresupuesto = Nothing
                        If Not ops.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Vehiculo_estado.lstVehiculoEstadoPresupuesto.Exists(Function(x) x.presupuesto_id = PresupuestoId And x.vehiculo_estado_id = vehicEstPreId) Then
                            ops.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Insert(getConn, gettrn)
                        End If
                    End If

                    ' Runs only when the order has equipment and its EquipoEstadoOrden row has a
                    ' state. The state operation of the row's budget is loaded by budget id to
                    ' decide between updating it and inserting the order's own record.
                    If Orden.equipo_id > 0 AndAlso Orden.EquipoEstadoOrden.EstadoFila <> Nothing Then

                        'Valido y guardo el estado del Equipo si existe el estado

                        Dim PresupuestoId As Integer = ops.PresupuestoLinea.presupuesto_id
                        Dim equipoEstOpDB As New equipo_estado_operacion
                        equipoEstOpDB.FillByPresupuesto(PresupuestoId, getConn)

                        ' If the state operation of this budget already points to the order's
                        ' current equipment state, it is only attached to the order. Otherwise the
                        ' order's own equipment state record is inserted, once per save.
                        If Orden.vEquipoEstado.id > 0 AndAlso equipoEstOpDB.equipo_estado_id = Orden.vEquipoEstado.id Then
                            equipoEstOpDB.orden_id = Orden.id
                            equipoEstOpDB.Update(getConn, gettrn)
                        ElseIf Not equipoEstadoInsertado Then
                            Orden.EquipoEstadoOrden.orden_id = Orden.id
                            Orden.EquipoEstadoOrden.Insert(getConn, gettrn)
                            equipoEstadoInsertado = True
                        End If

                    End If

                End If

            End If 'es eliminada o EstadoFila


        Next 'ops

        'Se persisten los producto_cantidad MEDIANTE LOS METODOS DE STOCK
        If lstPC.Any Then
            ' All queued quantity products get their stock movements in one call, after every
            ' product row has been saved.
            GenerarMovimientosCantidadOrden(lstPC, OrdenLinea, True, "", "")
        End If

        Dim ordTrabDB As orden_trabajo
        ' Jobs follow the same sequence as products: stored rows marked "D" are deleted and
        ' logged, edits are diffed against the stored row, additions are logged on existing
        ' orders, a budget without entity gets the client, the job is saved, then vehicle and
        ' equipment states are attached.
        For Each ot As orden_trabajo In Orden.lst_OrdenTrabajo
            ot.orden_id = Orden.id
            If ot.EstadoFila = "D" Then
                If ot.id > 0 Then
                    ot.Delete(getConn, gettrn)
                    logString &= "Trabajo eliminado: " & ot.vCodDescripcion & " | "
                End If

            Else
                'persiste las ordenes de trabajos
                If ot.id > 0 Then
                    'Obtengo la OT anterior a la edición para compararla
                    ordTrabDB = New orden_trabajo
                    ordTrabDB.FillByOrden_trabajo(ot.id, getConn)
                    If ordTrabDB.id > 0 Then
                        Dim difOT As New ClsDiffObject(ordTrabDB, ot)
                        If difOT.lstDiferencias.Count > 0 Then
                            logString &= "Trabajo modificado " & ordTrabDB.vCodDescripcion & ": " & difOT.vDiferenciasEnLinea & " | "
                        End If
                    End If
                Else
                    If Orden.id > 0 Then
                        logString &= "Trabajo agregado: " & ot.vCodDescripcion & " | "
                    End If
                End If
                If ot.PresupuestoLinea.id > 0 AndAlso ot.PresupuestoLinea.Presupuesto.entidad_id = 0 Then
                    ot.PresupuestoLinea.Presupuesto.entidad_id = Orden.cliente_id
                    ot.PresupuestoLinea.Presupuesto.Update(getConn, gettrn)
                End If
                ot.InsertUpdate(getConn, gettrn)
                ' This is the same vehicle state handling as in the product loop, using the job's
                ' budget.
                If Orden.vehiculo_id > 0 AndAlso ot.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.EstadoFila <> Nothing Then
                    Dim ordVehId As Integer = Orden.Vehiculo.id
                    Dim vehicEstPreId As Integer = ot.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Vehiculo_estado.id
                    Dim PresupuestoId As Integer = ot.PresupuestoLinea.presupuesto_id
                    ot.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Vehiculo_estado.vehiculo_id = ordVehId
                    ot.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.vehiculo_estado_id = vehicEstPreId
                    ot.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Vehiculo_estado.lstVehiculoEstadoPresupuesto = Nothing
                    If Not ot.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Vehiculo_estado.lstVehiculoEstadoPresupuesto.Exists(Function(x) x.presupuesto_id = PresupuestoId And x.vehiculo_estado_id = vehicEstPreId) Then
                        ot.PresupuestoLinea.Presupuesto.VehiculoEstadoPresupuesto.Insert(getConn, gettrn)
                    End If
                End If

                ' Shares equipoEstadoInsertado with the product loop, so if a product already
                ' inserted the order's equipment state, a job does not insert it again.
                If Orden.equipo_id > 0 AndAlso Orden.EquipoEstadoOrden.EstadoFila <> Nothing Then

                    'Valido y guardo el estado del Equipo si existe el estado

                    Dim PresupuestoId As Integer = ot.PresupuestoLinea.presupuesto_id
                    Dim equipoEstOpDB As New equipo_estado_operacion
                    equipoEstOpDB.FillByPresupuesto(PresupuestoId, getConn)

                    ' As in the product loop, an equipment state id of 0 leads to inserting the
                    ' order's own record, unless it was already inserted in this save.
                    If Orden.vEquipoEstado.id > 0 AndAlso equipoEstOpDB.equipo_estado_id = Orden.vEquipoEstado.id Then
                        equipoEstOpDB.orden_id = Orden.id
                        equipoEstOpDB.Update(getConn, gettrn)
                    ElseIf Not equipoEstadoInsertado Then
                        Orden.EquipoEstadoOrden.orden_id = Orden.id
                        Orden.EquipoEstadoOrden.Insert(getConn, gettrn)
                        equipoEstadoInsertado = True
                    End If

                End If

            End If

        Next

        ' The log is written only when some change text was collected, with the order id stored as
        ' an extra field.
        If logString.Trim.Length > 0 And wLog IsNot Nothing Then
            wLog.setAdicional("orden_id", CStr(Orden.id))
            wLog.log = logString
            wLog.Insert(getConn, gettrn)
        End If

    End Sub

    ''' <summary>
    ''' Replaces the stored properties of an external product. For a row that already exists, every
    ''' property stored for its product is deleted; then the in-memory product and stock product
    ''' properties are saved under the current ids. logString is received ByVal and no text is added
    ''' to it.
    ''' </summary>
    Private Sub PersistirPropiedadesOrden(ByVal ops As orden_producto_stk, ByVal logString As String)

        'Elimino todas las propiedades que tenga el producto
        If ops.id > 0 Then
            ' Deleting first ensures that properties removed in memory do not stay stored after
            ' the new set is saved.
            For Each pp In propiedad_producto.FillListByProducto(ops.Producto_stk.producto_id, getConn)
                pp.Delete(getConn, gettrn)
            Next
        End If

        'Persistir las propiedades del producto
        For Each pp As propiedad_producto In ops.Producto_stk.Producto.lst_PropiedadProducto
            pp.producto_id = ops.Producto_stk.producto_id

            pp.InsertUpdate(getConn, gettrn)
        Next

        'Persistir las propiedades del producto_stk
        For Each ps As propiedad_producto_stk In ops.Producto_stk.lst_PropiedadProducto_stk
            ' Stock product properties take ops.producto_stk_id, which the caller sets from the
            ' stock product's InsertUpdate result just before this call.
            ps.producto_stk_id = ops.producto_stk_id

            ps.InsertUpdate(getConn, gettrn)
        Next

    End Sub

    ''' <summary>
    ''' Saves the order's characteristics while building log text. Stored rows marked "D" are
    ''' deleted, other rows with a state are diffed or logged as added and then saved, and rows with
    ''' no state are left untouched. logString is ByVal, so the caller does not receive the text.
    ''' </summary>
    Private Sub PersistirCaracteristicasOrden(ByVal logString As String)
        'RECORRE LAS CARACTERISTICAS PARA DAR DE BAJA 
        For Each oc In Orden.lst_OrdenCaracteristica
            oc.orden_id = Orden.id
            If oc.EstadoFila = "D" Then
                'Me dieron de BAJA la característica

                'Elimino en el Log
                If oc.id > 0 Then
                    logString &= String.Format(" Característica eliminada: {0} |", oc.Caracteristica.descripcion)
                    oc.Delete(getConn, gettrn)
                End If
            ElseIf oc.EstadoFila <> Nothing Then
                If oc.id > 0 Then
                    Dim ocBasDd As New orden_caracteristica
                    ocBasDd.FillByorden_caracteristica(oc.id, getConn)

                    Dim difPc As New ClsDiffObject(ocBasDd, oc)
                    If difPc.lstDiferencias.Count > 0 Then
                        logString &= "Característica modificada " & ocBasDd.Caracteristica.descripcion & ": " & difPc.vDiferenciasEnLinea & " | "
                    End If
                Else
                    ' Start and end observations are included only when they are not blank; the
                    ' other slots are empty strings.
                    logString &= String.Format(" Característica agregada: {0} {1} {2}|", oc.Caracteristica.descripcion, IIf(Not String.IsNullOrWhiteSpace(oc.observacion_inicio), " Inicio: " & oc.observacion_inicio, ""), IIf(Not String.IsNullOrWhiteSpace(oc.observacion_fin), " Fin: " & oc.observacion_fin, ""))
                End If

                oc.InsertUpdate(getConn, gettrn)
            End If
        Next
    End Sub

    Sub ConfigurarImpresoraDefectoEtiquetas()
        ' The saved label printer is passed to ConfigurarImpresora as the starting value, and the
        ' result is stored in the user settings and saved.
        My.Settings.ImpresoraEtiqueta = FuncUtiles.ConfigurarImpresora(My.Settings.ImpresoraEtiqueta)

        My.Settings.Save()
    End Sub

    ''<summary>
    ''Evalua si el usuario eligió previsualizar la Etiqueta o no y arma y abre el reporte con la comanda para su previsualización y/o impresión.
    ''</summary>
    Sub ImprimirEtiqueta()
        ' A parameter value of "1" opens a preview; any other value sends the labels straight to
        ' the printer. The default passed is "0".
        Dim PREVISUALIZAR As Boolean = "1" = parametro.GetValor("PREVISUALIZAR IMPRESION ETIQUETA", "0", "1=Abre el preview de cómo se imprimirá la comanda; el usuario debe presionar el botón Imprimir. 0=No se previsualiza, se envía directo a imprimir.", modEntities.ClsEnumerados.Acceso.EDITA, "VENTA,REPORTES")

        Dim rptEtiq As New rptEtiquetaOT
        ' With no saved label printer, the user is asked to choose one before the report is
        ' loaded.
        If String.IsNullOrWhiteSpace(My.Settings.ImpresoraEtiqueta) Then
            ConfigurarImpresoraDefectoEtiquetas()
        End If

        rptEtiq.CargarDatos(Orden)

        Dim cantCop As Integer
        ' The copy count comes from the input form's Tag after OK; cancelling prints nothing. The
        ' count is only used for direct printing.
        Dim frmIng As New FrmIngresar("Imprimir Etiquetas", " Cantidad de Copias", "1", "I", 0, True, False)
        If frmIng.ShowDialog = Windows.Forms.DialogResult.OK Then

            cantCop = CInt(frmIng.Tag)

            If PREVISUALIZAR Then
                Dim frmRpt As New FrmConsultaReports

                frmRpt.ReportViewer1.Report = rptEtiq
                frmRpt.ReportViewer1.RefreshReport()
                frmRpt.Show()

            Else
                ' Errors during direct printing are caught and shown as a message; the preview
                ' path has no such handler.
                Try
                    ClsReportes.ImprimirDirecto(rptEtiq, My.Settings.ImpresoraEtiqueta, cantCop)

                Catch ex As Exception
                    MessageBox.Show("No se pudo realizar la impresión de la comanda.", "Atención", MessageBoxButtons.OK)

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows or mails the order voucher. When the photo web service parameter equals 1, a stored
    ''' PDF is used: a first print uploads it, a reprint fetches the saved one, and an upload is
    ''' tried when none is found. Otherwise a live report is built from the order.
    ''' </summary>
    Sub ImprimirOrdenProducto(ByVal reImprimir As Boolean, ByVal mostrarReporte As Boolean, ByVal enviarPorMail As Boolean, ByVal permitirSeleccionarMailDest As Boolean)
        Dim rptOT As Object = Nothing
        Dim fotoPDF As modEntities.foto = Nothing
        Dim frmRpt As New FrmConsultaReports

        ' The parameter value is compared with 1.0; with the default of 0 the local report is
        ' built.
        If 1.0 = parametro.GetValor("USA WEBSERVICE FOTOS", 0, "Indica si guarda los comprobantes OT/PRESUPUESTO/RECIBO en el webService") Then
            If Not reImprimir Then
                fotoPDF = SubirPDFOrden()
            Else
                fotoPDF = ObtenerPDFOrden()
            End If
            If fotoPDF Is Nothing Then
                fotoPDF = SubirPDFOrden()
            End If
        Else
            rptOT = New rptOrdenTrabajoDalriBex(ClsVariablesSesion.Instancia)
            rptOT.CargarDatos(Orden)
        End If
        ' Display path: a live report opens in the viewer. Otherwise the PDF is shown, but on a
        ' reprint of an order with a vehicle state the user may instead view a PDF built from
        ' rptOrdenTrabajoNORTARIO with the vehicle marks.
        If Not enviarPorMail Then
            If rptOT IsNot Nothing Then


                frmRpt.ReportViewer1.Report = CType(rptOT, Report)
                frmRpt.ReportViewer1.RefreshReport()

                frmRpt.Show()

            Else
                If fotoPDF IsNot Nothing Then ' se creo el pdf
                    If reImprimir Then 'verificar si el comprobante fue guardado anteriormente por webService
                        If Orden.vVehiculoEstado.id > 0 Then 'Si tiene vuelta al auto
                            If MessageBox.Show("¿Desea visualizar la Vuleta al Auto?", "Vuelta al Auto", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then ' mensaje para que el usuario elija si quiere mostrar la vuelta al auto
                                Dim rptVueltaAuto As New rptOrdenTrabajoNORTARIO(ClsVariablesSesion.Instancia) ' reporte que contiene las marcas del auto
                                rptVueltaAuto.CargarDatos(Orden, True)
                                ' The file name comes from the order number, and the bytes are
                                ' placed in vArchivoAGuardar, foto and fotoReal of an unsaved foto
                                ' in state "N"; here it is only displayed, not persisted.
                                Dim nombre As String = String.Format("OT-VUELTAAUTO {0}.pdf", Orden.nro_orden) 'Nombre del archivo
                                Dim foto As New foto With {.EstadoFila = "N"}
                                foto.setAdicional("NOMBRE", nombre)
                                foto.setAdicional("PATH", ClsImagenFoto.PathAUtilizar)
                                foto.vArchivoAGuardar = ClsReportes.ReporteToPDFBytes(rptVueltaAuto, nombre, False)
                                foto.foto = foto.vArchivoAGuardar
                                foto.fotoReal = foto.foto
                                foto.orden_id = Orden.id
                                fotoPDF = foto
                                MostrarPDFOrden(fotoPDF) ' muestra el reporte de la vuelta al auto
                            Else

                                MostrarPDFOrden(fotoPDF) 'se muestra el comprobante guardado
                            End If

                        Else
                            MostrarPDFOrden(fotoPDF) 'sino tiene vuelta al auto se muestra el comprobante guardado
                        End If

                    Else
                        MostrarPDFOrden(fotoPDF)
                    End If

                Else ' sino se creo el pdf por problemas en la conexion
                    MessageBox.Show("No se pudo generar el reporte del comprobante.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

            End If
        Else
            ' Mail path: a live report is attached as a report, and a PDF is sent only when foto
            ' or fotoReal has bytes; with neither, a warning is shown and the method returns
            ' without recording anything.
            Dim seEnvioMail As Boolean = False
            If rptOT IsNot Nothing Then
                Dim listRpt As New List(Of Report)
                listRpt.Add(rptOT)

                ClsCampaniaComunicacion.EnviarPlantilla(Orden.cliente_id, "ORDEN DE TRABAJO", listRpt, seEnvioMail, permitirSeleccionarMailDest)

            ElseIf fotoPDF IsNot Nothing AndAlso ((fotoPDF.foto IsNot Nothing AndAlso fotoPDF.foto.Count > 0) OrElse (fotoPDF.fotoReal IsNot Nothing AndAlso fotoPDF.fotoReal.Count > 0)) Then
                Dim lstFoto As New List(Of foto)()
                lstFoto.Add(fotoPDF)
                ClsCampaniaComunicacion.EnviarPlantilla(Orden.cliente_id, "ORDEN DE TRABAJO", Nothing, lstFoto, seEnvioMail, permitirSeleccionarMailDest, Nothing, False, 0)

            Else
                MessageBox.Show("No se pudo generar el reporte del comprobante para enviarlo por mail.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return

            End If
            ' After a successful send, the order gets a characteristic of type "ORDEN.MAIL
            ' COMPROBANTE ENVIADO", stamped with the user and the time; if that type is not
            ' configured, nothing is recorded.
            If seEnvioMail Then
                'Registra en la orden la característica de comprobante enviado
                Dim oc As caracteristica = ClsEnumerados.Instancia.lstCaracteristica.Find(Function(x) x.tipo = "ORDEN.MAIL COMPROBANTE ENVIADO")
                If oc IsNot Nothing Then
                    Dim ordRec As New orden_caracteristica
                    ordRec.orden_id = Orden.id
                    ordRec.usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                    ordRec.inicio = ClsMain.FechaHora
                    ordRec.observacion_inicio = "Comprobante enviado por mail al cliente " & Orden.Cliente.ApeyNom
                    ordRec.caracteristica_id = oc.id
                    ordRec.Insert(getConn, gettrn)
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Sends the supervised-order SMS for this order alone, only when USA_SMS_ORDEN_SUPERVISADA is
    ''' "SI" and the user agrees. It returns the service response, or an empty string when skipped,
    ''' and shows the response when it is not empty.
    ''' </summary>
    Function EnviarSMSOTSupervisada() As String
        Dim lstOrd As New List(Of orden)
        Dim resp As String = ""
        lstOrd.Add(Orden)

        If parametro.GetValor("USA_SMS_ORDEN_SUPERVISADA", "NO", "Indica si utiliza el servicio de envios de sms. (Valors SI/NO") = "SI" Then
            If MessageBox.Show("Desea enviar SMS de aviso de Orden Supervisada a el/los Cliente/s?", "Mensaje OT Supervisada", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

                resp = EnviarSMSOrdenSupervisada(lstOrd)
                If resp.Length <> 0 Then
                    MessageBox.Show(resp, "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If

        End If
        Return resp
    End Function
    ''' <summary>
    ''' Si el cliente tiene un mail de orden supervisada pregunta si se envia o no al usuario, luego des setear el servicio de envio
    ''' </summary>
    Function EnviarMailOTSupervisada() As Boolean
        ' Stays False unless EnviarPlantilla reports a successful send.
        Dim seEnvio As Boolean = False
        ' The mail is offered only when an active template has category type "ORDEN DE TRABAJO
        ' SUPERVISADA"; the question defaults to No.
        If ClsEnumerados.Instancia.lstSalutacionPlantillaActiva.Exists(Function(x) x.Salutacion_categoria.vTipoAdic = "ORDEN DE TRABAJO SUPERVISADA") Then
            If MessageBox.Show("¿Desea enviar el mail de Orden de Trabajo Supervisada al cliente?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ClsCampaniaComunicacion.EnviarPlantilla(Orden.cliente_id, "ORDEN DE TRABAJO SUPERVISADA", Nothing, seEnvio, True)
                ' A successful send is recorded as a characteristic of type "ORDEN.MAIL
                ' SUPERVISADA ENVIADO", stamped with the user and the time, when that type exists.
                If seEnvio Then
                    Dim ordCaract As New orden_caracteristica

                    Dim oc As caracteristica = ClsEnumerados.Instancia.lstCaracteristica.Find(Function(x) x.tipo = "ORDEN.MAIL SUPERVISADA ENVIADO")
                    If oc IsNot Nothing Then
                        ordCaract.orden_id = Orden.id
                        ordCaract.usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                        ordCaract.inicio = ClsMain.FechaHora
                        ordCaract.observacion_inicio = "Mail de 'OT Supervisada' enviado al cliente " & Orden.Cliente.ApeyNom
                        ordCaract.caracteristica_id = oc.id
                        ordCaract.Insert(getConn, gettrn)
                    End If
                End If
            End If
        End If
        Return seEnvio
    End Function
    Friend Sub CargarProductosCliente()
        ' Replaces the list with the stock products found in the orders of the current Cliente, so
        ' Cliente must be loaded first.
        lstProductosStkCliente = producto_stk.FillListByOrdenesCliente(Cliente.id, getConn)
    End Sub
End Class
