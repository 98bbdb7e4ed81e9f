Imports System.IO
Imports System.Reflection

''' <summary>
''' The product-order screens (FrmAdmOrdenesProducto, FrmOrdenProducto, FrmProductoCliente,
''' DlgHistorialProdCliente, FrmGestionEquipoCliente, FrmOrdenDetalle) as the menu opens them: their
''' handlers where no dialog is shown on the way, else the Cls call the handler makes.
''' </summary>
Public Class OrdenesProductoTests

    ''' <summary>
    ''' Reads the branch id through Sesion.Abrir() on each call. Every record these helpers make
    ''' (sector, deposit, order) therefore lands in the session's branch, and the lists opened later
    ''' look in that same branch.
    ''' </summary>
    Private Shared Function Suc() As Integer
        Return Sesion.Abrir().Sucursal.id
    End Function

    ''' <summary>
    ''' Reads a non-public instance field by its exact name through reflection and casts it to T.
    ''' GetField searches the object's runtime type, which does not return private fields declared
    ''' in a base class. That is why the photo test reads "lvw" through GetType(FrmImagenes). A
    ''' wrong name makes GetField return Nothing, and GetValue then fails with a
    ''' NullReferenceException.
    ''' </summary>
    Private Shared Function Privado(Of T)(obj As Object, nombre As String) As T
        Return CType(obj.GetType.GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(obj), T)
    End Function

    ''' <summary>
    ''' Invokes a method by name, public or not, with the arguments in order. The tests use it to
    ''' run event handlers (sender, EventArgs) directly instead of clicking. An overloaded name
    ''' throws AmbiguousMatchException. An exception inside the handler arrives wrapped in a
    ''' TargetInvocationException.
    ''' </summary>
    Private Shared Sub Llamar(obj As Object, nombre As String, ParamArray args() As Object)
        obj.GetType.GetMethod(nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, args)
    End Sub

    ''' <summary>A sales deposit of the sucursal (the order deposit comes with the schema).</summary>
    Private Shared Function DepositoVenta(trn As MySqlTransaction) As deposito
        ' A sector of tipo "VENTA" in the session's branch comes first because the deposit below
        ' is linked to it through sector_id.
        Dim sector As New sector With {.descripcion = "Ventas", .sucursal_id = Suc(), .tipo = "VENTA"}
        sector.Insert(Sesion.Conn, trn)
        Dim venta As New deposito With {.nombre = "Salon", .sucursal_id = Suc(), .sector_id = sector.id, .activo = True}
        venta.Insert(Sesion.Conn, trn)
        ' Drops the deposit list held by ClsEnumerados, so a list built before this insert does
        ' not leave the new deposit out.
        ClsEnumerados.Instancia.lst_Deposito = Nothing
        Return venta
    End Function

    ''' <summary>A unit of a serialised product, entered into the deposit.</summary>
    Private Shared Function UnidadEnStock(trn As MySqlTransaction, dep As deposito) As producto_stk
        ' es_producto_stk marks a product whose units are tracked one by one. The barcode is "B"
        ' plus the first 8 of the 32 hex digits of a new GUID ("N" format has no hyphens), so
        ' repeated runs do not collide on cod_bar.
        Dim prod As New producto With {.descripcion = "Bateria", .cod_bar = "B" & Guid.NewGuid.ToString("N").Substring(0, 8), .es_producto_stk = True}
        prod.Insert(Sesion.Conn, trn)
        ' The unit's own barcode is the product's plus "-1". The second-unit test builds its unit
        ' by appending "2" to this code.
        Dim ps As New producto_stk With {.producto_id = prod.id, .cod_bar = prod.cod_bar & "-1"}
        ps.Insert(Sesion.Conn, trn)
        ' Enters the unit into the deposit five minutes before ClsMain.FechaHora. Movements
        ' written later at FechaHora, such as the sale in the assignment test, are then dated
        ' after this one, so they count as the unit's last movement.
        Call New movimiento With {.producto_stk_id = ps.id, .deposito_id = dep.id, .fechahora = ClsMain.FechaHora.AddMinutes(-5),
                                   .movimiento_estado_id = movimiento_estado.getIdEstado("INGRESO", "INGRESO")}.Insert(Sesion.Conn, trn)
        ' Reloads the unit by its id after the inserts, so the returned object carries what was
        ' saved, including the Producto that callers pass on to AgregarLinea and the barcode
        ' search.
        ps.FillByproducto_stk(ps.id, Sesion.Conn)
        Return ps
    End Function

    ''' <summary>
    ''' A new order as FrmOrdenProducto builds it for a client: the client's own product (as
    ''' FrmProductoCliente's Nuevo returns it), a job line and, where given, a stock unit added as
    ''' the product search adds it; then saved as its Aceptar saves it.
    ''' </summary>
    Private Shared Function NuevaOrden(trn As MySqlTransaction, Optional unidad As producto_stk = Nothing, Optional cli As cliente = Nothing, Optional tomada As producto_cantidad = Nothing, Optional sinAsignar As producto = Nothing) As ClsOrdenProducto
        ' Without a client a fresh one is inserted, so each call starts an independent client.
        ' Passing cli groups several orders under one client, which the list tests need because
        ' the list shows one client's orders.
        If cli Is Nothing Then
            cli = New cliente With {.nombre = "Eva", .apellido = "Producto"}
            cli.Insert(Sesion.Conn, trn)
        End If
        ' The order is built through the real FrmOrdenProducto constructor, so the
        ' ClsOrdenProducto worked on is the one the form set up for the client. The form is
        ' disposed when Using ends, but the returned class outlives it.
        Using frm As New FrmOrdenProducto(cli)
            Dim cls = Privado(Of ClsOrdenProducto)(frm, "Cls")
            ' EstadoFila "N" marks each hand-built row as new, so PersistirOrdenProductoBasica
            ' inserts it. externo = True makes this the client's own appliance, not stock of the
            ' business.
            Dim propio As New producto_stk With {.Producto = New producto With {.descripcion = "Heladera del cliente", .externo = True, .es_producto_stk = True}, .EstadoFila = "N"}
            propio.DatosFromProducto()
            ' The line of tipo "CLIENTE" is what later reads come back as vProductoCliente. The
            ' properties and history tests reach the client's unit through it.
            cls.Orden.lst_OrdenProducto_stk.Add(New orden_producto_stk With {.Producto_stk = propio, .descripcion = "Heladera del cliente", .tipo = "CLIENTE", .EstadoFila = "N"})
            ' A random 6-hex suffix keeps the job name unique across runs that share the database.
            Dim t As New trabajo With {.trabajo = "Carga de gas " & Guid.NewGuid.ToString("N").Substring(0, 6)}
            t.Insert(Sesion.Conn, trn)
            Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 100, .utilidad = 50}
            tp.Insert(Sesion.Conn, trn)
            ' costo_pactado and precio_pactado are copied from the price row at build time. The
            ' order therefore keeps these agreed values even if trabajo_precio changes later.
            cls.Orden.lst_OrdenTrabajo.Add(New orden_trabajo With {.trabajo_precio_id = tp.id, .Trabajo_precio = tp, .costo_pactado = tp.costo, .precio_pactado = tp.precio, .EstadoFila = "N"})
            ' Three ways to add a product line. With a unit, the line is linked to that unit. With
            ' sinAsignar, an npProductoExistencia of quantity 1 and no unit leaves the line
            ' without stock (deposito_id 0). With tomada, the producto_cantidad gives the deposit
            ' and quantity to take.
            If unidad IsNot Nothing Then cls.AgregarLinea(Nothing, unidad.Producto, unidad, 1)
            If sinAsignar IsNot Nothing Then cls.AgregarLinea(Nothing, sinAsignar, Nothing, 1, Nothing, New npProductoExistencia With {.cantidad = 1})
            If tomada IsNot Nothing Then cls.AgregarLinea(Nothing, tomada.Producto, Nothing, 1, tomada)
            With cls.Orden
                .sucursal_id = Suc()
                ' "OP-" plus 8 hex digits gives each order a unique number. The history test
                ' relies on the hyphen when it compares the part after the last "-".
                .nro_orden = "OP-" & Guid.NewGuid.ToString("N").Substring(0, 8)
                ' The due date is one hour ahead of ClsMain.FechaHora, so the order is saved as
                ' not yet due.
                .fecha_compromiso = ClsMain.FechaHora.AddHours(1)
                ' cliente_id is copied from the Cliente object the form holds, since the object
                ' alone is not what gets stored as the order's client column.
                .cliente_id = .Cliente.id
            End With
            ' After this call cls.Orden carries its database id. Every caller reads Orden.id from
            ' the returned class only after this point.
            cls.PersistirOrdenProductoBasica()
            Return cls
        End Using
    End Function

    ''' <summary>The order list for the client, shown (not modally) and positioned on the order; closed as the user closes it.</summary>
    Private Shared Function Lista(o As orden) As FrmAdmOrdenesProducto
        ' The list opens on the order's client, so only that client's orders are in its grid.
        Dim frm As New FrmAdmOrdenesProducto(o.Cliente)
        ' Show, not ShowDialog, so the test goes on while the list is open. Every caller closes it
        ' in a Finally.
        frm.Show()
        ' UbicarOrden makes the order the current row. The menus and the private Cls/ClsOT fields
        ' the tests read follow that row, so the tests call it again after each change of state.
        frm.UbicarOrden(o)
        Return frm
    End Function


    ''' <summary>The text of a report as the stand-in renderer writes it into the PDF.</summary>
    Private Shared Function TextoPdf(rpt As Telerik.Reporting.Report) As String
        ' Renders the report to PDF bytes and decodes them byte for byte as Windows-1252 (code
        ' page 1252). Each byte becomes one character, so the asserts can search the PDF's text
        ' with Contains.
        Return Text.Encoding.GetEncoding(1252).GetString(modReportes.ClsReportes.ReporteToPDFBytes(rpt, "", False))
    End Function

    ''' <summary>The order's menu as the user opens it (its items follow the selected order).</summary>
    Private Shared Function Menu(frm As FrmAdmOrdenesProducto) As FrmAdmOrdenesProducto
        ' Runs the context menu's Opening handler with a fresh CancelEventArgs. That handler sets
        ' each item's Enabled from the current order. Call it after UbicarOrden, or the items show
        ' the previous row's state. Returning frm lets a test write Menu(frm).btnX.Enabled.
        Llamar(frm, "cmsOTrabajo_Opening", frm.cmsOTrabajo, New ComponentModel.CancelEventArgs)
        Return frm
    End Function

    ''' <summary>The menu of the order's selected line (its job line first).</summary>
    Private Shared Function MenuLinea(frm As FrmAdmOrdenesProducto) As FrmAdmOrdenesProducto
        ' Same as Menu but for the line menu. Its items (QuitarMecanico, AsignarStock, Garantias)
        ' follow the current row of the line grid, not the current order.
        Llamar(frm, "cmsOrdenLinea_Opening", frm.cmsOrdenLinea, New ComponentModel.CancelEventArgs)
        Return frm
    End Function

    <Fact>
    Public Sub LasPantallasSeAbrenDesdeElMenu()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The order is created first, so the orders list opened from the
                                 ' menu must already show it.
                                 Dim o = NuevaOrden(trn).Orden
                                 Dim menu As New MenuPrincipal
                                 menu.Show()
                                 ' Each inside the main window; the list closed first (its grids let go) does not stop the next.
                                 For Each entrada In {"Órdenes de producto", "Gestión de equipos de clientes"}
                                     ' Each screen is opened through the main window's menu by its
                                     ' visible text, the way a user reaches it.
                                     Dim f = DelMenu(menu, entrada)
                                     ' DoEvents lets the pending show and layout messages run
                                     ' before Visible and MdiParent are checked.
                                     Application.DoEvents()
                                     Assert.True(f.Visible)
                                     ' Assert.Same checks that the screen opened as an MDI child
                                     ' of this menu window, not as a free window.
                                     Assert.Same(menu, f.MdiParent)
                                     ' Only the orders list is checked for content: a row bound to
                                     ' the order made at the start must be there.
                                     If TypeOf f Is FrmAdmOrdenesProducto Then Assert.Contains(CType(f, FrmAdmOrdenesProducto).dgvOTrabajo.Rows.Cast(Of DataGridViewRow), Function(r) r.DataBoundItem.id = o.id)
                                     ' Closing each screen before the next entry shows that a
                                     ' closed list does not stop the next screen from opening.
                                     f.Close()
                                 Next
                                 menu.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub F4BuscaUnTextoEnLaLista()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim primera = NuevaOrden(trn).Orden
                                 ' The second order goes to the first one's client, so both rows
                                 ' are in the one list.
                                 Dim segunda = NuevaOrden(trn, cli:=primera.Cliente).Orden
                                 Dim frm = Lista(Cargar(primera.id))
                                 Try
                                     ' The KeyDown handler is called directly with F4, the key
                                     ' that shows the list's GridFinder.
                                     frm.tbcPestanias_KeyDown(frm.tbcPestanias, New KeyEventArgs(Keys.F4))
                                     Assert.True(frm.GridFinder1.Visible)
                                     ' The finder's first TextBox takes the text and its first
                                     ' Button runs the search.
                                     Dialogos.Controles(Of TextBox)(frm.GridFinder1).First.Text = segunda.nro_orden
                                     Dialogos.Controles(Of Button)(frm.GridFinder1).First.PerformClick()
                                     ' The search must move the current row from the first order
                                     ' to the second, the one whose number was typed.
                                     Assert.Equal(segunda.id, frm.dgvOTrabajo.CurrentRow.DataBoundItem.id)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaOrdenNuevaGuardaElProductoDelCliente()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(NuevaOrden(trn).Orden.id)
                                 ' A freshly saved order reads back in state "INGRESADA" before
                                 ' any start, supervision or invoice.
                                 Assert.Equal("INGRESADA", o.v_Estado)
                                 ' The client's product reaches the saved order through
                                 ' vProductoCliente, the "CLIENTE" line built in NuevaOrden.
                                 Assert.Equal("Heladera del cliente", o.vProductoCliente.Producto_stk.Producto.descripcion)
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaListaDelClienteMuestraLaOrdenYSuInformacion()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(NuevaOrden(trn).Orden.id)
                                 Dim frm = Lista(o)
                                 Try
                                     ' One order for the client gives one row in the order grid.
                                     Assert.Equal(1, frm.dgvOTrabajo.Rows.Count)
                                     Assert.Equal(1, Privado(Of DataGridView)(frm, "_dgvOTrabLinea").Rows.Count)
                                     ' The detail handler is run with a Nothing sender. After it,
                                     ' the private frmOrdDet field holds the detail form it
                                     ' opened.
                                     Llamar(frm, "btnOrdDetalle_Click", Nothing, EventArgs.Empty)
                                     Dim det = Privado(Of FrmOrdenDetalle)(frm, "frmOrdDet")
                                     ' The detail text names the product with a "Producto: " label
                                     ' followed by the client's product description.
                                     Assert.Contains("Producto: ", Privado(Of TextBox)(det, "txtDatos").Text)
                                     Assert.Contains("Heladera del cliente", Privado(Of TextBox)(det, "txtDatos").Text)
                                     Assert.Equal(1, Privado(Of DataGridView)(det, "dgvLineas").Rows.Count)
                                     ' The detail form is closed before the list, so it is not
                                     ' left open after the list goes.
                                     det.Close()
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaOrdenSupervisadaSePrefacturaSeSeniaYSePresupuesta()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(NuevaOrden(trn).Orden.id)
                                 Dim frm = Lista(o)
                                 Try
                                     Dim cls = Privado(Of ClsServicios)(frm, "Cls")
                                     ' The mechanic as FrmTrabajosUsuario gives it, then the agile service as the supervision runs it.
                                     cls.Orden.lst_OrdenTrabajo.ForEach(Sub(x) x.usuario_id = Sesion.Abrir().Usuario.id)
                                     cls.PersistirTrabajosOrden(cls.Orden.lst_OrdenTrabajo)
                                     ' ServicioAgil takes the order to "SUPERVISADA" in one step.
                                     ' The SMS test asserts that state after the same call.
                                     cls.ServicioAgil(cls.Orden, Sesion.Abrir().Usuario)
                                     ' Re-positioned after the state change, so Cls.Orden and the
                                     ' menu reflect the supervised order.
                                     frm.UbicarOrden(o)
                                     Dim resp = ""
                                     ' sePuedeFacturar fills resp with its reason through ByRef.
                                     ' Passing resp as the assert's message shows why invoicing
                                     ' was refused if it fails.
                                     Assert.True(cls.sePuedeFacturar(cls.Orden, resp), resp)
                                     Assert.True(Menu(frm).btnOpcionesFactura.Enabled)
                                     Dim lst As New List(Of orden) From {cls.Orden}
                                     ' The prefactura is built and saved without the form being
                                     ' shown. Guardar returns the saved factura, which the next
                                     ' line matches against the order's invoice line.
                                     Dim pre = CType(New modVentas.FrmFacturaExistencia(lst, "PREFACTURA", True, True, Nothing, False).Guardar(), factura)
                                     ' Single means exactly one invoice line now points at the
                                     ' order, and its factura_id is the prefactura's.
                                     Assert.Equal(pre.id, Cargar(o.id).lst_FacturaLinea.Single.factura_id)
                                     frm.UbicarOrden(o)
                                     ' Once pre-invoiced, the invoice options go disabled for the
                                     ' same order.
                                     Assert.False(Menu(frm).btnOpcionesFactura.Enabled)
                                     ' The last constructor argument True makes this save a
                                     ' deposit (seña). Its single line is set to 50, and the saved
                                     ' factura's tipo_factura must read "SEÑA".
                                     Dim senia As New modVentas.FrmFacturaExistencia(lst, "PREFACTURA", True, True, Nothing, True)
                                     senia.Lineas(0).precio = 50
                                     Assert.Equal("SEÑA", CType(senia.Guardar(), factura).tipo_factura)
                                     ' ArmarPresupuestoDeOrden gives the quote's header from the
                                     ' order. Adding one line lets Guardar save a presupuesto
                                     ' whose entidad_id is the order's client.
                                     Dim pres As New modVentas.FrmFacturaExistencia(cls.ArmarPresupuestoDeOrden(), True, True, False)
                                     pres.Lineas.Add(New modVentas.LineaVenta With {.descripcion = "Carga de gas", .precio = 150})
                                     Assert.Equal(o.cliente_id, CType(pres.Guardar(), presupuesto).entidad_id)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaOrdenSupervisadaSeAvisaPorSmsYPorMail()
        ' PuertoLibre gives a port for the local SMS gateway. registro is the temp file where that
        ' gateway logs what it receives.
        Dim puerto = PuertoLibre()
        ' A mail folder named with a new GUID, so the single .eml this test expects is not mixed
        ' with files from other runs.
        Dim registro = Path.GetTempFileName(), carpeta = Path.Combine(Path.GetTempPath(), "op_mail_" & Guid.NewGuid.ToString("N"))
        Dim gw As New SmsGateway.Servidor(puerto, registro)
        gw.Iniciar()
        ' The gateway is stopped in Finally even when an assert fails, so its port is not held by
        ' later tests.
        Try
            Sesion.EnTransaccion(Sub(trn)
                                     ' The SMS URL setting points the SMS client at the local
                                     ' gateway on the chosen port.
                                     FijarParametro("URL SMS ZENTANIX", "http://127.0.0.1:" & puerto & "/", trn)
                                     ' With this outgoing mail folder and an empty SMTP server,
                                     ' the sent mail ends up as an .eml file in carpeta, where the
                                     ' end of the test reads it.
                                     FijarParametro("CARPETA MAIL SALIENTE", carpeta, trn)
                                     FijarParametro("SERVIDOR SMTP", "", trn)
                                     ' adicionales "tipo=ORDEN DE TRABAJO SUPERVISADA" matches the
                                     ' template type that EnviarPlantilla is asked for below, so
                                     ' this category's template is the one chosen.
                                     Dim cat As New salutacion_categoria With {.descripcion = "OT supervisada", .adicionales = "tipo=ORDEN DE TRABAJO SUPERVISADA"}
                                     cat.Insert(Sesion.Conn, trn)
                                     ' The body uses the {nombre} placeholder, filled from the
                                     ' client when the template is sent.
                                     Call New salutacion With {.asunto = "Su orden", .cuerpo = "Hola {nombre}, su equipo esta listo.", .salutacion_categoria_id = cat.id}.Insert(Sesion.Conn, trn)
                                     Dim cli As New cliente With {.nombre = "Sara", .apellido = "Aviso", .email = "sara@example.com", .celular = "3415550000"}
                                     cli.Insert(Sesion.Conn, trn)
                                     Dim cls = NuevaOrden(trn, cli:=cli)
                                     cls.ServicioAgil(cls.Orden, Sesion.Abrir().Usuario)
                                     ' Cargar reads the order back from the database, so the state
                                     ' asserted is the saved one, not the in-memory one.
                                     Assert.Equal("SUPERVISADA", Cargar(cls.Orden.id).v_Estado)
                                     ' As EnviarSMSOrdenSupervisada sends to the number FrmTelefonoSeleccion gives.
                                     Dim resp As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(modWebServices.sms_zentanix.EnviarMensaje(cli.celular,
                                         New ClsMensajes().TextoMensajeOrdenTrabajoSupervisada(cls.Orden.Vehiculo), "3", "100"))
                                     Assert.Equal("202", CStr(resp("error_code")))
                                     ' As EnviarMailOTSupervisada sends once the user says yes.
                                     Dim enviado As Boolean
                                     ' The cached template list is cleared before sending, so the
                                     ' template inserted in this transaction is found. It is
                                     ' cleared again in Finally, so later tests do not keep a
                                     ' template that the rollback removes.
                                     ClsEnumerados.Instancia.lstSalutacionPlantillaActiva = Nothing
                                     Try
                                         ' enviado is filled through ByRef and must come back
                                         ' True.
                                         modEntidad.ClsCampaniaComunicacion.EnviarPlantilla(cli.id, "ORDEN DE TRABAJO SUPERVISADA", Nothing, Nothing, enviado, False, Nothing, False, 0)
                                     Finally
                                         ClsEnumerados.Instancia.lstSalutacionPlantillaActiva = Nothing
                                     End Try
                                     Assert.True(enviado)
                                     ' Single fails unless exactly one .eml was written, and that
                                     ' file must carry the client's address.
                                     Assert.Contains("sara@example.com", File.ReadAllText(Directory.GetFiles(carpeta, "*.eml").Single))
                                 End Sub)
        Finally
            ' Stopping the gateway here, outside the transaction, also runs when the transaction's
            ' body throws.
            gw.Detener()
        End Try
        ' The gateway's log must hold the supervised-order SMS text. It is read only after the
        ' gateway has stopped.
        Assert.Contains("ya esta listo", File.ReadAllText(registro))
    End Sub

    <Fact>
    Public Sub ElComprobanteSeMuestraYLaEtiquetaLlevaLaOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(NuevaOrden(trn).Orden.id)
                                 Dim frm = Lista(o)
                                 Try
                                     ' The photos web service is turned off for this transaction
                                     ' before printing.
                                     FijarParametro("USA WEBSERVICE FOTOS", "0", trn)
                                     ' The print handler is run with the list's own menu item as
                                     ' sender.
                                     Llamar(frm, "btnImprimirOrden_Click", Privado(Of ToolStripMenuItem)(frm, "_btnImprimirOrden"), EventArgs.Empty)
                                     ' The report viewer the print opened is taken as the last
                                     ' FrmConsultaReports among the open forms.
                                     Dim visor = Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Last
                                     Dim texto = TextoPdf(visor.ReportViewer1.Report)
                                     ' The viewer is closed before the asserts, so a failed assert
                                     ' does not leave it open.
                                     visor.Close()
                                     ' The printed voucher carries the heading with the order
                                     ' number and the client's product.
                                     Assert.Contains("Orden de trabajo Nº " & o.nro_orden, texto)
                                     Assert.Contains("Heladera del cliente", texto)
                                     ' The label as ImprimirEtiqueta builds it, before it asks for the copies (FrmIngresar) and prints.
                                     Dim etiqueta As New modReportes.rptEtiquetaOT
                                     ' The label is loaded with the order held by the list's ClsOT
                                     ' field, which follows the current row set by UbicarOrden.
                                     etiqueta.CargarDatos(Privado(Of ClsOrdenProducto)(frm, "ClsOT").Orden)
                                     texto = TextoPdf(etiqueta)
                                     ' The label's text uses the short heading "OT Nº" with the
                                     ' same order number.
                                     Assert.Contains("OT Nº " & o.nro_orden, texto)
                                     Assert.Contains("Heladera del cliente", texto)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    ''' <summary>
    ''' Regenerar Archivo saves the voucher in its own transaction (SubirPDFOrden), so the order and
    ''' the photo service setting are committed here; the setting is put back.
    ''' </summary>
    <Fact>
    Public Sub ElComprobanteEnPdfSeSubeAlServicioDeFotosYSeEnviaPorMail()
        Dim puerto = PuertoLibre()
        Dim ws As New FotosWS.Servidor(puerto, Path.Combine(Path.GetTempPath(), "op_fotos_" & Guid.NewGuid.ToString("N")))
        Dim carpeta = Path.Combine(Path.GetTempPath(), "op_mail_" & Guid.NewGuid.ToString("N"))
        ' The session's transaction is started directly instead of through EnTransaccion, so it
        ' can be committed. SubirPDFOrden works in its own transaction and must see the order and
        ' the photo settings.
        Sesion.Abrir().IniciarTrn()
        Dim trn = ClsVariablesSesion.Instancia.getTrn
        Dim cli As New cliente With {.nombre = "Ada", .apellido = "Comprobante", .email = "ada@example.com"}
        cli.Insert(Sesion.Conn, trn)
        Dim o = NuevaOrden(trn, cli:=cli).Orden
        ' The photos web service is turned on and pointed at the local server on the chosen port.
        ' Both settings are committed with the order.
        FijarParametro("USA WEBSERVICE FOTOS", "1", trn)
        FijarParametro("URL WEBSERVICE FOTOS", "http://127.0.0.1:" & puerto & "/", trn)
        trn.Commit()
        ' The photo server starts only after the commit, just before the voucher is uploaded.
        ws.Iniciar()
        Dim frm = Lista(Cargar(o.id))
        Try
            Dim cop = Privado(Of ClsOrdenProducto)(frm, "ClsOT")
            ' What Regenerar Archivo does before it shows the PDF (FrmImagen, a dialog).
            Dim pdf = CType(GetType(ClsServicios).GetMethod("SubirPDFOrden", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cop, Nothing), foto)
            ' An id above 0 shows the PDF's foto row was saved.
            Assert.True(pdf.id > 0)
            ' The mail part runs in a separate transaction that EnTransaccion handles, so its
            ' category, template and settings do not join the committed data.
            Sesion.EnTransaccion(Sub(t)
                                     FijarParametro("CARPETA MAIL SALIENTE", carpeta, t)
                                     FijarParametro("SERVIDOR SMTP", "", t)
                                     ' The category type "ORDEN DE TRABAJO" is the one the voucher
                                     ' mail looks for, which differs from the supervised-order
                                     ' type in the SMS test.
                                     Dim cat As New salutacion_categoria With {.descripcion = "OT", .adicionales = "tipo=ORDEN DE TRABAJO"}
                                     cat.Insert(Sesion.Conn, t)
                                     Call New salutacion With {.asunto = "Su orden", .cuerpo = "Hola {nombre}.", .salutacion_categoria_id = cat.id}.Insert(Sesion.Conn, t)
                                     ClsEnumerados.Instancia.lstSalutacionPlantillaActiva = Nothing
                                     Try
                                         ' As Enviar Mail OT does, the address left as the client's.
                                         cop.ImprimirOrdenProducto(True, False, True, False)
                                     Finally
                                         ClsEnumerados.Instancia.lstSalutacionPlantillaActiva = Nothing
                                     End Try
                                     ' Exactly one .eml must be in the folder, addressed to the
                                     ' client.
                                     Dim eml = File.ReadAllText(Directory.GetFiles(carpeta, "*.eml").Single)
                                     Assert.Contains("ada@example.com", eml)
                                     ' "%PDF-1.4" is 8 ASCII bytes. Its first 8 Base64 characters
                                     ' encode the first 6 bytes, "%PDF-1". Base64 of the
                                     ' attachment starts at byte 0, so these 8 characters appear
                                     ' whatever follows. This shows a PDF attachment in the mail.
                                     Assert.Contains(Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("%PDF-1.4")).Substring(0, 8), eml)
                                     ' Sending the voucher leaves a characteristic of tipo
                                     ' "ORDEN.MAIL COMPROBANTE ENVIADO" on the order.
                                     Assert.Contains(Cargar(o.id).lst_OrdenCaracteristica, Function(x) x.Caracteristica.tipo = "ORDEN.MAIL COMPROBANTE ENVIADO")
                                 End Sub)
        Finally
            frm.Close()
            ws.Detener()
            ' The photo service setting was committed as "1", so a new transaction sets it back to
            ' "0" and commits. Without this, later tests would try to reach the stopped server.
            Sesion.Abrir().IniciarTrn()
            FijarParametro("USA WEBSERVICE FOTOS", "0", ClsVariablesSesion.Instancia.getTrn)
            ClsVariablesSesion.Instancia.getTrn.Commit()
        End Try
    End Sub

    <Fact>
    Public Sub UnaOrdenDesdeUnPresupuestoTraeSusLineasPendientes()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli As New cliente With {.nombre = "Ana", .apellido = "Presupuesto"}
                                 cli.Insert(Sesion.Conn, trn)
                                 Dim t As New trabajo With {.trabajo = "Limpieza"}
                                 t.Insert(Sesion.Conn, trn)
                                 Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 40, .utilidad = 25}
                                 tp.Insert(Sesion.Conn, trn)
                                 Dim p As New presupuesto With {.entidad_id = cli.id, .nro_presupuesto = 7, .fechahora = ClsMain.FechaHora}
                                 p.Insert(Sesion.Conn, trn)
                                 ' One quote line with cantidad 2 for a single job price.
                                 Call New presupuesto_linea With {.presupuesto_id = p.id, .trabajo_precio_id = tp.id, .descripcion = "Limpieza", .cantidad = 2, .precio = 50}.Insert(Sesion.Conn, trn)
                                 ' The form is given a clone of the quote, so its work does not
                                 ' change the presupuesto object above.
                                 Using frm As New FrmOrdenProducto(p.Clone(), True)
                                     Dim o = Privado(Of ClsOrdenProducto)(frm, "Cls").Orden
                                     Assert.Equal(cli.id, o.cliente_id)
                                     ' The quote line's quantity 2 turns into two job lines, one
                                     ' per unit, not one line of quantity 2.
                                     Assert.Equal(2, o.lst_OrdenTrabajo.Count)
                                     ' Each of those lines keeps the quote's job price and the id
                                     ' of the quote line it came from.
                                     Assert.True(o.lst_OrdenTrabajo.All(Function(x) x.trabajo_precio_id = tp.id AndAlso x.presupuesto_linea_id > 0))
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaObservacionDeLasLineasTraidasDeUnPresupuestoSeGuardaConLaOrden()
        ' The rubro is declared outside the lambda so the client's product below can use its id
        ' after Guardado returns.
        Dim rub As New rubro With {.descripcion = "Jardín"}
        Dim cli = Guardado(Function(trn)
                               rub.Insert(Sesion.Conn, trn)
                               Dim c As New cliente With {.nombre = "Ana", .apellido = "Escalera"}
                               c.Insert(Sesion.Conn, trn)
                               Dim t As New trabajo With {.trabajo = "Poda"}
                               t.Insert(Sesion.Conn, trn)
                               Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 100, .utilidad = 20}
                               tp.Insert(Sesion.Conn, trn)
                               ' The quote carries its own observation, "Altura 6 m". The assert
                               ' at the end checks that the order keeps the text typed when the
                               ' lines are brought, not this one.
                               Dim p As New presupuesto With {.entidad_id = c.id, .nro_presupuesto = 8, .fechahora = ClsMain.FechaHora, .observaciones = "Altura 6 m"}
                               p.Insert(Sesion.Conn, trn)
                               ' Two quote lines of quantity 1 each, so the saved order ends with
                               ' two job lines.
                               For i = 1 To 2
                                   Call New presupuesto_linea With {.presupuesto_id = p.id, .trabajo_precio_id = tp.id, .descripcion = "Poda", .cantidad = 1, .precio = 120}.Insert(Sesion.Conn, trn)
                               Next
                               Return c
                           End Function)
        Dim frm As New FrmOrdenProducto(cli)
        frm.Show()
        Try
            ' The client's product, as FrmProductoCliente's Nuevo returns it.
            Dim propio As New producto_stk With {.Producto = New producto With {.descripcion = "Jardín del cliente", .externo = True, .es_producto_stk = True, .rubro_id = rub.id}, .EstadoFila = "N"}
            propio.DatosFromProducto()
            Privado(Of ClsOrdenProducto)(frm, "Cls").Orden.lst_OrdenProducto_stk.Add(New orden_producto_stk With {.Producto_stk = propio, .descripcion = "Jardín del cliente", .tipo = "CLIENTE", .EstadoFila = "N"})
            ' The answers are registered before the click that opens the dialogs: accept the
            ' quote-lines dialog, then type the observation.
            Dialogos.Responder(Of DlgPresupuestosLineas)(Sub(d) d.btnAceptar.PerformClick())
            Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(f) Dialogos.Escribir(f, "Traer escalera"))
            ' The bring-quote handler runs inside Durante, so the registered answers are given to
            ' the dialogs it opens.
            Dialogos.Durante(Sub() Llamar(frm, "btnTraerPresupuesto_Click", frm.btnTraerPresupuesto, EventArgs.Empty))
            ' The two message boxes of Aceptar are answered: the first with Yes, the second with
            ' its default.
            Dialogos.Mensaje(DialogResult.Yes)
            Dialogos.Mensaje()
            Dialogos.Durante(Sub() Llamar(frm, "btnAceptar_Click", frm.btnAceptar, EventArgs.Empty))
        Finally
            frm.Close()
            ' Report viewers left open by the save are closed, so they do not stay open for the
            ' next test.
            Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).ToList.ForEach(Sub(x) x.Close())
        End Try
        ' After Aceptar the form's Tag holds the saved order, which gives the id to reload.
        Dim o = Cargar(CType(frm.Tag, orden).id)
        Assert.Equal(2, o.lst_OrdenTrabajo.Count)
        ' The order's observation is the text typed, "Traer escalera", and the two quote lines
        ' made two job lines.
        Assert.Equal("Traer escalera", o.observaciones)
    End Sub

    <Fact>
    Public Sub IniciarAsignarMecanicoFinalizarYSupervisarComoLosHaceLaLista()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(NuevaOrden(trn).Orden.id)
                                 Dim frm = Lista(o)
                                 Try
                                     Dim cls = Privado(Of ClsServicios)(frm, "Cls")
                                     ' A new order offers Iniciar but not Finalizar, and no
                                     ' mechanic can be removed from its line yet.
                                     Assert.True(Menu(frm).btnIniciarServicio.Enabled)
                                     Assert.False(Menu(frm).btnFinalizarServicio.Enabled)
                                     Assert.False(MenuLinea(frm).btnQuitarMecanico.Enabled)
                                     cls.IniciarOrden()
                                     frm.UbicarOrden(o)
                                     ' The mechanic, as FrmTrabajosUsuario returns the lines.
                                     Dim orden = CType(cls.Orden.Clone(), orden)
                                     orden.lst_OrdenTrabajo.ForEach(Sub(x) x.usuario_id = Sesion.Abrir().Usuario.id)
                                     cls.PersistirTrabajosOrden(orden.lst_OrdenTrabajo)
                                     frm.UbicarOrden(o)
                                     ' With the order started and a mechanic given, the state
                                     ' reads "EN CURSO".
                                     Assert.Equal("EN CURSO", cls.Orden.v_Estado)
                                     Assert.True(Menu(frm).btnFinalizarServicio.Enabled)
                                     Assert.True(MenuLinea(frm).btnQuitarMecanico.Enabled)
                                     ' Finalizar takes a list of orders. Here it holds only the
                                     ' current one.
                                     cls.FinalizarOrden(New List(Of orden) From {cls.Orden})
                                     frm.UbicarOrden(o)
                                     Assert.True(Menu(frm).btnSupervisarServicio.Enabled)
                                     ' Supervision is done by the session user with the last
                                     ' argument False, without a message or authorization step.
                                     cls.SupervisarOrden(New List(Of orden) From {cls.Orden}, Sesion.Abrir().Usuario, False)
                                     Dim leida = Cargar(o.id)
                                     Assert.Equal("SUPERVISADA", leida.v_Estado)
                                     ' The supervised order keeps its single job line and its
                                     ' mechanic.
                                     Assert.Equal(Sesion.Abrir().Usuario.id, leida.lst_OrdenTrabajo.Single.usuario_id)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub IniciarDosOrdenesElegidasEnLaListaPoneAmbasEnCurso()
        Dim ids = Guardado(Function(trn)
                               Dim primera = NuevaOrden(trn).Orden
                               Return {primera.id, NuevaOrden(trn, cli:=primera.Cliente).Orden.id}
                           End Function)
        Dim frm = Lista(Cargar(ids(0)))
        Try
            ' Two orders of the same client give two rows in the list.
            Assert.Equal(2, frm.dgvOTrabajo.RowCount)
            ' Both rows are selected, so Iniciar acts on every selected order, not only on the
            ' current one.
            frm.dgvOTrabajo.SelectAll()
            ' The confirmation form is answered with "Sí", and the success message containing
            ' "guardaron correctamente" is expected.
            Dialogos.Responder(Of modFunciones.FrmConfirmar)(Sub(f) Dialogos.Pulsar(f, "Sí"))
            Dialogos.Mensaje(texto:="guardaron correctamente")
            Dialogos.Durante(Sub() Llamar(frm, "btnIniciarServicio_Click", frm.btnIniciarServicio, EventArgs.Empty))
        Finally
            frm.Close()
        End Try
        ' Each of the two orders reads back "EN CURSO".
        Assert.All(ids, Sub(i) Assert.Equal("EN CURSO", Cargar(i).v_Estado))
    End Sub

    <Fact>
    Public Sub DeshacerElEstadoVuelveAIngresada()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = NuevaOrden(trn)
                                 ' The order is started before the list opens, so Deshacer Estado
                                 ' has a state to go back from.
                                 cls.IniciarOrden()
                                 Dim frm = Lista(Cargar(cls.Orden.id))
                                 Try
                                     Assert.True(Menu(frm).btnDeshacerEstado.Enabled)
                                     Dim lcls = Privado(Of ClsServicios)(frm, "Cls")
                                     ' VolverEstadoAnterior is called with an empty reason and
                                     ' takes the order from "EN CURSO" back to "INGRESADA".
                                     lcls.VolverEstadoAnterior("")
                                     Assert.Equal("INGRESADA", Cargar(cls.Orden.id).v_Estado)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaAdvertenciaAbiertaNoDejaFinalizar()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = NuevaOrden(trn)
                                 cls.IniciarOrden()
                                 ' Each job line gets a mechanic and is saved, so the open warning
                                 ' is the only thing that can disable Finalizar.
                                 cls.Orden.lst_OrdenTrabajo.ForEach(Sub(x)
                                                                        x.usuario_id = Sesion.Abrir().Usuario.id
                                                                        x.Update(Sesion.Conn, trn)
                                                                    End Sub)
                                 Dim car As New caracteristica With {.descripcion = "Falta repuesto", .tipo = "ADVERTENCIA ORDEN"}
                                 car.Insert(Sesion.Conn, trn)
                                 ' The cached characteristic list is cleared, so the new
                                 ' "ADVERTENCIA ORDEN" is known to the list.
                                 ClsEnumerados.Instancia.lstCaracteristica = Nothing
                                 Dim frm = Lista(Cargar(cls.Orden.id))
                                 Try
                                     ' Before the warning the started order with a mechanic can be
                                     ' finished.
                                     Assert.True(Menu(frm).btnFinalizarServicio.Enabled)
                                     ' As SetearCaracteristicaOrden leaves it once the reason is given.
                                     Dim oc As New orden_caracteristica With {.orden_id = cls.Orden.id, .caracteristica_id = car.id, .inicio = ClsMain.FechaHora,
                                                                             .usuario_inicio_id = Sesion.Abrir().Usuario.id, .observacion_inicio = "Sin stock"}
                                     oc.Insert(Sesion.Conn, trn)
                                     ' The order is reloaded and re-positioned, so the menu sees
                                     ' its new characteristic.
                                     frm.UbicarOrden(Cargar(cls.Orden.id))
                                     Assert.False(Menu(frm).btnFinalizarServicio.Enabled)
                                     ' The warning dropdown lists each open warning as "Finalizar:
                                     ' " plus its description.
                                     Llamar(frm, "btnOrdAdvertencia_DropDownOpening", Nothing, EventArgs.Empty)
                                     Assert.Contains(frm.btnOrdAdvertencia.DropDownItems.Cast(Of ToolStripItem), Function(i) i.Text = "Finalizar: Falta repuesto")
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaUnidadAsignadaSeDevuelveASuDeposito()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep = DepositoVenta(trn)
                                 Dim unidad = UnidadEnStock(trn, dep)
                                 Dim cls = NuevaOrden(trn, unidad)
                                 Dim frm = Lista(Cargar(cls.Orden.id))
                                 Try
                                     Dim lcls = Privado(Of ClsServicios)(frm, "Cls")
                                     Dim op = lcls.Orden.lst_OrdenProducto_stk.Single(Function(x) x.producto_stk_id = unidad.id)
                                     ' DesasignarProductosStk is called with the session's
                                     ' transaction and empty texts, and must report success.
                                     Assert.True(lcls.DesasignarProductosStk(New List(Of orden_producto_stk) From {op}, True, True, trn, "", ""))
                                 Finally
                                     frm.Close()
                                 End Try
                                 ' The unit's movement list is cleared, so vUltimoMovimiento reads
                                 ' the movements again, including the return.
                                 unidad.lst_Movimiento = Nothing
                                 ' The return leaves the unit's last movement in the sales deposit
                                 ' it came from.
                                 Assert.Equal(dep.id, unidad.vUltimoMovimiento.deposito_id)
                                 ' The order keeps its line for the product, but with
                                 ' producto_stk_id 0: no unit is linked any more.
                                 Assert.Equal(0, Cargar(cls.Orden.id).lst_OrdenProducto_stk.Single(Function(x) x.producto_id = unidad.producto_id).producto_stk_id)
                             End Sub)
    End Sub

    ''' <summary>An order that took 2 of the 5 litres of a product kept by quantity in a sales deposit.</summary>
    Private Shared Function OrdenConAceite(trn As MySqlTransaction, ByRef prod As producto, ByRef existencia As Func(Of Decimal)) As ClsOrdenProducto
        Dim dep = DepositoVenta(trn)
        Dim p As New producto With {.descripcion = "Aceite", .cod_bar = "A" & Guid.NewGuid.ToString("N").Substring(0, 8)}
        p.Insert(Sesion.Conn, trn)
        ' existencia reads the current stock of the product in this deposit on each call. It is
        ' returned through ByRef, so callers can check the quantity after later changes.
        existencia = Function() CDec(modStock.ClsProductoCantidad.Existencia(p.id, dep.id, Sesion.Conn, trn))
        ' Enters 5 units of the product, kept by quantity and not by unit, into the sales deposit.
        modStock.ClsProductoCantidad.ActualizarStock("INGRESO", "INGRESO", False, New List(Of producto_cantidad) From {New producto_cantidad With {.producto_id = p.id, .deposito_id = dep.id, .cantidad = 5}}, Nothing, Nothing, Nothing, False, 0, Nothing)
        prod = p
        ' Taking 2 from the deposit leaves 5 − 2 = 3, which the next line checks. The value given
        ' to the function name is what the function returns.
        OrdenConAceite = NuevaOrden(trn, tomada:=New producto_cantidad With {.producto_id = p.id, .deposito_id = dep.id, .cantidad = 2})
        Assert.Equal(3D, existencia())
    End Function

    <Fact>
    Public Sub LaCantidadTomadaDeUnDepositoVuelveAlQuitarla()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim prod As producto = Nothing, existencia As Func(Of Decimal) = Nothing
                                 Dim cls = OrdenConAceite(trn, prod, existencia)
                                 Dim frm = Lista(Cargar(cls.Orden.id))
                                 Try
                                     Dim dgv = Privado(Of DataGridView)(frm, "_dgvOTrabLinea")
                                     ' The current cell moves to the row bound to this product's
                                     ' line, so the line menu acts on it.
                                     dgv.CurrentCell = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("colOrdenProducto").Value IsNot Nothing AndAlso r.Cells("colOrdenProducto").Value.producto_id = prod.id).Cells("colDescripcion")
                                     ' A line that has already taken stock shows the assign item
                                     ' as "Quitar Producto de Stock".
                                     Assert.Equal("Quitar Producto de Stock", MenuLinea(frm).btnAsignarStock.Text)
                                     Dim lcls = Privado(Of ClsServicios)(frm, "Cls")
                                     ' Orden_producto_stk is the line of the current row, the one
                                     ' selected above.
                                     Assert.True(lcls.DesasignarProductosStk(New List(Of orden_producto_stk) From {lcls.Orden_producto_stk}, True, True, trn, "", ""))
                                 Finally
                                     frm.Close()
                                 End Try
                                 ' The 2 taken go back: 3 + 2 = 5 in the deposit, and the line
                                 ' keeps no deposit (deposito_id 0).
                                 Assert.Equal(5D, existencia())
                                 Assert.Equal(0, Cargar(cls.Orden.id).lst_OrdenProducto_stk.Single(Function(x) x.producto_id = prod.id).deposito_id)
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaLineaAnuladaAlModificarLaOrdenDevuelveLaCantidad()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim prod As producto = Nothing, existencia As Func(Of Decimal) = Nothing
                                 Dim id = OrdenConAceite(trn, prod, existencia).Orden.id
                                 ' As Modificar opens the order, and Anular leaves the line once the reason is given.
                                 Using frm As New FrmOrdenProducto(Cargar(id).Clone(), True)
                                     frm.Show()
                                     Assert.Equal(Cargar(id).nro_orden, frm.lblNroOrden.Text)
                                     Dim cls = Privado(Of ClsOrdenProducto)(frm, "Cls")
                                     ' Setting anulado on the product line and saving returns its
                                     ' 2 units: the stock goes from 3 back to 5, and vAnulado
                                     ' reads True.
                                     cls.Orden.lst_OrdenProducto_stk.Single(Function(x) x.producto_id = prod.id).anulado = ClsMain.FechaHora
                                     cls.PersistirOrdenProductoBasica()
                                 End Using
                                 Assert.Equal(5D, existencia())
                                 Assert.True(Cargar(id).lst_OrdenProducto_stk.Single(Function(x) x.producto_id = prod.id).vAnulado)
                             End Sub)
    End Sub

    <Fact>
    Public Sub EnUnaOrdenNuevaSeQuitanElDescuentoYLaLineaYSeCancelaSinPreguntar()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli As New cliente With {.nombre = "Lia", .apellido = "Lineas"}
                                 cli.Insert(Sesion.Conn, trn)
                                 Dim prod As New producto With {.descripcion = "Filtro", .precio_vta = 100}
                                 prod.Insert(Sesion.Conn, trn)
                                 Dim frm As New FrmOrdenProducto(cli)
                                 frm.Show()
                                 ' A new order's number label has four digits, a hyphen and eight
                                 ' digits.
                                 Assert.Matches("^\d{4}-\d{8}$", frm.lblNroOrden.Text)
                                 Dim cls = Privado(Of ClsOrdenProducto)(frm, "Cls")
                                 cls.AgregarLinea(Nothing, prod, Nothing, 1, Nothing, New npProductoExistencia With {.cantidad = 1})
                                 ' ActualizarSource rebinds the lines grid to the order's lines.
                                 ' Without it the grid and the menu would not see the line just
                                 ' added.
                                 Llamar(frm, "ActualizarSource")
                                 ' The menu is opened anew on each call, since the Opening handler
                                 ' is what sets whether Quitar Promo is available.
                                 Dim menu = Function() As FrmOrdenProducto
                                                Llamar(frm, "cmsLineas_Opening", frm.cmsLineas, New ComponentModel.CancelEventArgs)
                                                Return frm
                                            End Function
                                 Assert.False(menu().btnQuitarPromo.Available)
                                 Dim linea = cls.Orden.lst_OrdenProducto_stk.Single
                                 ' Marking the line as from a promotion with a discount of 10
                                 ' makes Quitar Promo available.
                                 linea.promocion_linea_id = 1 : linea.bonificacion = 10
                                 Assert.True(menu().btnQuitarPromo.Available)
                                 Assert.True(frm.btnQuitar.Enabled)
                                 Llamar(frm, "btnQuitarPromo_Click", Nothing, EventArgs.Empty)
                                 ' Quitar Promo sets the line's discount back to 0.
                                 Assert.Equal(0D, linea.bonificacion)
                                 Llamar(frm, "btnQuitar_Click", Nothing, EventArgs.Empty)
                                 ' Quitar removes the only line, leaving the grid empty.
                                 Assert.Equal(0, frm.dgvLineas.RowCount)
                                 ' No answers are registered, so Cancelar must close the new order
                                 ' without asking. IsDisposed shows the form was closed.
                                 Llamar(frm, "btnCancelar_Click", Nothing, EventArgs.Empty)
                                 Assert.True(frm.IsDisposed)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElDescuentoPorcentualDeUnaLineaSeCalculaSobreTodasSusUnidades()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim prod As New producto With {.descripcion = "Filtro", .precio_vta = 200}
                                 prod.Insert(Sesion.Conn, trn)
                                 Using frm As New FrmOrdenProducto(New cliente With {.nombre = "Ema"})
                                     frm.Show()
                                     Dim cls = Privado(Of ClsOrdenProducto)(frm, "Cls")
                                     ' One line of quantity 2 at a sale price of 200.
                                     cls.AgregarLinea(Nothing, prod, Nothing, 1, Nothing, New npProductoExistencia With {.cantidad = 2})
                                     Llamar(frm, "ActualizarSource")
                                     ' A manual 15% on both units of 200.
                                     Dialogos.Responder(Of modVentas.DlgPromocion)(Sub(f)
                                                                                       ' The promotion dialog's only NumericUpDown takes
                                                                                       ' the 15, and its default button accepts it.
                                                                                       Dialogos.Controles(Of NumericUpDown)(f).Single.Value = 15
                                                                                       Dialogos.Pulsar(f)
                                                                                   End Sub)
                                     ' The quantity form is accepted as it is shown.
                                     Dialogos.Responder(Of modStock.FrmCantidad)(Sub(f) Dialogos.Pulsar(f))
                                     Dialogos.Durante(Sub() Llamar(frm, "btnDescuento_Click", frm.btnDescuento, EventArgs.Empty))
                                     ' 15% of 2 × 200 = 400 gives a discount of 60. That is 15% of
                                     ' every unit, not 15% of one unit (30).
                                     Assert.Equal(60D, cls.Orden.lst_OrdenProducto_stk.Single.bonificacion)
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElClienteElegidoTraeSuListaYOtraListaVuelveAPreciarLasLineas()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The new list depends on list 1 at −10% and asks for
                                 ' authorization.
                                 Dim lp As New lista_precio With {.nombre = "Mayorista", .lista_precio_depende_id = 1, .porcentaje = -10, .requiere_autorizacion = True}
                                 lp.Insert(Sesion.Conn, trn)
                                 ' The cached price lists are cleared so the new list is offered.
                                 ' They are cleared again after the transaction, so the
                                 ' rolled-back list is not kept.
                                 ClsEnumerados.Instancia.lstListaPrecio = Nothing
                                 Dim cli As New cliente With {.nombre = "Mia", .apellido = "Mayorista", .lista_precio_id = lp.id}
                                 cli.Insert(Sesion.Conn, trn)
                                 Dim prod As New producto With {.descripcion = "Filtro", .precio_vta = 100}
                                 prod.Insert(Sesion.Conn, trn)
                                 ' The form starts on another order's client. Switching to the
                                 ' client with the special list then shows that the switch brings
                                 ' its list.
                                 Using frm As New FrmOrdenProducto(NuevaOrden(trn).Orden.Cliente)
                                     frm.Show()
                                     Dim c = Privado(Of ClsOrdenProducto)(frm, "Cls")
                                     ' As Buscar Cliente goes on once DlgCliente returns the client.
                                     c.Orden.Cliente = cli
                                     ' MostrarDatosCliente(True) is what runs once a client is
                                     ' chosen: it shows the name and selects the client's price
                                     ' list.
                                     Llamar(frm, "MostrarDatosCliente", True)
                                     Assert.Equal(cli.ApeyNom, frm.lblCliente.Text)
                                     Assert.Equal(lp.id, frm.cbxListaPrecios.SelectedValue)
                                     ' The list asks for an authorization, which the superuser holds.
                                     Assert.True(frm.btnAutorizarLP.Visible)
                                     Assert.False(frm.btnAutorizarLP.Enabled)
                                     ' The fourth argument here carries the new list's id where
                                     ' the other tests pass 1.
                                     c.AgregarLinea(Nothing, prod, Nothing, lp.id, Nothing, New npProductoExistencia With {.cantidad = 1})
                                     Llamar(frm, "ActualizarSource")
                                     Dim linea = c.Orden.lst_OrdenProducto_stk.Single(Function(x) x.producto_id = prod.id)
                                     ' Under the −10% list a price of 100 becomes 90.
                                     Assert.Equal(90D, linea.precio_pactado)
                                     ' Selecting list 1 in the combo reprices the lines already
                                     ' added, taking this line back to 100.
                                     frm.cbxListaPrecios.SelectedValue = 1
                                     Assert.Equal(100D, linea.precio_pactado)
                                 End Using
                             End Sub)
        ClsEnumerados.Instancia.lstListaPrecio = Nothing
    End Sub

    <Fact>
    Public Sub UnaFotoAgregadaAlModificarLaOrdenSeVeDesdeLaLista()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The photos web service is turned off for this transaction
                                 ' before the photo is saved.
                                 FijarParametro("USA WEBSERVICE FOTOS", "0", trn)
                                 Dim id = NuevaOrden(trn).Orden.id
                                 Dim png As New MemoryStream
                                 ' A 4×4 bitmap is saved as PNG into memory, the bytes of the
                                 ' photo added below.
                                 Call New Bitmap(4, 4).Save(png, Drawing.Imaging.ImageFormat.Png)
                                 Using frm As New FrmOrdenProducto(Cargar(id).Clone(), True)
                                     Dim cls = Privado(Of ClsOrdenProducto)(frm, "Cls")
                                     ' Importar Foto's screen works on the order's own list; Agregar leaves the file in it.
                                     Call New modImagenes.FrmImagenesOrden(cls.Orden, True, True, "ORDEN.CARACTERISTICA", False, False).FrmImagenesLoad()
                                     ' The photo is added with EstadoFila "N", so saving the order
                                     ' inserts it.
                                     cls.Orden.lst_Foto.Add(New foto With {.foto = png.ToArray, .observacion = "Frente", .EstadoFila = "N"})
                                     cls.PersistirOrdenProductoBasica()
                                 End Using
                                 ' As Ver Fotos opens it (shown here without waiting).
                                 Using fotos As New modImagenes.FrmImagenesOrden(Cargar(id), True, True, "ORDEN.CARACTERISTICA", True, True)
                                     fotos.Show()
                                     ' lvw is a private field of the FrmImagenes base class.
                                     ' GetField on the derived form's type would not find it, so
                                     ' the base type is used.
                                     Dim lvw = CType(GetType(modImagenes.FrmImagenes).GetField("lvw", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fotos), ListView)
                                     ' The list holds exactly one item, and its text is the
                                     ' photo's observation.
                                     Assert.Equal({"Frente"}, lvw.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaListaMuestraLasAnuladasAlPedirlasYFiltraPorAdvertenciaAbierta()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim a = Cargar(NuevaOrden(trn).Orden.id)
                                 Dim b = NuevaOrden(trn, cli:=a.Cliente).Orden
                                 ' The second order is voided and saved, and gets an open warning
                                 ' below. The first order has neither.
                                 b.anulado = True
                                 b.Update(Sesion.Conn, trn)
                                 Dim car As New caracteristica With {.descripcion = "Falta repuesto", .tipo = "ADVERTENCIA ORDEN"}
                                 car.Insert(Sesion.Conn, trn)
                                 ClsEnumerados.Instancia.lstCaracteristica = Nothing
                                 ' Both caches are cleared, so the new characteristic and its type
                                 ' appear in the filter combo.
                                 ClsEnumerados.Instancia.lstTiposCaracteristicas = Nothing
                                 Call New orden_caracteristica With {.orden_id = b.id, .caracteristica_id = car.id, .inicio = ClsMain.FechaHora, .usuario_inicio_id = Sesion.Abrir().Usuario.id}.Insert(Sesion.Conn, trn)
                                 Dim frm = Lista(a)
                                 Try
                                     Dim ids = Function() frm.dgvOTrabajo.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, orden).id).ToArray
                                     ' By default the voided order is left out of the list.
                                     Assert.Equal({a.id}, ids())
                                     frm.chkVerOrdenAnulados.Checked = True
                                     Llamar(frm, "btnBuscar_Click", Nothing, EventArgs.Empty)
                                     ' With voided orders requested both show up. The ids are
                                     ' sorted on both sides because the grid's order is not what
                                     ' is tested.
                                     Assert.Equal({a.id, b.id}.OrderBy(Function(x) x), ids().OrderBy(Function(x) x))
                                     frm.cbxOrdTipoCaracteristica.SelectedItem = "ADVERTENCIA ORDEN"
                                     frm.chkOrdenCaract.Checked = True
                                     Llamar(frm, "btnBuscar_Click", Nothing, EventArgs.Empty)
                                     ' Filtering by the open "ADVERTENCIA ORDEN" leaves only the
                                     ' voided order, since it is the only one with that
                                     ' characteristic.
                                     Assert.Equal({b.id}, ids())
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaCaracteristicaMarcadaSeGuardaConLaOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim car As New caracteristica With {.descripcion = "Con cargador", .tipo = "ORDEN.CARACTERISTICA"}
                                 car.Insert(Sesion.Conn, trn)
                                 ' Both the full and the active characteristic caches are cleared,
                                 ' so the checklist shows the new characteristic. They are cleared
                                 ' again after the transaction.
                                 ClsEnumerados.Instancia.lstCaracteristica = Nothing
                                 ClsEnumerados.Instancia.lstCaracteristicaActivas = Nothing
                                 Dim id = NuevaOrden(trn).Orden.id
                                 Using frm As New FrmOrdenProducto(Cargar(id).Clone(), True)
                                     frm.Show()
                                     ' The item is found by its text in the checklist and checked.
                                     frm.clbCaracteristicas.SetItemChecked(frm.clbCaracteristicas.Items.IndexOf("Con cargador"), True)
                                     ' What Aceptar saves once the user confirms.
                                     Llamar(frm, "GuardarCaracteristicas")
                                     Privado(Of ClsOrdenProducto)(frm, "Cls").PersistirOrdenProductoBasica()
                                 End Using
                                 Assert.Contains(Cargar(id).lst_OrdenCaracteristica, Function(x) x.caracteristica_id = car.id)
                             End Sub)
        ClsEnumerados.Instancia.lstCaracteristica = Nothing
        ClsEnumerados.Instancia.lstCaracteristicaActivas = Nothing
    End Sub

    <Fact>
    Public Sub LasPropiedadesDelProductoNuevoDelClienteSeGuardanConLaOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli As New cliente With {.nombre = "Ema", .apellido = "Propiedades"}
                                 cli.Insert(Sesion.Conn, trn)
                                 Dim r As New rubro With {.descripcion = "Heladeras " & Guid.NewGuid.ToString("N").Substring(0, 6)}
                                 r.Insert(Sesion.Conn, trn)
                                 ' Three properties of the rubro, each for the client's unit
                                 ' (pertenece "PRODUCTO_STK").
                                 For Each nombre In {"Color", "Capacidad", "Marca"}
                                     Call New propiedad With {.nombre = nombre, .pertenece = "PRODUCTO_STK", .rubro_id = r.id}.Insert(Sesion.Conn, trn)
                                 Next
                                 Dim id As Integer
                                 Using frm As New FrmOrdenProducto(cli)
                                     frm.Show()
                                     ' Buscar producto › Nuevo › the product, then its properties (Marca left empty).
                                     Dialogos.Responder(Of FrmProductoCliente)(Sub(d) Dialogos.Pulsar(d, "Nuevo"))
                                     Dialogos.Responder(Of modStock.FrmProducto)(Sub(d)
                                                                                    ' The product form's second TextBox takes the
                                                                                    ' description.
                                                                                    Dialogos.Controles(Of TextBox)(d)(1).Text = "Heladera"
                                                                                    Dim c = Dialogos.Controles(Of ComboBox)(d).Single
                                                                                    ' The rubro is chosen by id among the combo's items.
                                                                                    ' This is what makes the properties form ask for the
                                                                                    ' three properties.
                                                                                    c.SelectedItem = c.Items.Cast(Of rubro).Single(Function(x) x.id = r.id)
                                                                                    Dialogos.Pulsar(d)
                                                                                End Sub)
                                     Dialogos.Responder(Of modStock.FrmPropiedadesStk)(Sub(d)
                                                                                          Dim cajas = Dialogos.Controles(Of TextBox)(d)
                                                                                          ' Only the first two boxes are filled. Marca is left
                                                                                          ' empty.
                                                                                          cajas(0).Text = "Blanco"
                                                                                          cajas(1).Text = "300 litros"
                                                                                          Dialogos.Pulsar(d)
                                                                                      End Sub)
                                     Dialogos.Durante(Sub() Llamar(frm, "btnBuscarProdCli_Click", Nothing, EventArgs.Empty))
                                     ' What Aceptar saves once the user confirms.
                                     Dim cls = Privado(Of ClsOrdenProducto)(frm, "Cls")
                                     ' The number is copied from the label and the client id set
                                     ' before saving, since this test skips the Aceptar steps that
                                     ' would fill them.
                                     cls.Orden.nro_orden = frm.lblNroOrden.Text
                                     cls.Orden.cliente_id = cli.id
                                     cls.PersistirOrdenProductoBasica()
                                     id = cls.Orden.id
                                 End Using
                                 ' Of the three properties only the two filled ones are saved, in
                                 ' the order Color then Capacidad. The empty Marca adds no row.
                                 Assert.Equal({"Color: Blanco", "Capacidad: 300 litros"}, Cargar(id).vPropiedadesProductoStkCliente.Select(Function(x) x.vPropriedadNombre).ToArray)
                             End Sub)
    End Sub

    <Fact>
    Public Sub VerUnaOrdenDeProductoDelHistorialLaMuestraSoloParaLeer()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = NuevaOrden(trn).Orden
                                 ' A new work order of the client › Anterior › Ver on the product order's line.
                                 Dim frm As New FrmOrden(o.Cliente)
                                 Try
                                     frm.Show()
                                     Dialogos.Responder(Of DlgHistorialProdCliente)(Sub(d)
                                                                                        ' The history row bound to this order's line is made
                                                                                        ' current through its first visible cell, then Ver
                                                                                        ' opens it.
                                                                                        d.dgvProdOrdenes.CurrentCell = d.dgvProdOrdenes.Rows.Cast(Of DataGridViewRow).Single(Function(x) CType(x.DataBoundItem, orden_producto_stk).orden_id = o.id).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                                                                                        Llamar(d, "btnVerOrden_Click", Nothing, EventArgs.Empty)
                                                                                        ' The history dialog is closed with Cancel after the
                                                                                        ' order has been shown.
                                                                                        d.DialogResult = DialogResult.Cancel
                                                                                    End Sub)
                                     Dialogos.Responder(Of FrmOrden)(Sub(d)
                                                                         ' The work-order screen shows only the part of the
                                                                         ' number after the last hyphen. For example,
                                                                         ' "OP-1a2b3c4d" shows "1a2b3c4d".
                                                                         Assert.Equal(o.nro_orden.Substring(o.nro_orden.LastIndexOf("-") + 1), Dialogos.Controles(Of TextBox)(d).Single(Function(t) t.Name = "txtNroOrden").Text)
                                                                         ' A disabled Guardar shows the order opened
                                                                         ' read-only.
                                                                         Assert.False(Dialogos.Controles(Of Button)(d).Single(Function(b) b.Name = "btnGuardar").Enabled)
                                                                         d.Close()
                                                                     End Sub)
                                     Dialogos.Durante(Sub() Llamar(frm, "btnAnteriores_Click", Nothing, EventArgs.Empty))
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaHistoriaYLasPropiedadesDelProductoSeVenDesdeLaLista()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(NuevaOrden(trn).Orden.id)
                                 Dim prop As New propiedad With {.nombre = "Color", .pertenece = "PRODUCTO_STK"}
                                 prop.Insert(Sesion.Conn, trn)
                                 ' A property value "Blanco" is stored on the client's own unit,
                                 ' the one the order's "CLIENTE" line links.
                                 Call New propiedad_producto_stk With {.producto_stk_id = o.vProductoCliente.producto_stk_id, .propiedad_id = prop.id, .valor = "Blanco"}.Insert(Sesion.Conn, trn)
                                 Dim frm = Lista(o)
                                 Try
                                     Llamar(frm, "btnOrdDialogos_Click", Nothing, EventArgs.Empty)
                                     ' After the click the private frmDialogos field holds the
                                     ' communication form it opened.
                                     Dim dlg = Privado(Of modComunicacion.FrmDialogos)(frm, "frmDialogos")
                                     Assert.Equal("Orden Nro: " & o.nro_orden, dlg.gbxComunicacion.Text)
                                     ' The order's history text includes its state, "INGRESADA".
                                     Assert.Contains("INGRESADA", Privado(Of RichTextBox)(dlg, "rtbDialogos").Text)
                                     dlg.Close()
                                     Llamar(frm, "btnVerPropiedades_Click", Nothing, EventArgs.Empty)
                                     ' The product's properties are drawn into a TableLayoutPanel
                                     ' inside the data panel, one control per "name: value".
                                     Dim tabla = Privado(Of Panel)(frm, "_pnlDatosProducto").Controls.OfType(Of TableLayoutPanel).Single
                                     Assert.Contains(tabla.Controls.Cast(Of Control), Function(c) c.Text = "Color: Blanco")
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    ''' <summary>Liberar Stock Bloqueado runs its own transaction, so the order is committed first.</summary>
    <Fact>
    Public Sub LiberarElStockBloqueadoDevuelveLaUnidadQueYaNoEstaEnLaOrden()
        ' The session transaction is started directly so it can be committed.
        ' ArreglarProductosBloqueadosOT runs its own transaction and must see the order.
        Sesion.Abrir().IniciarTrn()
        Dim trn = ClsVariablesSesion.Instancia.getTrn
        Dim dep = DepositoVenta(trn)
        Dim unidad = UnidadEnStock(trn, dep)
        Dim o = Cargar(NuevaOrden(trn, unidad).Orden.id)
        ' The line that held the unit is deleted, while the unit is still outside its deposit for
        ' this order. That leaves it blocked.
        o.lst_OrdenProducto_stk.Single(Function(x) x.producto_stk_id = unidad.id).Delete(Sesion.Conn, trn)
        trn.Commit()
        ' The shared repair call is given the order and returns the unit to the sales deposit.
        ClsServicios.ArreglarProductosBloqueadosOT(o)
        ' Clearing the movement list makes vUltimoMovimiento read the movements again.
        unidad.lst_Movimiento = Nothing
        Assert.Equal(dep.id, unidad.vUltimoMovimiento.deposito_id)
    End Sub

    <Fact>
    Public Sub LaGarantiaOfreceLasPromocionesDeGarantia()
        Sesion.EnTransaccion(Sub(trn)
                                 ' A promotion of tipo "GARANTIA" that applies to client orders.
                                 Dim promo As New promocion With {.descripcion = "Garantías", .tipo = "GARANTIA", .aplica_a = "ORDEN CLIENTE"}
                                 promo.Insert(Sesion.Conn, trn)
                                 Call New promocion_linea With {.promocion_id = promo.id, .descripcion = "Garantia taller", .tipo = "PORCENTAJE", .descuento = 100}.Insert(Sesion.Conn, trn)
                                 Dim frm = Lista(Cargar(NuevaOrden(trn).Orden.id))
                                 Try
                                     Llamar(frm, "btnGarantias_DropDownOpening", Nothing, EventArgs.Empty)
                                     ' The warranty dropdown lists each line of such promotions as
                                     ' its description plus the discount and "%".
                                     Assert.Contains(frm.btnGarantias.DropDownItems.Cast(Of ToolStripItem), Function(i) i.Text = "Garantia taller 100%")
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub ProductosEHistorialDelCliente()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = NuevaOrden(trn)
                                 Dim cli = cls.Orden.Cliente
                                 Using frm As New FrmProductoCliente(cli)
                                     frm.Show()
                                     ' The client's products screen lists the one product the
                                     ' order created.
                                     Dim prods = CType(frm.dgvProductos.DataSource, IEnumerable).Cast(Of producto_stk).ToList
                                     Assert.Equal({"Heladera del cliente"}, prods.Select(Function(x) x.Producto.descripcion).ToArray)
                                 End Using
                                 Using dlg As New DlgHistorialProdCliente(cli, New List(Of producto_stk), False)
                                     dlg.Show()
                                     ' The history dialog is given an empty unit list and still
                                     ' shows the lines of this order.
                                     Dim lineas = CType(dlg.dgvProdOrdenes.DataSource, BindingSource).Cast(Of orden_producto_stk).ToList
                                     Assert.Contains(lineas, Function(x) x.orden_id = cls.Orden.id)
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaGestionDeEquiposEncuentraLosTrabajosDelPeriodo()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = NuevaOrden(trn)
                                 Using frm As New FrmGestionEquipoCliente()
                                     frm.Show()
                                     ' A range from yesterday to tomorrow covers the order created
                                     ' today.
                                     frm.dtpDesde.Value = ClsMain.FechaHoy.AddDays(-1)
                                     frm.dtpHasta.Value = ClsMain.FechaHoy.AddDays(1)
                                     Llamar(frm, "btnBuscar_Click", Nothing, EventArgs.Empty)
                                     ' The grid's rows are trabajo_equipo items, with the order
                                     ' number, state and client name.
                                     Dim filas = CType(frm.dgvOTrabajo.DataSource, IEnumerable).Cast(Of ClsServicios.trabajo_equipo).ToList
                                     ' The Cliente column names the order's client (the order has no client branch).
                                     Assert.Contains(filas, Function(x) x.vNro_Orden = cls.Orden.nro_orden AndAlso x.vEstadoOT = "INGRESADA" AndAlso x.vClienteAyN = cls.Orden.Cliente.ApeyNom)
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaGestionDeEquiposDeUnClienteBuscaEnSusSucursalesMarcadas()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(NuevaOrden(trn).Orden.id)
                                 ' A branch of the client is created, and the first order is
                                 ' linked to it and saved.
                                 Dim suc As New cliente_sucursal With {.cliente_id = o.cliente_id, .nombre = "Planta Norte"}
                                 suc.Insert(Sesion.Conn, trn)
                                 o.cliente_sucursal_id = suc.id
                                 o.Update(Sesion.Conn, trn)
                                 ' Another order of the client, at none of its branches.
                                 NuevaOrden(trn, cli:=o.Cliente)
                                 Dim menu As New MenuPrincipal
                                 menu.Show()
                                 ' The client dialog that opens with the menu entry is answered
                                 ' with the order's client in its Tag and OK.
                                 Dialogos.Responder(Of modEntidad.DlgCliente)(Sub(d)
                                                                                  d.Tag = o.Cliente
                                                                                  d.DialogResult = DialogResult.OK
                                                                              End Sub)
                                 Dim frm As FrmGestionEquipoCliente = Nothing
                                 ' The screen is opened and searched inside Durante, since the
                                 ' client dialog appears as the entry is opened.
                                 Dialogos.Durante(Sub()
                                                      frm = DelMenu(menu, "Gestión de equipos de un cliente")
                                                      frm.dtpDesde.Value = ClsMain.FechaHoy.AddDays(-1)
                                                      frm.dtpHasta.Value = ClsMain.FechaHoy.AddDays(1)
                                                      Llamar(frm, "btnBuscar_Click", Nothing, EventArgs.Empty)
                                                  End Sub)
                                 Dim filas = CType(frm.dgvOTrabajo.DataSource, IEnumerable).Cast(Of ClsServicios.trabajo_equipo).ToList
                                 ' Only the order at a marked branch is found, shown as its number
                                 ' followed by the branch name.
                                 Assert.Equal({o.nro_orden & " Planta Norte"}, filas.Select(Function(x) x.vNro_Orden & " " & x.vOrdenClienteSucursal).ToArray)
                                 menu.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaOrdenQueNoEstaEnCursoNoSeFinaliza()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cls = NuevaOrden(trn)
                                 Dim frm = Lista(Cargar(cls.Orden.id))
                                 Try
                                     Assert.False(Menu(frm).btnFinalizarServicio.Enabled)
                                     Dim lcls = Privado(Of ClsServicios)(frm, "Cls")
                                     ' Finalizar on an order that was never started throws, and
                                     ' the message names its current state, "INGRESADA".
                                     Dim ex = Assert.ThrowsAny(Of Exception)(Sub() lcls.FinalizarOrden(New List(Of orden) From {lcls.Orden}))
                                     Assert.Contains("INGRESADA", ex.Message)
                                 Finally
                                     frm.Close()
                                 End Try
                                 ' The failed Finalizar leaves the saved state unchanged.
                                 Assert.Equal("INGRESADA", Cargar(cls.Orden.id).v_Estado)
                             End Sub)
    End Sub

    <Fact>
    Public Sub SinLaAutorizacionNoSeSupervisa()
        Sesion.EnTransaccion(Sub(trn)
                                 ' A new active user with a hashed password and no authorizations.
                                 Dim u As New usuario With {.nombre = "Operario", .login = "operario" & Guid.NewGuid.ToString("N").Substring(0, 6), .clave = usuario.HashClave("op"), .activo = True}
                                 u.Insert(Sesion.Conn, trn)
                                 Assert.False(usuario_autorizado.EstaAutorizado("SUPERVISAR ORDEN", u.id))
                                 ' FrmAutorizar accepts only a usuario that holds it.
                                 Assert.Null(modPermisos.FrmAutorizar.Autorizar(u.login, "op", "SUPERVISAR ORDEN"))
                                 Assert.True(usuario_autorizado.EstaAutorizado("SUPERVISAR ORDEN", Sesion.Abrir().Usuario.id))
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaUnidadQueYaEstaEnOtraOrdenNoSeOfreceYSeDesvincula()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep = DepositoVenta(trn)
                                 Dim unidad = UnidadEnStock(trn, dep)
                                 ' As FrmOrdenProducto looks the code up (Enter in txtProducto): no deposit given.
                                 Dim buscar = Function() New modStock.ClsProductoExistencia().GetProductosExistencias(unidad.Producto.cod_bar, "", 0, Nothing, "", True, False)
                                 ' Before any order, the search offers the unit itself.
                                 Assert.Equal(unidad.id, buscar().producto_stk_id)
                                 NuevaOrden(trn, unidad)
                                 ' Once the unit is linked to an order, the search no longer
                                 ' offers it: producto_stk_id comes back 0.
                                 Assert.Equal(0, buscar().producto_stk_id)
                                 ' Linked all the same to a second order, the unit is unlinked by Corregir Stock Asignado.
                                 Dim otra = NuevaOrden(trn, unidad)
                                 ' The diagnosis of the second order flags this unit as entered by
                                 ' another order and proposes Desvincular.
                                 Dim cor = otra.DiagnosticarStockAsignado().Single(Function(x) x.ProductoStk.id = unidad.id)
                                 Assert.Contains("la ingresó otra orden", cor.Situacion)
                                 Assert.Equal(ClsServicios.CorreccionStockOT.TipoAccion.Desvincular, cor.Accion)
                             End Sub)
    End Sub

    <Fact>
    Public Sub CorregirStockAsignadoEstaEnElMenuDeLaOrdenYDesvinculaLaUnidadRepetida()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep = DepositoVenta(trn)
                                 Dim unidad = UnidadEnStock(trn, dep)
                                 Dim cls = NuevaOrden(trn, unidad)
                                 ' A second line of the same order linked to the same unit.
                                 Dim op = Cargar(cls.Orden.id).lst_OrdenProducto_stk.Single(Function(x) x.producto_stk_id = unidad.id)
                                 ' The clone has its id set to 0, so Insert adds a second line of
                                 ' the same order linked to the same unit.
                                 Dim repetida = CType(op.Clone(), orden_producto_stk)
                                 repetida.id = 0
                                 repetida.Insert(Sesion.Conn, trn)
                                 Dim frm = Lista(Cargar(cls.Orden.id))
                                 Try
                                     ' The order menu includes "Corregir Stock Asignado".
                                     Assert.Contains(frm.cmsOTrabajo.Items.Cast(Of ToolStripItem), Function(i) i.Text = "Corregir Stock Asignado")
                                     Dim lcls = Privado(Of ClsServicios)(frm, "Cls")
                                     Dim lst = lcls.DiagnosticarStockAsignado()
                                     ' Only one correction comes back, and it is for the repeated
                                     ' line (the new id), not the original.
                                     Assert.Equal(repetida.id, lst.Single.OrdenProducto.id)
                                     Assert.Equal(ClsServicios.CorreccionStockOT.TipoAccion.Desvincular, lst.Single.Accion)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaAdvertenciaSeAbreYSeCierraConSuMotivo()
        Dim car = NuevaCaracteristica("ADVERTENCIA ORDEN")
        ' The time before the warning is opened, the lower bound for its inicio.
        Dim desde = ClsMain.FechaHora
        Dim id = Guardado(Function(trn) NuevaOrden(trn).Orden.id)
        Dim frm = Lista(Cargar(id))
        Try
            ' The characteristic form is answered with the warning, then the reason "Sin
            ' repuesto", then the message.
            Dialogos.Responder(Of modEntidad.FrmCaracteristica)(Sub(f) Elegir(f, car.descripcion))
            Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(f) Dialogos.Escribir(f, "Sin repuesto"))
            Dialogos.Mensaje()
            Dialogos.Durante(Sub() Llamar(frm, "btnOrdNuevaAdvertencia_Click", Nothing, EventArgs.Empty))
            ' The dropdown is opened first so its "Finalizar: ..." item exists before it is
            ' clicked.
            Llamar(frm, "btnOrdAdvertencia_DropDownOpening", Nothing, EventArgs.Empty)
            ' Finishing the warning asks for a reason, given as "Llegó".
            Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(f) Dialogos.Escribir(f, "Llegó"))
            Dialogos.Mensaje()
            Dialogos.Durante(Sub() frm.btnOrdAdvertencia.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Finalizar: " & car.descripcion).PerformClick())
        Finally
            frm.Close()
        End Try
        ' Opening and closing leave a single characteristic on the order.
        Dim oc = Cargar(id).lst_OrdenCaracteristica.Single
        ' That one row holds both reasons, at its start and at its end.
        Assert.Equal({"Sin repuesto", "Llegó"}, {oc.observacion_inicio, oc.observacion_fin})
        ' inicio falls between the moment before opening and now.
        Assert.InRange(oc.inicio, desde, ClsMain.FechaHora)
    End Sub

    <Fact>
    Public Sub UnTrabajoTecleadoSeAgregaConLaCantidadIndicada()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim t As New trabajo With {.trabajo = "Pulido " & Guid.NewGuid.ToString("N").Substring(0, 6)}
                                 t.Insert(Sesion.Conn, trn)
                                 ' nro_trabajo is the text typed in the job box to find this
                                 ' price.
                                 Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 10, .utilidad = 50, .nro_trabajo = t.trabajo}
                                 tp.Insert(Sesion.Conn, trn)
                                 Using frm As New FrmOrdenProducto(New cliente With {.nombre = "Teo"})
                                     frm.Show()
                                     frm.txtTrabajo.Text = tp.nro_trabajo
                                     ' The quantity asked after Enter is answered "2".
                                     Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(f) Dialogos.Escribir(f, "2"))
                                     Dialogos.Durante(Sub() Llamar(frm, "txtTrabajo_KeyDown", frm.txtTrabajo, New KeyEventArgs(Keys.Enter)))
                                     ' A typed quantity of 2 adds two job lines of the price, one
                                     ' per unit, not one line of quantity 2.
                                     Assert.Equal(2, Privado(Of ClsOrdenProducto)(frm, "Cls").Orden.lst_OrdenTrabajo.Where(Function(x) x.trabajo_precio_id = tp.id).Count)
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub AnularLaOrdenLaSuspendeConSuMotivo()
        Dim car = NuevaCaracteristica("ORDEN.ANULADA")
        Dim id = Guardado(Function(trn) NuevaOrden(trn).Orden.id)
        ' The menu is opened on the list before the click, so btnAnular's Enabled is set.
        Dim frm = Menu(Lista(Cargar(id)))
        Try
            Assert.True(frm.btnAnular.Enabled)
            ' The answers in order: Yes to the question naming "anular la orden", the void reason
            ' chosen, the text "No vuelve", the communication form accepted, then the messages
            ' containing "suspendido" and "anulado correctamente".
            Dialogos.Mensaje(DialogResult.Yes, "anular la orden")
            Dialogos.Responder(Of modEntidad.FrmCaracteristica)(Sub(f) Elegir(f, car.descripcion))
            Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(f) Dialogos.Escribir(f, "No vuelve"))
            Dialogos.Responder(Of modComunicacion.FrmComunicacion)(Sub(f) Dialogos.Pulsar(f))
            Dialogos.Mensaje(texto:="suspendido")
            Dialogos.Mensaje(texto:="anulado correctamente")
            Dialogos.Durante(Sub() Llamar(frm, "btnAnular_Click", frm.btnAnular, EventArgs.Empty))
        Finally
            frm.Close()
        End Try
        ' After voiding, the order reads anulado, and the void characteristic keeps the reason
        ' typed.
        Dim o = Cargar(id)
        Assert.True(o.anulado)
        Assert.Equal("No vuelve", o.lst_OrdenCaracteristica.Single(Function(x) x.caracteristica_id = car.id).observacion_inicio)
    End Sub

    <Fact>
    Public Sub LaGarantiaElegidaSeAplicaAlTrabajo()
        ' The line is declared outside the lambda, so its id can be used to pick the dropdown item
        ' after the insert.
        Dim pl As New promocion_linea With {.descripcion = "Garantia " & Guid.NewGuid.ToString("N").Substring(0, 6), .tipo = "PORCENTAJE", .descuento = 100}
        Dim id = Guardado(Function(trn)
                              Dim promo As New promocion With {.descripcion = "Garantías", .tipo = "GARANTIA", .aplica_a = "ORDEN CLIENTE"}
                              promo.Insert(Sesion.Conn, trn)
                              pl.promocion_id = promo.id
                              pl.Insert(Sesion.Conn, trn)
                              Return NuevaOrden(trn).Orden.id
                          End Function)
        Dim frm = MenuLinea(Lista(Cargar(id)))
        Try
            Llamar(frm, "btnGarantias_DropDownOpening", Nothing, EventArgs.Empty)
            ' Cancelled first: nothing applied, and the transaction it opened is closed for the next try.
            Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(f) Dialogos.Pulsar(f, "Cancelar"))
            Dialogos.Mensaje()
            ' The item is found by the id of the promocion_linea in its Tag.
            Dialogos.Durante(Sub() frm.btnGarantias.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Tag.id = pl.id).PerformClick())
            Assert.Equal(0, Cargar(id).lst_OrdenTrabajo.Single.promocion_linea_cliente_id)
            ' The line menu and the dropdown are opened again before the second try, so the items
            ' are built anew.
            Llamar(MenuLinea(frm), "btnGarantias_DropDownOpening", Nothing, EventArgs.Empty)
            Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(f) Dialogos.Pulsar(f))
            Dialogos.Mensaje(texto:="guardaron correctamente")
            Dialogos.Durante(Sub() frm.btnGarantias.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Tag.id = pl.id).PerformClick())
        Finally
            frm.Close()
        End Try
        Dim ot = Cargar(id).lst_OrdenTrabajo.Single
        Assert.Equal(pl.id, ot.promocion_linea_cliente_id)
        ' A 100% warranty gives a client discount equal to the job's agreed price, and above 0.
        Assert.True(ot.bonificacion_cliente > 0 AndAlso ot.bonificacion_cliente = ot.precio_pactado)
    End Sub

    ''' <summary>The existences dialog answered with the unit, as the user picks it.</summary>
    Private Shared Sub ElegirUnidad(unidad As producto_stk)
        Dialogos.Responder(Of modStock.DlgProductoExistencias)(Sub(f)
                                                                   ' The existences grid row for this unit is selected,
                                                                   ' and the form's default button accepts it.
                                                                   Dialogos.Controles(Of DataGridView)(f).First.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.DataBoundItem.Existencia.producto_stk_id = unidad.id).Selected = True
                                                                   Dialogos.Pulsar(f)
                                                               End Sub)
    End Sub

    ''' <summary>The order's row of the product made current and its menu opened, as the user right-clicks it.</summary>
    Private Shared Sub MenuDelProducto(frm As FrmAdmOrdenesProducto, productoId As Integer)
        Dim dgv = Privado(Of DataGridView)(frm, "_dgvOTrabLinea")
        ' The first row whose line has this product becomes current, through its description cell.
        ' Then the line menu is opened on it.
        dgv.CurrentCell = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("colOrdenProducto").Value IsNot Nothing AndAlso r.Cells("colOrdenProducto").Value.producto_id = productoId).Cells("colDescripcion")
        MenuLinea(frm)
    End Sub

    <Fact>
    Public Sub AsignarStockDesdeLaListaLlevaLaUnidadAlDepositoDeOrdenes()
        Dim unidad As producto_stk = Nothing
        Dim id = Guardado(Function(trn)
                              ' The unit is put in a new sales deposit, and the order gets a line
                              ' of its product with no unit.
                              unidad = UnidadEnStock(trn, DepositoVenta(trn))
                              Return NuevaOrden(trn, sinAsignar:=unidad.Producto).Orden.id
                          End Function)
        Dim frm = Lista(Cargar(id))
        Try
            MenuDelProducto(frm, unidad.producto_id)
            ElegirUnidad(unidad)
            ' The confirmation is answered Yes, and the message after the save with its default.
            Dialogos.Mensaje(DialogResult.Yes)
            Dialogos.Mensaje()
            Dialogos.Durante(Sub() frm.btnAsignarStock.PerformClick())
            unidad.lst_Movimiento = Nothing
            ' Assigning moves the unit to the list's order deposit (DepositoOrden), not the sales
            ' deposit.
            Assert.Equal(Privado(Of ClsServicios)(frm, "Cls").DepositoOrden.id, unidad.vUltimoMovimiento.deposito_id)
        Finally
            frm.Close()
        End Try
        ' The order's line for the product is now linked to the unit.
        Assert.Equal(unidad.id, Cargar(id).lst_OrdenProducto_stk.Single(Function(x) x.producto_id = unidad.producto_id).producto_stk_id)
    End Sub

    <Fact>
    Public Sub AsignarStockDesdeLaListaTomaOtraUnidadSiLaElegidaSalioDeSuDeposito()
        Dim unidad As producto_stk = Nothing, otra As producto_stk = Nothing, dep As deposito = Nothing
        Dim id = Guardado(Function(trn)
                              dep = DepositoVenta(trn)
                              unidad = UnidadEnStock(trn, dep)
                              ' A second unit of the same product is entered into the same
                              ' deposit, five minutes back like the first.
                              otra = New producto_stk With {.producto_id = unidad.producto_id, .cod_bar = unidad.cod_bar & "2"}
                              otra.Insert(Sesion.Conn, trn)
                              Call New movimiento With {.producto_stk_id = otra.id, .deposito_id = dep.id, .fechahora = ClsMain.FechaHora.AddMinutes(-5),
                                                         .movimiento_estado_id = movimiento_estado.getIdEstado("INGRESO", "INGRESO")}.Insert(Sesion.Conn, trn)
                              Return NuevaOrden(trn, sinAsignar:=unidad.Producto).Orden.id
                          End Function)
        Dim frm = Lista(Cargar(id))
        Try
            MenuDelProducto(frm, unidad.producto_id)
            ' The chosen unit is sold from its deposit while the dialog is open.
            Dialogos.Responder(Of modStock.DlgProductoExistencias)(Sub(f)
                                                                       Dim existencias = Dialogos.Controles(Of DataGridView)(f).First
                                                                       ' The selection is cleared, so only the chosen
                                                                       ' unit's row is selected.
                                                                       existencias.ClearSelection()
                                                                       Dim fila = existencias.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.DataBoundItem.Existencia.producto_stk_id = unidad.id)
                                                                       fila.Selected = True
                                                                       ' A sale of the chosen unit dated now is written
                                                                       ' with no transaction, after the dialog was filled.
                                                                       ' The unit has left the deposit by the time the
                                                                       ' choice is accepted.
                                                                       Call New movimiento With {.producto_stk_id = unidad.id, .deposito_id = dep.id, .fechahora = ClsMain.FechaHora,
                                                                                                  .movimiento_estado_id = movimiento_estado.getIdEstado("VENTA", "EGRESO")}.Insert(Sesion.Conn, Nothing)
                                                                       ' The row's movement list is cleared, so the
                                                                       ' assignment reads the sale and sees the unit is
                                                                       ' gone.
                                                                       fila.DataBoundItem.Existencia.ProductoStk.lst_Movimiento = Nothing
                                                                       Dialogos.Pulsar(f)
                                                                   End Sub)
            Dialogos.Mensaje(DialogResult.Yes)
            Dialogos.Mensaje(texto:="guardaron correctamente")
            Dialogos.Durante(Sub() frm.btnAsignarStock.PerformClick())
        Finally
            frm.Close()
        End Try
        ' The line ends up with the other unit, the one still in the deposit.
        Assert.Equal(otra.id, Cargar(id).lst_OrdenProducto_stk.Single(Function(x) x.producto_id = unidad.producto_id).producto_stk_id)
    End Sub

    ''' <summary>Asignar Stock on the order's row of the product, taking from the sales deposit the quantity given (or all it shows, for 0) and answering the confirmation.</summary>
    Private Shared Sub AsignarCantidad(id As Integer, prod As producto, cantidad As Decimal, confirmar As DialogResult)
        Dim frm = Lista(Cargar(id))
        Try
            MenuDelProducto(frm, prod.id)
            ' The existences form is accepted as shown, with the sales deposit.
            Dialogos.Responder(Of modStock.DlgProductoExistencias)(Sub(f) Dialogos.Pulsar(f))
            ' With cantidad 0 the quantity form is left unanswered. A positive quantity is typed
            ' in and accepted.
            If cantidad > 0 Then Dialogos.Responder(Of modStock.FrmCantidad)(Sub(f)
                                                             Dialogos.Controles(Of NumericUpDown)(f).First.Value = cantidad
                                                             Dialogos.Pulsar(f)
                                                         End Sub)
            Dialogos.Mensaje(confirmar)
            ' Only a Yes leads to the save, so only then is the success message expected.
            If confirmar = DialogResult.Yes Then Dialogos.Mensaje(texto:="guardaron correctamente")
            Dialogos.Durante(Sub() frm.btnAsignarStock.PerformClick())
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AsignarCantidadDesdeLaListaCuentaSoloLoQueFaltaYNoGuardaElRestoSinConfirmar()
        Dim prod As producto = Nothing
        ' Lists each of the order's lines for the product as "quantity@deposit", for example "2@"
        ' plus the deposit id for the line that took 2, or "2@0" for a line of 2 with no deposit.
        Dim enDeposito = Function(o As Integer) Cargar(o).lst_OrdenProducto_stk.FindAll(Function(x) x.producto_id = prod.id).Select(Function(x) CInt(x.cantidad) & "@" & x.deposito_id).ToList
        ' The row groups a line still without stock and one that took 2 already: the 1 left in the deposit is all it needs, and only that 1 leaves it.
        Dim dep As deposito = Nothing
        Dim id = Guardado(Function(trn)
                              dep = DepositoVenta(trn)
                              prod = New producto With {.descripcion = "Aceite", .cod_bar = "A" & Guid.NewGuid.ToString("N").Substring(0, 8)}
                              prod.Insert(Sesion.Conn, trn)
                              modStock.ClsProductoCantidad.ActualizarStock("INGRESO", "INGRESO", False, New List(Of producto_cantidad) From {New producto_cantidad With {.producto_id = prod.id, .deposito_id = dep.id, .cantidad = 5}}, Nothing, Nothing, Nothing, False, 0, Nothing)
                              ' The order has a line that took 2 of the 5 and a line of 1 with no
                              ' stock. 5 − 2 leaves 3 in the deposit.
                              Return NuevaOrden(trn, tomada:=New producto_cantidad With {.producto_id = prod.id, .deposito_id = dep.id, .cantidad = 2}, sinAsignar:=prod).Orden.id
                          End Function)
        AsignarCantidad(id, prod, 0, DialogResult.Yes)
        ' Only the missing 1 is taken. The first line becomes "1@deposit" and the other keeps
        ' "2@deposit".
        Assert.Equal({"1@" & dep.id, "2@" & dep.id}, enDeposito(id))
        ' 3 − 1 leaves 2 in the deposit.
        Assert.Equal(2D, CDec(modStock.ClsProductoCantidad.Existencia(prod.id, dep.id, Sesion.Conn, Nothing)))
        ' Taking 1 of a line of 2 splits it; declining to save leaves the order as it was.
        Dim otra = Guardado(Function(trn)
                                Dim linea = NuevaOrden(trn, sinAsignar:=prod).Orden.lst_OrdenProducto_stk.Single(Function(x) x.producto_id = prod.id)
                                ' The unassigned line is raised to quantity 2 and saved, so taking
                                ' 1 would split it.
                                linea.cantidad = 2
                                linea.Update(Sesion.Conn, trn)
                                Return linea.orden_id
                            End Function)
        AsignarCantidad(otra, prod, 1, DialogResult.No)
        ' Answering No saves nothing: the line stays one line of 2 with no deposit.
        Assert.Equal({"2@0"}, enDeposito(otra))
    End Sub

    <Fact>
    Public Sub AsignarStockAlCargarLaOrdenPoneLaUnidadEnLaLinea()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim unidad = UnidadEnStock(trn, DepositoVenta(trn))
                                 Using frm As New FrmOrdenProducto(New cliente With {.nombre = "Leo"})
                                     frm.Show()
                                     Dim cls = Privado(Of ClsOrdenProducto)(frm, "Cls")
                                     ' The line is added with no unit, so the unit has to be
                                     ' chosen through btnProductoStk.
                                     cls.AgregarLinea(Nothing, unidad.Producto, Nothing, 1, Nothing, New npProductoExistencia With {.cantidad = 1})
                                     Llamar(frm, "ActualizarSource")
                                     ' The current cell goes to the product line (its
                                     ' colOrdenProducto is filled), the line btnProductoStk acts
                                     ' on.
                                     frm.dgvLineas.CurrentCell = frm.dgvLineas.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("colOrdenProducto").Value IsNot Nothing).Cells("colDescripcion")
                                     ElegirUnidad(unidad)
                                     Dialogos.Durante(Sub() Llamar(frm, "btnProductoStk_Click", frm.btnProductoStk, EventArgs.Empty))
                                     ' The order's only product line now holds the chosen unit.
                                     Assert.Equal(unidad.id, cls.Orden.lst_OrdenProducto_stk.Single.producto_stk_id)
                                 End Using
                             End Sub)
    End Sub

End Class
