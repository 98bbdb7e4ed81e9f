Imports System.Reflection

''' <summary>The work-order screens (FrmAdmOrdenesTrabajo, FrmOrden, FrmTratarOrden and their dialogs) as the menu opens them.</summary>
Public Class OrdenesTrabajoTests

    ''' <summary>
    ''' Calls Sesion.Abrir on every use and reads the branch id from what it returns, so deposits
    ''' and orders built here belong to the test session's own branch.
    ''' </summary>
    Private Shared Function Suc() As Integer
        Return Sesion.Abrir().Sucursal.id
    End Function

    ''' <summary>
    ''' Looks the method up by name among public and non-public instance members, which lets tests
    ''' run form handlers directly without clicking. It throws NullReferenceException when no method
    ''' matches and AmbiguousMatchException when the name is overloaded. An exception thrown inside
    ''' the handler arrives wrapped in TargetInvocationException. Calling it with Nothing, Nothing
    ''' passes a two-element array, which fills sender and e. Calling it with no extra arguments
    ''' suits a method without parameters.
    ''' </summary>
    Private Shared Function Invocar(obj As Object, metodo As String, ParamArray args() As Object) As Object
        Return obj.GetType.GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, args)
    End Function

    ''' <summary>
    ''' A field of that name is tried first; when there is none, a property of that name is read
    ''' instead. When neither exists, GetProperty returns Nothing and the GetValue call throws.
    ''' </summary>
    Private Shared Function Campo(obj As Object, nombre As String) As Object
        Dim f = obj.GetType.GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If f IsNot Nothing Then Return f.GetValue(obj)
        Return obj.GetType.GetProperty(nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj)
    End Function

    ''' <summary>
    ''' Find searches nested containers as well, because searchAllChildren is True. Single makes the
    ''' test fail when no control has the name, and also when two or more share it.
    ''' </summary>
    Private Shared Function Hallar(Of T As Control)(frm As Form, nombre As String) As T
        Return CType(frm.Controls.Find(nombre, True).Single, T)
    End Function

    ''' <summary>A new order of a new client for the client's own item (with one job where conTrabajo), saved as FrmOrden saves it.</summary>
    Private Shared Function OrdenNueva(trn As MySqlTransaction, Optional conTrabajo As Boolean = True) As ClsServicios
        ' The deposit name takes the first six hex characters of a new GUID, so orders built in
        ' the same transaction each get their own deposit name.
        Dim dep As New deposito With {.nombre = "OT " & Guid.NewGuid.ToString("N").Substring(0, 6), .sucursal_id = Suc()}
        dep.Insert(Sesion.Conn, trn)
        ' The client is inserted before the order is filled in, because the order uses cli.id and
        ' the communication line uses cli.Entidad and cli.entidad_id.
        Dim cli As New cliente With {.nombre = "Eva", .apellido = "Taller"}
        cli.Insert(Sesion.Conn, trn)
        Dim cls As New ClsServicios
        With cls.Orden
            ' As these tests use it, "N" marks a row to insert, "U" one to update and "D" one to
            ' remove when PersistirOrden runs.
            .EstadoFila = "N"
            .Cliente = cli
            .cliente_id = cli.id
            .sucursal_id = Suc()
            ' The number is "T-" followed by eight hex characters.
            ' ModificarLaOrdenNoCambiaElCostoQueLaListaNoDejaCambiar expects the form to show only
            ' the part after the last dash, so "T-1a2b3c4d" shows as "1a2b3c4d".
            .nro_orden = "T-" & Guid.NewGuid.ToString("N").Substring(0, 8)
            .fecha_hora = ClsMain.FechaHora
            ' The customer's date is seven days ahead and the workshop's date four days ahead, so
            ' the workshop date falls before the customer's.
            ' ElAvisoDeVencimientoGuardaLosDiasDeAnticipacion counts on those seven days.
            .fecha_compromiso = ClsMain.FechaHoy.AddDays(7)
            .fecha_trabajo = ClsMain.FechaHoy.AddDays(4)
        End With
        ' The deposit created above becomes this order's deposit.
        ' LaFornituraRealReemplazaALaGenericaEnLaOrden later places a stock unit in it through
        ' o.v_Deposito.
        cls.Deposito = dep
        With cls.Orden_producto_stk
            ' The item is a product marked as external with a fixed description.
            ' LaVistaGeneralListaLasOrdenesIngresadas looks for that description in the detail
            ' grid.
            .Producto_stk.Producto = New producto With {.descripcion = "Reloj del cliente", .externo = True}
            .Producto_stk.DatosFromProducto()
            .EstadoFila = "N"
            .tipo = "PRODUCTO_STK"
        End With
        ' The product line takes effect only once it is in lst_OrdenProducto_stk, because
        ' PersistirOrden saves the lists on the order.
        cls.Orden.lst_OrdenProducto_stk.Add(cls.Orden_producto_stk)
        If conTrabajo Then
            ' The job and its price are inserted so that trabajo_precio_id and the pactado values
            ' point at stored rows. The cost of 100 is the figure later tests expect: 100 as
            ' costo_pactado, and "Cambio de pila: " followed by 100 in N2 format in the workshop
            ' lists.
            Dim t As New trabajo With {.trabajo = "Cambio de pila"}
            t.Insert(Sesion.Conn, trn)
            Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 100, .utilidad = 50}
            tp.Insert(Sesion.Conn, trn)
            ' The order's job copies the price row's cost and price into costo_pactado and
            ' precio_pactado at creation, so the order keeps these values even if the price row
            ' later changes.
            cls.Orden.lst_OrdenTrabajo.Add(New orden_trabajo With {.Trabajo_precio = tp, .trabajo_precio_id = tp.id, .costo_pactado = tp.costo, .precio_pactado = tp.precio, .EstadoFila = "N"})
        End If
        ' The communication line is saved on its own before the order, and its new id is then
        ' copied into OrdenLinea. PersistirOrden therefore sees a line that already exists.
        Dim com As New modComunicacion.ClsComunicacion
        With cls.OrdenLinea.Comunicacion_Linea
            .observaciones = "Alta de la orden"
            ' Category and motive are looked up by their text pairs. They must exist in the
            ' database for the ids to be usable.
            .Comunicacion.comunicacion_cat_id = com.getCategoriaId("ORDEN DE TRABAJO", "CLIENTE")
            .motivo_id = com.getMotivoId("INGRESADA", "ORDEN DE TRABAJO")
            .Comunicacion.EstadoFila = "N"
            .Comunicacion.Entidad = cli.Entidad
            .Comunicacion.entidad_id = cli.entidad_id
        End With
        com.Comunicacion_linea = cls.OrdenLinea.Comunicacion_Linea
        com.PersistirComunicacion(0)
        cls.OrdenLinea.comunicacion_linea_id = com.Comunicacion_linea.id
        ' The order's own fecha_hora is passed here. Every other save in these tests passes
        ' Date.MinValue.
        cls.PersistirOrden(False, cls.Orden.fecha_hora)
        Return cls
    End Function

    ''' <summary>FrmTratarOrden as FrmAdmOrdenesTrabajo opens it, loaded (not shown): the orders it offers.</summary>
    Private Shared Function Tratar(estado As String) As FrmTratarOrden
        ' The second argument is left Nothing here, while ElTallerDeLaBaseRecibeLaOrdenYLaDevuelve
        ' passes a workshop for the same constructor.
        Dim frm As New FrmTratarOrden(estado, Nothing)
        ' Load is run by reflection because the form is never shown. This fills bgsOrdenes without
        ' showing a window.
        Invocar(frm, "FrmTratarOrden_Load", frm, EventArgs.Empty)
        Return frm
    End Function

    ''' <summary>
    ''' Casts every item of the form's BindingSource list to orden. A different item type makes the
    ''' cast throw.
    ''' </summary>
    Private Shared Function Ofrecidas(frm As FrmTratarOrden) As List(Of orden)
        Return CType(Campo(frm, "bgsOrdenes"), BindingSource).List.Cast(Of orden).ToList
    End Function

    ''' <summary>The general view (or f) shown on the orders of a state link (none: as listed), with the order of that number selected.</summary>
    Private Shared Function Vista(nro As String, Optional link As String = "lklIngresada", Optional f As FrmAdmOrdenesTrabajo = Nothing) As FrmAdmOrdenesTrabajo
        ' A form passed in is reused, such as the one the main menu opened or the customer view.
        ' Otherwise a new general view is created.
        f = If(f, New FrmAdmOrdenesTrabajo)
        f.Show()
        ' The link control is passed as the sender, so the handler can tell which state was
        ' clicked. A link of Nothing keeps the list as the form first showed it.
        If link IsNot Nothing Then Invocar(f, "lklEstadoOrden_LinkClicked", Hallar(Of LinkLabel)(f, link), Nothing)
        ' Single makes the helper fail when the order is missing from the grid or appears twice.
        Dim fila = Filas(f).Single(Function(r) CType(r.DataBoundItem, orden).nro_orden = nro)
        ' Setting CurrentCell moves the current row to the order. The first visible cell is used
        ' because DataGridView rejects a hidden cell as CurrentCell.
        fila.DataGridView.CurrentCell = fila.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
        Return f
    End Function

    ''' <summary>
    ''' Rows are copied into a List, so later filter changes on the grid do not alter a list already
    ''' taken.
    ''' </summary>
    Private Shared Function Filas(f As Form) As List(Of DataGridViewRow)
        Return Hallar(Of DataGridView)(f, "dgvOrdenes").Rows.Cast(Of DataGridViewRow).ToList
    End Function

    ''' <summary>The text of the report the last viewer opened shows (the viewer is closed).</summary>
    Private Shared Function Impreso() As String
        ' OpenForms keeps forms in the order they opened, so Last is the report viewer most
        ' recently opened by the preceding click.
        Dim frm = Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Last
        ' The text is stored in the function's return variable before the viewer is closed, so it
        ' survives the Close.
        Impreso = frm.ReportViewer1.Controls.OfType(Of TextBox).Single.Text
        frm.Close()
    End Function

    ''' <summary>The order passed to a state as ClsServicios.CambiarEstadoOrdenes does it for each order (COT.OrdenesASucursal, OrdenesParaEntrega ...), on this transaction.</summary>
    Private Shared Function Pasar(id As Integer, estado As String, Optional suc As sucursal = Nothing) As orden
        ' Each call builds a new ClsServicios from a fresh Cargar of the id, so it starts from the
        ' state the previous step stored.
        Dim s As New ClsServicios With {.Orden = Cargar(id)}
        ' The order is saved before the state change, matching the order of steps the batch
        ' methods follow in the tests below.
        s.PersistirOrden(False, Date.MinValue)
        ' A branch is passed only for transfers between branches;
        ' LaOrdenEnviadaAOtraSucursalSeRecibeAllaConSuRemito passes one. The workshop argument
        ' stays Nothing.
        s.CambiarEstadoOrden(estado, False, Nothing, suc)
        ' The order is loaded again, so callers read v_Estado and the last line as stored, not as
        ' held in memory.
        Return Cargar(id)
    End Function

    ''' <summary>A unit of a product entered into the deposit.</summary>
    Private Shared Function Unidad(trn As MySqlTransaction, dep As deposito) As producto_stk
        ' The bar code is "U" plus eight hex characters, so each unit gets its own code.
        Dim prod As New producto With {.descripcion = "Unidad OT", .cod_bar = "U" & Guid.NewGuid.ToString("N").Substring(0, 8), .es_producto_stk = True}
        prod.Insert(Sesion.Conn, trn)
        Dim ps As New producto_stk With {.producto_id = prod.id, .cod_bar = prod.cod_bar}
        ps.Insert(Sesion.Conn, trn)
        ' The INGRESO movement places the unit in dep and is dated five minutes before the current
        ' time, so movements written later by the order sort after it.
        Call New movimiento With {.producto_stk_id = ps.id, .deposito_id = dep.id, .fechahora = ClsMain.FechaHora.AddMinutes(-5), .movimiento_estado_id = movimiento_estado.getIdEstado("INGRESO", "INGRESO")}.Insert(Sesion.Conn, trn)
        ' The unit is refilled by its own id after the inserts, before it is attached to an order
        ' line.
        ps.FillByproducto_stk(ps.id, Sesion.Conn)
        Return ps
    End Function

    ''' <summary>The order with a line added as FrmOrden adds it, saved as Guardar saves an edit (after FrmComunicacion), on this transaction.</summary>
    Private Shared Function Agregar(id As Integer, linea As Object) As orden
        ' Marking the loaded order "U" makes PersistirOrden update it while inserting the new
        ' line.
        Dim s As New ClsServicios With {.Orden = Cargar(id)}
        s.Orden.EstadoFila = "U"
        ' Anything that is not an orden_fornitura goes to the product list. This covers both the
        ' loan lines and the FORNITURA product lines used below.
        If TypeOf linea Is orden_fornitura Then s.Orden.lst_OrdenFornitura.Add(linea) Else s.Orden.lst_OrdenProducto_stk.Add(linea)
        s.PersistirOrden(False, Date.MinValue)
        Return Cargar(id)
    End Function

    <Fact>
    Public Sub ElMenuAbreLasPantallasDeOrdenesDeTrabajoDentroDeEl()
        ' The session is opened outside the transaction so the menu finds it when it builds its
        ' screens.
        Sesion.Abrir()
        Dim taller As New proveedor With {.razon_social = "Taller Menu", .fnombre = "Taller Menu"}
        Dim cli As New cliente With {.nombre = "Ana", .apellido = "Menu"}
        Sesion.EnTransaccion(Sub(trn)
                                 taller.Insert(Sesion.Conn, trn)
                                 cli.Insert(Sesion.Conn, trn)
                                 Dim menu As New MenuPrincipal
                                 menu.Show()
                                 ' The workshop and the customer views ask for theirs first.
                                 Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(f)
                                                                                      ' The first ComboBox of FrmIngresar gets the
                                                                                      ' workshop inserted above, and pressing accepts it,
                                                                                      ' so the workshop entries open for that workshop.
                                                                                      Dialogos.Controles(Of ComboBox)(f).First.SelectedValue = taller.id
                                                                                      Dialogos.Pulsar(f)
                                                                                  End Sub)
                                 Dialogos.Responder(Of modEntidad.DlgCliente)(Sub(f)
                                                                                  ' DlgCliente hands back its client through Tag, with
                                                                                  ' DialogResult OK meaning the choice was accepted.
                                                                                  f.Tag = cli
                                                                                  f.DialogResult = DialogResult.OK
                                                                              End Sub)
                                 ' The responders are registered before Durante runs the entries,
                                 ' because the workshop and customer entries open their dialogs
                                 ' while they run.
                                 Dialogos.Durante(Sub()
                                                      ' Each of the six entries is opened, checked and
                                                      ' closed before the next one. DoEvents lets a form
                                                      ' finish showing before Visible and MdiParent are
                                                      ' read.
                                                      For Each entrada In {"Órdenes de trabajo", "Órdenes de trabajo de un taller", "Órdenes de trabajo de un cliente", "Buscar órdenes de trabajo", "Envíos de órdenes de trabajo", "Fornituras"}
                                                          Dim f = DelMenu(menu, entrada)
                                                          Application.DoEvents()
                                                          Assert.True(f.Visible)
                                                          Assert.Same(menu, f.MdiParent)
                                                          f.Close()
                                                      Next
                                                  End Sub)
                                 menu.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaVistaGeneralListaLasOrdenesIngresadas()
        Sesion.EnTransaccion(Sub(trn)
                                 ' Selecting it shows its detail.
                                 Dim f = Vista(OrdenNueva(trn).Orden.nro_orden)
                                 Assert.StartsWith("Orden ingresada", Hallar(Of Label)(f, "lblTitOrden").Text)
                                 ' The first row of the product detail is the customer's item
                                 ' created by OrdenNueva.
                                 Assert.Equal("Reloj del cliente", CType(Hallar(Of DataGridView)(f, "dgvProdOrden").Rows(0).DataBoundItem, orden_producto_stk).Producto_stk.Producto.descripcion)
                                 f.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElNumeroTecleadoUbicaLaOrdenEnLaGrilla()
        Sesion.EnTransaccion(Sub(trn)
                                 ' A second order is created first, so the grid has more than one
                                 ' row and locating by number actually has to choose.
                                 OrdenNueva(trn)
                                 Dim nro = OrdenNueva(trn).Orden.nro_orden
                                 Dim f As New FrmAdmOrdenesTrabajo
                                 f.Show()
                                 Invocar(f, "lklEstadoOrden_LinkClicked", Hallar(Of LinkLabel)(f, "lklIngresada"), Nothing)
                                 ' Only the last six characters are typed. For "T-1a2b3c4d" that
                                 ' is "3c4d" preceded by "2b", the tail of the number, and it must
                                 ' still find the full order.
                                 Hallar(Of TextBox)(f, "txtNroOrden").Text = nro.Substring(nro.Length - 6)
                                 ' The handler is called directly with Enter as the key, since it
                                 ' is reachable without reflection. No sender is needed for the
                                 ' lookup.
                                 f.txtNroOrden_KeyPress(Nothing, New KeyPressEventArgs(ChrW(Keys.Enter)))
                                 Assert.Equal(nro, CType(Hallar(Of DataGridView)(f, "dgvOrdenes").CurrentRow.DataBoundItem, orden).nro_orden)
                                 f.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub EnviarALogisticaTomaLasOrdenesDeFrmTratarOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim id = OrdenNueva(trn).Orden.id
                                 Dim frm = Tratar("EN LOGISTICA")
                                 Dim bgs = CType(Campo(frm, "bgsOrdenes"), BindingSource)
                                 ' Setting Position to the order's index makes it the current item
                                 ' that AgregarOrden takes.
                                 bgs.Position = Ofrecidas(frm).FindIndex(Function(o) o.id = id)
                                 Invocar(frm, "AgregarOrden", Nothing, Nothing)
                                 ' Taken, put back, taken again by its number.
                                 Invocar(frm, "QuitarOrden", Nothing, Nothing)
                                 Hallar(Of TextBox)(frm, "txtNroOrden").Text = Cargar(id).nro_orden
                                 ' ChrW(13) is the carriage return that Enter produces, which
                                 ' makes the handler look up the typed number.
                                 Invocar(frm, "TxtNroOrdenKeyPress", Nothing, New KeyPressEventArgs(ChrW(13)))
                                 ' Accepting puts the taken orders into the form's Tag. Only this
                                 ' one order is expected there.
                                 Invocar(frm, "BtnAceptarClick", Nothing, Nothing)
                                 Dim lst = CType(frm.Tag, IList).Cast(Of orden).ToList
                                 Assert.Equal(id, lst.Single.id)
                                 ' What ClsOrdenesTrabajo.OrdenesALogistica does for each order, on this transaction.
                                 Dim s As New ClsServicios With {.lst_Orden = lst}
                                 For Each o In s.lst_Orden
                                     s.Orden = o
                                     s.PersistirOrden(False, Date.MinValue)
                                     s.CambiarEstadoOrden("EN LOGISTICA", False, Nothing, Nothing)
                                 Next
                                 Assert.Equal("EN LOGISTICA", Cargar(id).v_Estado)
                                 ' A newly loaded FrmTratarOrden no longer offers the order once
                                 ' it is EN LOGISTICA.
                                 Assert.DoesNotContain(id, Ofrecidas(Tratar("EN LOGISTICA")).Select(Function(o) o.id))
                             End Sub)
    End Sub

    <Fact>
    Public Sub FrmTratarOrdenNoOfreceLaOrdenDeOtraSucursal()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The second branch is inserted inside the transaction, so it
                                 ' exists only for this test.
                                 Dim otra As New sucursal With {.nombre = "Otra", .nro = 99}
                                 otra.Insert(Sesion.Conn, trn)
                                 Dim aqui = OrdenNueva(trn).Orden.id
                                 Dim alla = Cargar(OrdenNueva(trn).Orden.id)
                                 ' The order's last line is at the other sucursal (sent there).
                                 Dim linea = alla.vUltimaLinea
                                 ' Moving only the last line's branch is enough to take the order
                                 ' away from this branch's offer. The other order, left untouched,
                                 ' is still offered.
                                 linea.sucursal_id = otra.id
                                 linea.Update(Sesion.Conn, trn)
                                 Dim ids = Ofrecidas(Tratar("EN LOGISTICA")).Select(Function(o) o.id).ToList
                                 Assert.Contains(aqui, ids)
                                 Assert.DoesNotContain(alla.id, ids)
                                 ' TransicionPermitida is also asked directly with both numeric
                                 ' arguments at 0, and refuses the move.
                                 Assert.False(Cargar(alla.id).TransicionPermitida("EN LOGISTICA", 0, 0))
                             End Sub)
    End Sub

    <Fact>
    Public Sub FrmTratarOrdenNoOfreceUnaOrdenQueNoEstaEnCondiciones()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim ingresada = OrdenNueva(trn).Orden.id
                                 Dim suspendida = OrdenNueva(trn).Orden
                                 ' Setting anulado and updating the row is how these tests suspend
                                 ' an order.
                                 suspendida.anulado = True
                                 suspendida.Update(Sesion.Conn, trn)
                                 ' An order just entered is not yet to be delivered, nor received from a workshop.
                                 Assert.DoesNotContain(ingresada, Ofrecidas(Tratar("ENTREGADA")).Select(Function(o) o.id))
                                 Assert.DoesNotContain(ingresada, Ofrecidas(Tratar("RECIBIDA")).Select(Function(o) o.id))
                                 ' A suspended order is offered for nothing.
                                 Assert.DoesNotContain(suspendida.id, Ofrecidas(Tratar("EN LOGISTICA")).Select(Function(o) o.id))
                                 ' The just-entered order is still offered for EN LOGISTICA, which
                                 ' shows the exclusions above come from each order's condition and
                                 ' not from an empty list.
                                 Assert.Contains(ingresada, Ofrecidas(Tratar("EN LOGISTICA")).Select(Function(o) o.id))
                             End Sub)
    End Sub

    <Fact>
    Public Sub SinLaAutorizacionUnUsuarioNoEnviaOrdenesALogistica()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The login takes "ot" plus eight hex characters, so the user is
                                 ' new and has no permissions yet.
                                 Dim usu As New usuario With {.login = "ot" & Guid.NewGuid.ToString("N").Substring(0, 8), .nombre = "Sin", .apellido = "Permiso"}
                                 usu.Insert(Sesion.Conn, trn)
                                 ' The lookup the state change asks first (it creates the authorisation where missing); without it, FrmAutorizar is asked.
                                 Assert.False(usuario_autorizado.EstaAutorizado("ENVIAR ORDEN A LOGISTICA", "", usu.id))
                                 ' The permission is granted by inserting a usuario_permiso row.
                                 ' Its permiso id is chosen by name through INSERT … SELECT; if no
                                 ' permiso of that name existed, nothing would be inserted.
                                 Using cmd As New MySqlCommand("INSERT INTO usuario_permiso (usuario_id, permiso_id) SELECT @u, id FROM permiso WHERE nombre = @n", Sesion.Conn, trn)
                                     cmd.Parameters.AddWithValue("@u", usu.id)
                                     cmd.Parameters.AddWithValue("@n", "ENVIAR ORDEN A LOGISTICA")
                                     cmd.ExecuteNonQuery()
                                 End Using
                                 ' The same lookup now answers True, so the earlier False came
                                 ' from the missing permission alone.
                                 Assert.True(usuario_autorizado.EstaAutorizado("ENVIAR ORDEN A LOGISTICA", "", usu.id))
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElMecanicoElegidoQuedaAsignadoALosTrabajosMarcados()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rol As New rol With {.nombre = "MECANICO OT"}
                                 rol.Insert(Sesion.Conn, trn)
                                 ' The ROL MECANICO parameter is pointed at the new role, so only
                                 ' members of that role count as mechanics.
                                 FijarParametro("ROL MECANICO", CStr(rol.id), trn)
                                 Dim mecanico As New usuario With {.login = "m" & Guid.NewGuid.ToString("N").Substring(0, 8), .nombre = "Mario", .apellido = "Mecanico"}
                                 mecanico.Insert(Sesion.Conn, trn)
                                 ' Only the first user joins the role. The second stays outside
                                 ' it, to show that the combo filters by role.
                                 Call New usuario_rol With {.usuario_id = mecanico.id, .rol_id = rol.id}.Insert(Sesion.Conn, trn)
                                 Dim otro As New usuario With {.login = "a" & Guid.NewGuid.ToString("N").Substring(0, 8), .nombre = "Ana", .apellido = "Asignada"}
                                 otro.Insert(Sesion.Conn, trn)
                                 With ClsEnumerados.Instancia
                                     ' Roles and the branch's users are cleared here and again in
                                     ' Finally, so this test's role and users don't stay in the
                                     ' shared instance after the transaction.
                                     .Roles = Nothing : .lst_UsuariosSucursal = Nothing
                                 End With
                                 Try
                                     Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                     ' Two more works of the same price: one already Ana's, one voided.
                                     Dim deAna As New orden_trabajo With {.trabajo_precio_id = o.lst_OrdenTrabajo.Single.trabajo_precio_id, .usuario_id = otro.id}
                                     Dim anulado As New orden_trabajo With {.trabajo_precio_id = deAna.trabajo_precio_id, .anulado = ClsMain.FechaHoy}
                                     o.lst_OrdenTrabajo.AddRange({deAna, anulado})
                                     Dim frm As New FrmTrabajosUsuario(o)
                                     frm.Show()
                                     Dim cbx = Hallar(Of ComboBox)(frm, "cbxUsuario")
                                     ' The combo's data source holds exactly the mechanic, not the
                                     ' second user.
                                     Assert.Equal({mecanico.id}, CType(cbx.DataSource, List(Of usuario)).Select(Function(u) u.id))
                                     ' The order's works, not voided, are offered: the unassigned one ticked.
                                     Dim clb = Hallar(Of CheckedListBox)(frm, "clbTrabajos")
                                     ' Of the three works, the voided one is left out, so two are
                                     ' listed. Only the unassigned original is ticked.
                                     Assert.Equal(2, clb.Items.Count)
                                     Assert.Equal(1, clb.CheckedItems.Count)
                                     Invocar(frm, "btnAsignar_Click", Nothing, EventArgs.Empty)
                                     ' After Asignar, only the ticked work gets the mechanic's id.
                                     ' The work that already had a user keeps it, and the voided
                                     ' one stays at 0.
                                     Assert.Equal(mecanico.id, o.lst_OrdenTrabajo(0).usuario_id)
                                     Assert.Equal({otro.id, 0}, {deAna.usuario_id, anulado.usuario_id})
                                     ' Assigning clears the ticks.
                                     Assert.Equal(0, clb.CheckedItems.Count)
                                     frm.Close()
                                 Finally
                                     With ClsEnumerados.Instancia
                                         .Roles = Nothing : .lst_UsuariosSucursal = Nothing
                                     End With
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElTrabajoArrastradoAlEnvioQuedaEnElEnvio()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim taller As New proveedor With {.razon_social = "Taller Arrastre", .fnombre = "Taller Arrastre"}
                                 ' The workshop is inserted inside the transaction and passed to
                                 ' the form along with the "ENVIADA" state.
                                 taller.Insert(Sesion.Conn, trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 Dim frm As New FrmEnvioOrden(o, taller, "ENVIADA")
                                 frm.Show()
                                 Dim sinAsignar = Hallar(Of Telerik.WinControls.UI.RadListControl)(frm, "rlcTrabajos")
                                 ' The shipment list is the first RadListControl inside the single
                                 ' Panel within pnlEnvios. Single fails if pnlEnvios holds more
                                 ' than one panel.
                                 Dim envio = CType(frm.Controls.Find("pnlEnvios", True).Single.Controls.OfType(Of Panel).Single.Controls.OfType(Of Telerik.WinControls.UI.RadListControl).First, Telerik.WinControls.UI.RadListControl)
                                 Dim dd = CType(Campo(frm, "ddTrabajos"), RadItemDragDropManager)
                                 ' Mover returns True when the drag is accepted. The unassigned
                                 ' list is then empty, because its only item was the order's
                                 ' single job.
                                 Assert.True(dd.Mover(sinAsignar.Items.Single, envio))
                                 Assert.Equal(0, sinAsignar.Items.Count)
                                 Invocar(frm, "btnAceptar_Click", Nothing, Nothing)
                                 Assert.Equal(DialogResult.OK, frm.DialogResult)
                                 ' The shipment's new line has no id yet; it only exists in the
                                 ' order in Tag and is not yet saved.
                                 Dim linea = CType(frm.Tag, orden).lst_OrdenLinea.Single(Function(l) l.id = 0)
                                 Assert.Equal(taller.id, linea.proveedor_id)
                                 ' Among that line's extraordinary rows, the one marked "N" points
                                 ' at the job that was dragged.
                                 Assert.Equal(o.lst_OrdenTrabajo.Single.id, linea.lst_orden_extraordinaria.Single(Function(x) x.EstadoFila = "N").orden_trabajo_id)
                                 frm.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaNuevaOrdenDelClientePideUnTrabajoYFechasEnOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli As New cliente With {.nombre = "Ines", .apellido = "Nueva"}
                                 cli.Insert(Sesion.Conn, trn)
                                 ' The parameter sets the gap between the customer's date and the
                                 ' workshop's date at 2 days.
                                 FijarParametro("ORDEN_TRABAJO_DIFERENCIA_FECHA_CLIENTE_TALLER", "2", trn)
                                 ' As the customer view's Nueva Orden opens it.
                                 Dim frm As New FrmOrden(cli)
                                 frm.Show()
                                 ' The workshop's date follows the customer's, by the parameter's days.
                                 Hallar(Of DateTimePicker)(frm, "dtpCliente").Value = ClsMain.FechaHoy.AddDays(10)
                                 Assert.Equal(ClsMain.FechaHoy.AddDays(8), Hallar(Of DateTimePicker)(frm, "dtpTrabajo").Value.Date)
                                 Assert.StartsWith("Nueva Orden de Trabajo del cliente", frm.Text)
                                 Dim args As New ComponentModel.CancelEventArgs
                                 ' With no job in the grid, validation cancels. Adding one job
                                 ' marked "N" lets it pass.
                                 Invocar(frm, "dgvTrabajosOrden_Validating", Nothing, args)
                                 Assert.True(args.Cancel)
                                 Dim cls = CType(Campo(frm, "Cls"), ClsServicios)
                                 cls.Orden.lst_OrdenTrabajo.Add(New orden_trabajo With {.EstadoFila = "N"})
                                 args = New ComponentModel.CancelEventArgs
                                 Invocar(frm, "dgvTrabajosOrden_Validating", Nothing, args)
                                 Assert.False(args.Cancel)
                                 ' The workshop's date may not come after the customer's.
                                 Hallar(Of DateTimePicker)(frm, "dtpTrabajo").Value = Hallar(Of DateTimePicker)(frm, "dtpCliente").Value.AddDays(2)
                                 args = New ComponentModel.CancelEventArgs
                                 Invocar(frm, "dtpFechas_Validating", Nothing, args)
                                 Assert.True(args.Cancel)
                                 ' The time spent on the order, logged when it is saved.
                                 frm.GetType.GetField("SegundosTimer", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, 3725)
                                 Assert.Equal("01:02:05", Invocar(frm, "ConvertirSegundosACadena"))
                                 frm.Close()
                                 ' Closing the form leaves the usage timer disabled.
                                 Assert.False(CType(Campo(frm, "tmrUsoOrden"), Timer).Enabled)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ModificarLaOrdenNoCambiaElCostoQueLaListaNoDejaCambiar()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 ' As Modificar opens it.
                                 Dim frm As New FrmOrden(o, False)
                                 frm.Show()
                                 ' The box shows what follows the last dash of the stored number.
                                 Assert.Equal(o.nro_orden.Substring(o.nro_orden.LastIndexOf("-") + 1), Hallar(Of TextBox)(frm, "txtNroOrden").Text)
                                 Dim grilla = Hallar(Of DataGridView)(frm, "dgvTrabajosOrden")
                                 Assert.Equal(1, grilla.Rows.Count)
                                 ' A current cell must be set so that F2 applies to this job.
                                 grilla.CurrentCell = grilla.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                                 ' F2 assigns the cost only of a job whose price is marked COSTO MODIFICABLE: this one is not, so nothing is asked.
                                 Invocar(frm, "dgv_KeyDown", grilla, New KeyEventArgs(Keys.F2))
                                 ' The cost stays at the 100 OrdenNueva gave it.
                                 Assert.Equal(100D, o.lst_OrdenTrabajo.Single.costo_pactado)
                                 Assert.False(CType(Campo(frm, "btnTrabModifCosto"), ToolStripMenuItem).Enabled)
                                 Invocar(frm, "btnCancelar_Click", Nothing, EventArgs.Empty)
                                 ' Cancelar closes with DialogResult.Cancel, so whoever opened the
                                 ' form gets the order back as it was.
                                 Assert.Equal(DialogResult.Cancel, frm.DialogResult)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElMaterialSeAgregaConSuImporte()
        Sesion.EnTransaccion(Sub(trn)
                                 ' Material price 100. The utilidad row below applies from a
                                 ' quantity of 0 up, with 2.
                                 Dim mat As New material With {.material = "Oro 18k OT", .tipo = "METAL", .aplica_a = "ORDEN TRABAJO", .precio = 100}
                                 mat.Insert(Sesion.Conn, trn)
                                 Call New material_utilidad With {.material_id = mat.id, .cantidad_desde = 0, .utilidad = 2}.Insert(Sesion.Conn, trn)
                                 ' lstMaterial is cleared here and again in Finally, so the
                                 ' dialog's list includes the material of this transaction, and
                                 ' the cache doesn't keep it afterwards.
                                 ClsEnumerados.Instancia.lstMaterial = Nothing
                                 Try
                                     ' As FrmOrden's add-material button opens it.
                                     Dim dlg As New DlgOrdenMaterial(Nothing)
                                     dlg.Show()
                                     Hallar(Of ComboBox)(dlg, "cbxMateriales").SelectedValue = mat.id
                                     Hallar(Of ComboBox)(dlg, "cbxPertenece").Text = "TALLER"
                                     Hallar(Of TextBox)(dlg, "txtCantidad").Text = "3"
                                     Invocar(dlg, "btnAceptar_Click", Nothing, EventArgs.Empty)
                                     Dim om = CType(dlg.Tag, orden_material)
                                     Assert.Equal(mat.id, om.material_id)
                                     Assert.Equal(3D, om.cantidad)
                                     ' The expected amount comes from
                                     ' orden_material.CalcularPrecio with the material price,
                                     ' quantity 3 and utilidad 2, so the test checks that the
                                     ' dialog uses the same rule rather than a fixed figure.
                                     Assert.Equal(orden_material.CalcularPrecio(mat.v_Precio, 3, 2), om.importe)
                                 Finally
                                     ClsEnumerados.Instancia.lstMaterial = Nothing
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaFornituraGuardadaSeEligeEnElDialogo()
        Sesion.EnTransaccion(Sub(trn)
                                 ' What DlgFornituras' Guardar saves, on this transaction.
                                 Dim s As New ClsServicios
                                 ' The fornitura is saved through PersistFornitura with "N", as
                                 ' DlgFornituras saves it, not through a bare Insert.
                                 s.Fornitura = New fornitura With {.descripcion = "Corona OT", .costo = 5, .precio = 12, .EstadoFila = "N"}
                                 s.PersistirFornitura()
                                 ' The fornitura cache is cleared before and after, so the dialog
                                 ' grid includes the new row and the cache doesn't keep it later.
                                 ClsEnumerados.Instancia.lstFornituras = Nothing
                                 Try
                                     Dim dlg As New DlgFornituras
                                     dlg.Show()
                                     Dim grilla = Hallar(Of DataGridView)(dlg, "dgvFornituras")
                                     ' The row is chosen by the id PersistirFornitura gave the
                                     ' fornitura.
                                     Dim fila = grilla.Rows.Cast(Of DataGridViewRow).Single(Function(r) CType(r.DataBoundItem, fornitura).id = s.Fornitura.id)
                                     grilla.CurrentCell = fila.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                                     Invocar(dlg, "btnAceptar_Click", Nothing, EventArgs.Empty)
                                     Assert.Equal("Corona OT", CType(dlg.Tag, fornitura).descripcion)
                                     Assert.Equal(DialogResult.OK, dlg.DialogResult)
                                 Finally
                                     ClsEnumerados.Instancia.lstFornituras = Nothing
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElDepositoDeLaOrdenSeEligeOQuedaElDeSiempre()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = OrdenNueva(trn).Orden
                                 Dim deps = {"A", "B"}.Select(Function(n)
                                                                  ' Both deposits share nro_deposito 7 and the
                                                                  ' session's branch. Only the name tells them apart.
                                                                  Dim d As New deposito With {.nombre = "Dep " & n, .nro_deposito = 7, .sucursal_id = Suc()}
                                                                  d.Insert(Sesion.Conn, trn)
                                                                  Return d
                                                              End Function).ToList
                                 ' As FrmTratarOrden opens it for an order it takes, with the order's default deposit.
                                 Dim frm As New FrmDepositoOrden(o, deps, deps(1))
                                 frm.Show()
                                 ' Assert.Same checks identity: the combo holds the very objects
                                 ' passed in and preselects the default one.
                                 Assert.Same(deps(1), Hallar(Of ComboBox)(frm, "cbxDeposito").SelectedItem)
                                 Hallar(Of CheckBox)(frm, "chkUsarPorDefecto").Checked = True
                                 Invocar(frm, "btnAceptar_Click", Nothing, EventArgs.Empty)
                                 ' Accepting with the default kept returns that same object in
                                 ' Tag, and UsarPorDefecto reflects the ticked box.
                                 Assert.Same(deps(1), frm.Tag)
                                 Assert.True(frm.UsarPorDefecto)
                             End Sub)
    End Sub

    <Fact>
    Public Sub RegistrarOperacionManualLaEscribeEnElLog()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = OrdenNueva(trn).Orden
                                 Dim frm As New FrmLog(o)
                                 ' Registrar needs no shown form: it saves the log and sets
                                 ' DialogResult and Tag by itself.
                                 frm.Registrar("Se cambió la malla")
                                 Assert.Equal(DialogResult.OK, frm.DialogResult)
                                 ' The row is read back by the id in the log returned through Tag,
                                 ' so the assertions check what was stored, not the object in
                                 ' memory.
                                 Dim leido = EntidadBase.Lista(Of log)("WHERE t.id = @p0", Sesion.Conn, CType(frm.Tag, log).id).Single
                                 Assert.Equal("OPERACION MANUAL", leido.accion)
                                 Assert.Equal(o.id, leido.registro_id)
                                 Assert.Equal("Se cambió la malla", leido.log)
                             End Sub)
    End Sub

    <Fact>
    Public Sub BuscarOrdenesDelMenuMuestraTodosLosEstadosEImprimeLaElegida()
        Sesion.EnTransaccion(Sub(trn)
                                 ' Two orders are needed: one left INGRESADA and one moved to EN
                                 ' LOGISTICA, so the state filter has something to remove.
                                 Dim ingresada = OrdenNueva(trn).Orden
                                 Dim o = Pasar(OrdenNueva(trn).Orden.id, "EN LOGISTICA")
                                 Dim menu As New MenuPrincipal
                                 menu.Show()
                                 ' DelMenu opens the search dialog from the menu, so it lives
                                 ' inside the main window like the report it prints.
                                 Dim dlg = DelMenu(menu, "Buscar órdenes de trabajo")
                                 ' By date of entry (the link's third mode); the state box starts on TODAS.
                                 Invocar(dlg, "lklFecha_LinkClicked", Hallar(Of LinkLabel)(dlg, "lklFecha"), Nothing)
                                 Invocar(dlg, "btnBuscar_Click", Nothing, EventArgs.Empty)
                                 Dim grilla = Hallar(Of DataGridView)(dlg, "dgvOrdenes")
                                 ' ids is a function, not a list, so each call reads the grid as
                                 ' it stands after the latest filter change.
                                 Dim ids = Function() grilla.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, orden).id).ToList
                                 Assert.Equal("TODAS", Hallar(Of ComboBox)(dlg, "cbxEstado").Text)
                                 Assert.Contains(ingresada.id, ids())
                                 Assert.Contains(o.id, ids())
                                 ' Changing the selected state filters again without another
                                 ' Buscar: the EN LOGISTICA order leaves the grid at once.
                                 Hallar(Of ComboBox)(dlg, "cbxEstado").SelectedItem = "INGRESADA"
                                 Assert.DoesNotContain(o.id, ids())
                                 Hallar(Of ComboBox)(dlg, "cbxEstado").SelectedItem = "TODAS"
                                 ' Typing the number filters in memory; the row's menu prints inside the main window.
                                 Hallar(Of TextBox)(dlg, "txtNroOrden").Text = o.nro_orden
                                 ' The typed full number leaves exactly one row, the EN LOGISTICA
                                 ' order.
                                 Assert.Equal(o.id, ids().Single)
                                 grilla.Rows(0).Selected = True
                                 ' Running the Opening handler with a selected row is what enables
                                 ' Imprimir. Its first sub-item prints the order.
                                 Invocar(dlg, "ContextMenuStrip1_Opening", Nothing, New ComponentModel.CancelEventArgs)
                                 Dim imprimir = CType(Campo(dlg, "ImprimirToolStripMenuItem"), ToolStripMenuItem)
                                 Assert.True(imprimir.Enabled)
                                 imprimir.DropDownItems(0).PerformClick()
                                 Assert.Same(menu, Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Last.MdiParent)
                                 Assert.Contains("Orden de trabajo Nº " & o.nro_orden, Impreso())
                                 ' Aceptar returns the selected orders in Tag as a List of orden.
                                 Invocar(dlg, "btnAceptar_Click", Nothing, EventArgs.Empty)
                                 Assert.Equal(o.id, CType(dlg.Tag, List(Of orden)).Single.id)
                                 menu.Close()
                             End Sub)
    End Sub

    ''' <summary>A new order sent to the workshop and received from it (the body of FrmTratarOrden's batch, on this transaction).</summary>
    Private Shared Function OrdenRecibidaDelTaller(trn As MySqlTransaction, taller As proveedor) As Integer
        ' The loop's second pass starts from a fresh Cargar, so the reception sees the state
        ' stored by the send.
        Dim id = OrdenNueva(trn).Orden.id
        For Each estado In {"ENVIADA", "RECIBIDA"}
            Dim s As New ClsServicios With {.Proveedor = taller, .Orden = Cargar(id)}
            ' AdecuarEnvio runs for ENVIADA and AdecuarRecepcion for RECIBIDA. Either returning
            ' False fails the test before anything is saved.
            Assert.True(If(estado = "ENVIADA", s.AdecuarEnvio(), s.AdecuarRecepcion()))
            s.PersistirOrden(False, Date.MinValue)
            ' The workshop goes both into ClsServicios and into the state change, as the batch
            ' passes it.
            s.CambiarEstadoOrden(estado, False, taller, Nothing)
        Next
        Return id
    End Function

    <Fact>
    Public Sub LosEnviosATallerSeListanConSuRecepcion()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim taller As New proveedor With {.razon_social = "Taller Envios", .fnombre = "Taller Envios"}
                                 taller.Insert(Sesion.Conn, trn)
                                 Dim id = OrdenRecibidaDelTaller(trn, taller)
                                 ' The workshop's FrmAdmEnviosOT searches on opening; the reception filter narrows what it found.
                                 Dim frm As New FrmAdmEnviosOT(taller)
                                 frm.Show()
                                 Dim grilla = Hallar(Of DataGridView)(frm, "dgvEnvios")
                                 ' Setting the current cell on row 0 makes that shipment current,
                                 ' which getLineasEnvio reads.
                                 grilla.CurrentCell = grilla.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                                 Dim envio = frm.getLineasEnvio.Single
                                 ' The shipment line stays ENVIADA, while its reception line
                                 ' carries RECIBIDA.
                                 Assert.Equal({"ENVIADA", "RECIBIDA"}, {envio.estado, envio.vOrdenLineaRecepcion.estado})
                                 Assert.Equal(id, envio.orden_id)
                                 ' PENDIENTE keeps only shipments not yet received. The single
                                 ' shipment was received, so the grid empties.
                                 Hallar(Of ComboBox)(frm, "cbxRecepcion").SelectedValue = "PENDIENTE"
                                 Assert.Equal(0, grilla.Rows.Count)
                                 frm.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaVistaDelTallerMuestraLoRecibidoAFacturar()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim taller As New proveedor With {.razon_social = "Taller Factura", .fnombre = "Taller Factura"}
                                 taller.Insert(Sesion.Conn, trn)
                                 ' The order comes from OrdenRecibidaDelTaller, which sends it to
                                 ' the workshop and receives it back.
                                 Dim o = Cargar(OrdenRecibidaDelTaller(trn, taller))
                                 ' As the workshop view's Trabajos y Materiales a Facturar opens it.
                                 Dim dlg As New DlgTrabajosMateriales(o, taller)
                                 dlg.Show()
                                 Dim clb = Hallar(Of CheckedListBox)(dlg, "clbTrabajos")
                                 ' The single received job starts ticked.
                                 Assert.Equal(o.lst_OrdenTrabajo.Single.id, CType(clb.CheckedItems.Cast(Of Object).Single, orden_trabajo).id)
                                 ' The expected text is built with ToString("N2") on 100, so it
                                 ' follows the current culture's number format, as the list's text
                                 ' does.
                                 Assert.Equal("Cambio de pila: " & 100D.ToString("N2"), clb.GetItemText(clb.Items(0)))
                                 Invocar(dlg, "btnAceptar_Click", Nothing, EventArgs.Empty)
                                 Assert.Equal(DialogResult.OK, dlg.DialogResult)
                                 ' Accepting keeps exactly the one ticked job in lst_OrdenTrabajo.
                                 Assert.Single(dlg.lst_OrdenTrabajo)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElEnvioListaCadaTrabajoConSuTextoYSuCosto()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim taller As New proveedor With {.razon_social = "Taller Lista", .fnombre = "Taller Lista"}
                                 taller.Insert(Sesion.Conn, trn)
                                 ' As the workshop view's lklEnvios opens it.
                                 Dim frm As New FrmEnvioOrden(Cargar(OrdenRecibidaDelTaller(trn, taller)), taller, "ENVIADA")
                                 frm.Show()
                                 ' The shipment's job list is found by the prefix of its control
                                 ' name, since the form may hold several lists.
                                 Dim envio = Dialogos.Controles(Of Telerik.WinControls.UI.RadListControl)(frm).First(Function(l) l.Name.StartsWith("rlcTrabajosEnvio"))
                                 Assert.Equal("Cambio de pila: " & 100D.ToString("N2"), envio.Items.Single.Text)
                                 frm.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElTallerDeLaBaseRecibeLaOrdenYLaDevuelve()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The workshop is the one already in the database whose fnombre
                                 ' is 'Taller'. Single requires exactly one such row.
                                 Dim taller = EntidadBase.Lista(Of proveedor)("WHERE t.fnombre = 'Taller'", Sesion.Conn).Single
                                 Dim id = OrdenNueva(trn).Orden.id
                                 For Each estado In {"ENVIADA", "RECIBIDA"}
                                     ' As the workshop view's Enviar/Recibir Órdenes open FrmTratarOrden (loaded, not shown), with the order taken.
                                     Dim frm As New FrmTratarOrden(estado, taller)
                                     Invocar(frm, "FrmTratarOrden_Load", frm, EventArgs.Empty)
                                     ' Both Load and Shown are run by reflection with the workshop
                                     ' given, before the order is taken, since the form is never
                                     ' shown.
                                     Invocar(frm, "FrmTratarOrden_Shown", frm, EventArgs.Empty)
                                     ' FindIndex gives −1 when the order is not offered, so the
                                     ' Position step would not select it.
                                     CType(Campo(frm, "bgsOrdenes"), BindingSource).Position = Ofrecidas(frm).FindIndex(Function(o) o.id = id)
                                     Invocar(frm, "AgregarOrden", Nothing, Nothing)
                                     Invocar(frm, "BtnAceptarClick", Nothing, Nothing)
                                     ' What ClsOrdenesTrabajo.OrdenesAProveedor / OrdenesDeProveedor do, on this transaction.
                                     Dim s As New ClsServicios With {.Orden = CType(frm.Tag, List(Of orden)).Single}
                                     s.PersistirOrden(False, Date.MinValue)
                                     s.CambiarEstadoOrden(estado, False, taller, Nothing)
                                     ' The item is in the workshop's deposit, then back in the service deposit; the slip lists the order.
                                     Dim ord = Cargar(id)
                                     Assert.Equal(estado, ord.v_Estado)
                                     ' After ENVIADA the unit's last movement is into the "Taller"
                                     ' deposit; after RECIBIDA it is into "Servicio Técnico".
                                     Assert.Equal(If(estado = "ENVIADA", "Taller", "Servicio Técnico"), ord.lst_OrdenProducto_stk.Single.Producto_stk.vUltimoMovimiento.Deposito.nombre)
                                     Dim rep As New modReportes.rptEnvRecepCompostura(ClsVariablesSesion.Instancia)
                                     ' The slip is loaded from the latest shipment line for
                                     ' ENVIADA and from the latest reception for RECIBIDA.
                                     rep.CargarDatos(If(estado = "ENVIADA", ord.v_lstOrdenLineaEnvios, ord.v_lstRecepciones).Last)
                                     Dim visor As New Telerik.ReportViewer.WinForms.ReportViewer With {.Report = rep}
                                     ' RefreshReport renders into the viewer's TextBox, whose
                                     ' lines the next assertion searches.
                                     visor.RefreshReport()
                                     Assert.Contains(visor.Controls.OfType(Of TextBox).Single.Lines, Function(l) l.StartsWith("OT Nº " & ord.nro_orden))
                                 Next
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElFiltroDeSucursalQuitaLasOrdenesDeLaPropia()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim nro = OrdenNueva(trn).Orden.nro_orden
                                 Dim f = Vista(nro)
                                 Dim chk = Hallar(Of CheckBox)(f, "chkOrdenSuc")
                                 ' With the box ticked, the own branch's orders leave the grid.
                                 ' Unticking brings the order back, so the filter is reversible
                                 ' without another search.
                                 chk.Checked = True
                                 Assert.DoesNotContain(Filas(f), Function(r) CType(r.DataBoundItem, orden).nro_orden = nro)
                                 chk.Checked = False
                                 Assert.Contains(Filas(f), Function(r) CType(r.DataBoundItem, orden).nro_orden = nro)
                                 f.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub LasFotosYLosDialogosDeLaOrdenSeAbrenJuntoALaLista()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = OrdenNueva(trn).Orden
                                 Dim f = Vista(o.nro_orden)
                                 ' Button1 opens the pictures window. It is closed at once, and
                                 ' Single fails if none or more than one opened.
                                 Invocar(f, "Button1_Click", Nothing, EventArgs.Empty)
                                 Application.OpenForms.OfType(Of modImagenes.FrmImagenes).Single.Close()
                                 Invocar(f, "btnOrdDialogos_Click", Nothing, EventArgs.Empty)
                                 ' The dialogs window gets the order in its Tag.
                                 Assert.Equal(o.id, CType(Application.OpenForms.OfType(Of modComunicacion.FrmDialogos).Single.Tag, orden).id)
                                 ' A second click closes them.
                                 Invocar(f, "btnOrdDialogos_Click", Nothing, EventArgs.Empty)
                                 Assert.Empty(Application.OpenForms.OfType(Of modComunicacion.FrmDialogos))
                                 f.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub ReimprimirLaOrdenMuestraLaCopiaPedida()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = OrdenNueva(trn).Orden
                                 Dim menu As New MenuPrincipal
                                 menu.Show()
                                 ' The view opened from the main menu is reused, so the reports it
                                 ' prints open inside that same main window.
                                 Dim f = Vista(o.nro_orden, f:=DelMenu(menu, "Órdenes de trabajo"))
                                 Invocar(f, "btnImprOrden_Click", Nothing, EventArgs.Empty)
                                 Assert.Same(menu, Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Last.MdiParent)
                                 ' Impreso closes the viewer after reading, so each later print is
                                 ' read from its own new viewer.
                                 Dim texto = Impreso()
                                 Assert.Contains("Orden de trabajo Nº " & o.nro_orden, texto)
                                 ' Only the workshop copy prints "COPIA TALLER". The first print
                                 ' must not contain it.
                                 Assert.DoesNotContain("COPIA TALLER", texto)
                                 Invocar(f, "btnImprOrdCliTaller_Click", Nothing, EventArgs.Empty)
                                 Assert.Contains("COPIA TALLER", Impreso())
                                 ' The pickup receipt of the customer view.
                                 Invocar(f, "btnOrdConstanciaRetiro_Cli_Click", Nothing, EventArgs.Empty)
                                 Assert.Contains("CONSTANCIA DE RETIRO", Impreso())
                                 ' Modificar shows the order modally, its parent cleared first.
                                 Dialogos.Responder(Of FrmOrden)(Sub(d) Invocar(d, "btnCancelar_Click", Nothing, EventArgs.Empty))
                                 Dialogos.Durante(Sub() Invocar(f, "btnModificarOrd_Click", Nothing, EventArgs.Empty))
                                 menu.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaOrdenEnviadaAOtraSucursalSeRecibeAllaConSuRemito()
        ' The session object is kept so its branch can be switched, and aqui keeps the original
        ' branch to put back.
        Dim ses = Sesion.Abrir()
        Dim aqui = ses.Sucursal
        Sesion.EnTransaccion(Sub(trn)
                                 Dim otra As New sucursal With {.nombre = "Sucursal Remito", .nro = 98}
                                 otra.Insert(Sesion.Conn, trn)
                                 Dim id = OrdenNueva(trn).Orden.id
                                 ' What ClsOrdenesTrabajo.OrdenesASucursal / OrdenesDeSucursal do with the order FrmTratarOrden returns, on this transaction.
                                 Assert.Contains(id, Ofrecidas(Tratar("ENVIADA")).Select(Function(o) o.id))
                                 Dim envio = Pasar(id, "ENVIADA", otra).vUltimaLinea
                                 ' CObj turns both arrays into Object arrays, so Assert.Equal
                                 ' compares the state text and the branch id element by element.
                                 Assert.Equal({"ENVIADA", otra.id}, {envio.estado, CObj(envio.sucursal_id)})
                                 Vista(Cargar(id).nro_orden, "lklTransito").Close()
                                 ' Remito de Servicio.
                                 Invocar(New FrmAdmOrdenesTrabajo, "btnOrdImprimirRemitoX_Click", New ToolStripMenuItem With {.Tag = envio}, EventArgs.Empty)
                                 Assert.Contains("REMITO DE SERVICIO Nº " & envio.nro_comprobante, Impreso())
                                 ' The session is moved to the destination branch, because the
                                 ' reception is done there. The Finally puts back the original
                                 ' branch even when a step fails.
                                 ses.Sucursal = otra
                                 Try
                                     ' What FrmTratarOrden("RECIBIDA") offers once the origin branch is picked.
                                     Assert.True(Cargar(id).TransicionPermitida("RECIBIDA", 0, aqui.id))
                                     Pasar(id, "RECIBIDA", otra)
                                 Finally
                                     ses.Sucursal = aqui
                                 End Try
                                 Dim recep = Cargar(id).vUltimaLinea
                                 ' The reception line sits at the destination branch and records
                                 ' the original branch as its origin.
                                 Assert.Equal({"RECIBIDA", otra.id, aqui.id}, {recep.estado, CObj(recep.sucursal_id), CObj(recep.sucursal_origen_id)})
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElMenuDeLaOrdenOfreceDeshacerSuEstadoYLevantarLaSuspension()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Pasar(OrdenNueva(trn).Orden.id, "EN LOGISTICA")
                                 ' The order is now listed under lklLogistica, not under the
                                 ' default lklIngresada link.
                                 Dim f = Vista(o.nro_orden, "lklLogistica")
                                 ' item reads a menu entry by field name each time, so the texts
                                 ' checked are those set by the latest Opening.
                                 Dim item = Function(n As String) CType(Campo(f, n), ToolStripMenuItem)
                                 Invocar(f, "cmsOrdenes_Opening", Nothing, New ComponentModel.CancelEventArgs)
                                 Assert.True(item("btnDeshacerEstado").Available)
                                 ' Deshacer names the state it undoes, here EN LOGISTICA.
                                 Assert.Equal("Deshacer EN LOGISTICA", item("btnDeshacerEstado").Text)
                                 Assert.Equal("Suspender Servicio", item("btnAnularOrden").Text)
                                 ' Suspended meanwhile: the menu reads the order again.
                                 o.anulado = True
                                 o.Update(Sesion.Conn, trn)
                                 Invocar(f, "cmsOrdenes_Opening", Nothing, New ComponentModel.CancelEventArgs)
                                 Assert.Equal("Deshacer Suspensión de Servicio", item("btnAnularOrden").Text)
                                 ' A suspended order can't be modified.
                                 Assert.False(item("btnModificarOrd").Enabled)
                                 f.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub LosMenusDeLaOrdenOfrecenCerrarLoQueTieneAbierto()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = OrdenNueva(trn).Orden
                                 ' Each characteristic type maps to the field name of the menu
                                 ' that lists it.
                                 Dim menus As New Dictionary(Of String, String) From {{"ESTADO ORDEN PENDIENTE", "btnOrdSuspension"}, {"SITUACION ORDEN", "btnOrdSituacion"}, {"SUGERENCIA ORDEN", "btnOrdSugerencia"}, {"CONTROL DE CALIDAD ORDEN", "btnOrdControlCalidad"}}
                                 For Each tipo In menus.Keys
                                     Dim c As New caracteristica With {.descripcion = "Abierta " & tipo, .tipo = tipo, .activa = True}
                                     c.Insert(Sesion.Conn, trn)
                                     ' Each characteristic is opened on the order with a start
                                     ' time only, so it counts as open.
                                     Call New orden_caracteristica With {.orden_id = o.id, .caracteristica_id = c.id, .inicio = ClsMain.FechaHora}.Insert(Sesion.Conn, trn)
                                 Next
                                 Dim f = Vista(o.nro_orden)
                                 For Each par In menus
                                     Dim mnu = CType(Campo(f, par.Value), ToolStripMenuItem)
                                     ' The handler name is the field name plus "_DropDownOpening",
                                     ' and the menu is passed as sender.
                                     Invocar(f, par.Value & "_DropDownOpening", mnu, EventArgs.Empty)
                                     Dim textos = mnu.DropDownItems.OfType(Of ToolStripMenuItem).Select(Function(i) i.Text).ToList
                                     ' Suggestions are offered as "Quitar: " followed by the
                                     ' description; every other type as "Finalizar: " followed by
                                     ' the description.
                                     Assert.Contains(If(par.Key = "SUGERENCIA ORDEN", "Quitar: ", "Finalizar: ") & "Abierta " & par.Key, textos)
                                 Next
                                 f.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElAvisoDeVencimientoGuardaLosDiasDeAnticipacion()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 ' With no notice days stored, the order is not flagged as
                                 ' expiring.
                                 Assert.False(o.vVenceCliente)
                                 ' What Aviso de Vencimiento› Cliente saves with the days FrmIngresar returns (the customer's date is 7 days away).
                                 o.setAdicional(orden.vNombreAdicVenceCli, 10)
                                 o.Update(Sesion.Conn, trn)
                                 o = Cargar(o.id)
                                 Assert.Equal(10, o.vAdicDiasVenceCli)
                                 Assert.True(o.vVenceCliente)
                             End Sub)
    End Sub

    <Fact>
    Public Sub CambiarClienteLlevaLaOrdenAlOtroYLoMarca()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 Dim otro As New cliente With {.nombre = "Luis", .apellido = "Nuevo"}
                                 otro.Insert(Sesion.Conn, trn)
                                 ' What Cambiar Cliente saves once DlgCliente and the motive are given, on this transaction.
                                 Dim cot As New ClsOrdenesTrabajo
                                 ' CaracteristicaCambioCliente builds one characteristic per order
                                 ' in the list. With a single order, Single takes it.
                                 Dim car = cot.CaracteristicaCambioCliente(New List(Of orden) From {o}, "Era de su hermano").Single
                                 cot.CambiarClienteOrden(o, otro, car)
                                 o = Cargar(o.id)
                                 Assert.Equal(otro.id, o.cliente_id)
                                 ' The stored characteristic is described as "CAMBIO DE CLIENTE",
                                 ' whatever motive text was given.
                                 Assert.Equal("CAMBIO DE CLIENTE", o.lst_OrdenCaracteristica.Single.Caracteristica.descripcion)
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaOrdenDelTallerPasaAListaSeEntregaYSeReingresa()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim taller = EntidadBase.Lista(Of proveedor)("WHERE t.fnombre = 'Taller'", Sesion.Conn).Single
                                 ' The order starts RECIBIDA from the workshop, which is what
                                 ' makes it eligible for LISTA PARA ENTREGA.
                                 Dim id = OrdenRecibidaDelTaller(trn, taller)
                                 ' Enviar a Listas: FrmTratarOrden takes the order (its works came back from the workshop).
                                 Dim frm = Tratar("LISTA PARA ENTREGA")
                                 CType(Campo(frm, "bgsOrdenes"), BindingSource).Position = Ofrecidas(frm).FindIndex(Function(o) o.id = id)
                                 Invocar(frm, "AgregarOrden", Nothing, Nothing)
                                 Invocar(frm, "BtnAceptarClick", Nothing, Nothing)
                                 Assert.Equal(id, CType(frm.Tag, List(Of orden)).Single.id)
                                 ' Pasar writes the state the form's order list led to, and the
                                 ' reload confirms it.
                                 Assert.Equal("LISTA PARA ENTREGA", Pasar(id, "LISTA PARA ENTREGA").v_Estado)
                                 Pasar(id, "ENTREGADA")
                                 ' The customer view offers Reingresar for the delivered order.
                                 Dim f = Vista(Cargar(id).nro_orden, "lklEntregada", New FrmAdmOrdenesTrabajo(Cargar(id).Cliente))
                                 ' The customer menu's Opening enables Reingresar only for a
                                 ' fitting order, here a delivered one.
                                 Invocar(f, "cmsOrdenes_Cli_Opening", Nothing, New ComponentModel.CancelEventArgs)
                                 Assert.True(CType(Campo(f, "btnReingresarOrden_Cli"), ToolStripMenuItem).Enabled)
                                 f.Close()
                                 Assert.Equal("REINGRESADA", Pasar(id, "REINGRESADA").v_Estado)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElServicioAgilConTallerReubicaElProductoEnElOrdenDeSusPasos()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim taller = EntidadBase.Lista(Of proveedor)("WHERE t.fnombre = 'Taller'", Sesion.Conn).Single
                                 Dim s As New ClsOrdenesTrabajo With {.Orden = Cargar(OrdenNueva(trn).Orden.id)}
                                 ' The list's Servicio Ágil with a workshop: enviada, recibida and lista para entrega (its deposit accepted), each step an egreso and an ingreso.
                                 Dialogos.Responder(Of modFunciones.FrmIngresar)(Sub(f) Dialogos.Pulsar(f))
                                 Dialogos.Durante(Sub() s.ServicioAgil(taller))
                                 Assert.Equal("LISTA PARA ENTREGA", Cargar(s.Orden.id).v_Estado)
                                 Dim enTiempo = Cargar(s.Orden.id).lst_OrdenProducto_stk.Single.Producto_stk.lst_Movimiento
                                 ' Movements sorted by id are in write order. The first is
                                 ' skipped, leaving only those written by Servicio Ágil.
                                 Dim movs = enTiempo.OrderBy(Function(m) m.id).Skip(1).ToList
                                 ' Three steps, each an egreso and an ingreso, give 3 × 2 = 6
                                 ' movements.
                                 Assert.Equal(6, movs.Count)
                                 ' Each ingreso one second after its egreso, and in time the movements follow the order they were written in.
                                 Assert.Equal({1.0, 1.0, 1.0}, {0, 2, 4}.Select(Function(i) (movs(i + 1).fechahora - movs(i).fechahora).TotalSeconds))
                                 ' The list's own order, skipping its first entry, must match the
                                 ' id order. This shows the timestamps sort the movements the way
                                 ' they were written.
                                 Assert.Equal(movs.Select(Function(m) m.id), enTiempo.Skip(1).Select(Function(m) m.id))
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElProductoPrestadoSaleConLaOrdenYSeReingresaASuDeposito()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep As New deposito With {.nombre = "Prestamos OT", .sucursal_id = Suc()}
                                 dep.Insert(Sesion.Conn, trn)
                                 ' The unit is placed in its own new deposit, so returning it
                                 ' there can be checked.
                                 Dim ps = Unidad(trn, dep)
                                 ' Préstamo: the unit DlgProducto_Stk returns, added as PRODUCTO_PRESTAMO.
                                 Dim o = Agregar(OrdenNueva(trn).Orden.id, New orden_producto_stk With {.Producto_stk = ps, .producto_stk_id = ps.id, .tipo = "PRODUCTO_PRESTAMO", .EstadoFila = "N"})
                                 Dim prestado = o.lst_OrdenProducto_stk.Single(Function(x) x.tipo = "PRODUCTO_PRESTAMO")
                                 ' Once attached to the order as a loan, the unit counts as lent
                                 ' and not yet returned, and isStock(0) answers False.
                                 Assert.True(prestado.PrestadoFaltaDevolver())
                                 Assert.False(prestado.Producto_stk.isStock(0))
                                 ' Lent an hour ago; the product menu's Reingresar, on this transaction.
                                 Using cmd As New MySqlCommand("UPDATE movimiento SET fechahora = fechahora - INTERVAL 1 HOUR WHERE producto_stk_id = @p", Sesion.Conn, trn)
                                     cmd.Parameters.AddWithValue("@p", ps.id)
                                     cmd.ExecuteNonQuery()
                                 End Using
                                 ' ClsOrdenesTrabajo gets both the order and the specific lent
                                 ' line to return.
                                 Dim cot As New ClsOrdenesTrabajo With {.Orden = o, .OrdenProductoStk = prestado}
                                 cot.ReingresarProductoPrestamo()
                                 Assert.False(prestado.PrestadoFaltaDevolver())
                                 ' After the return, the unit is no longer pending and is in stock
                                 ' in its original deposit.
                                 Assert.True(prestado.Producto_stk.isStock(dep))
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaFornituraRealReemplazaALaGenericaEnLaOrden()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim fornitura As New fornitura With {.descripcion = "Malla OT", .precio = 20}
                                 fornitura.Insert(Sesion.Conn, trn)
                                 ' The generic fornitura is added at a pactado price of 20, the
                                 ' same price the real unit gets below.
                                 Dim o = Agregar(OrdenNueva(trn).Orden.id, New orden_fornitura With {.fornitura_id = fornitura.id, .precio_pactado = 20, .EstadoFila = "N"})
                                 ' The real unit goes into the order's own deposit, where the
                                 ' replacement will take it from.
                                 Dim ps = Unidad(trn, o.v_Deposito)
                                 ' The fornitura selected in the list's detail is the one Fornitura Real replaces.
                                 Dim f = Vista(o.nro_orden)
                                 Dim grilla = Hallar(Of DataGridView)(f, "dgvFornituras")
                                 ' Making the fornitura row current is what sets
                                 ' cot.OrdenFornitura to that line.
                                 grilla.CurrentCell = grilla.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                                 Dim cot = CType(Campo(f, "Cls"), ClsOrdenesTrabajo)
                                 Assert.Equal(o.lst_OrdenFornitura.Single.id, cot.OrdenFornitura.id)
                                 ' The swap it makes once DlgProducto_Stk returns the unit at the same price, saved on this transaction.
                                 cot.OrdenFornitura.EstadoFila = "D"
                                 cot.Orden.lst_OrdenProducto_stk.Add(New orden_producto_stk With {.Producto_stk = ps, .producto_stk_id = ps.id, .precio_pactado = 20, .tipo = "FORNITURA", .EstadoFila = "N"})
                                 cot.PersistirFornituraReal()
                                 f.Close()
                                 o = Cargar(o.id)
                                 Assert.Empty(o.lst_OrdenFornitura)
                                 ' The unit's last movement belongs to a line of this order, so
                                 ' the swap moved it out with the order.
                                 Assert.Equal(o.id, o.lst_OrdenProducto_stk.Single(Function(x) x.tipo = "FORNITURA").Producto_stk.vUltimoMovimiento.Orden_linea.orden_id)
                             End Sub)
    End Sub

    <Fact>
    Public Sub QuitarElTrabajoQuitaSusFornituras()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 ' This fornitura is added on its own, with no link to the job.
                                 ' The assertions at the end check that it survives.
                                 Dim otra As New fornitura With {.descripcion = "Malla OT", .precio = 5}
                                 otra.Insert(Sesion.Conn, trn)
                                 o = Agregar(o.id, New orden_fornitura With {.fornitura_id = otra.id, .EstadoFila = "N"})
                                 Dim fornitura As New fornitura With {.descripcion = "Pila OT", .precio = 5}
                                 fornitura.Insert(Sesion.Conn, trn)
                                 ' The trabajo_fornitura row ties the job's price to "Pila OT".
                                 ' Removing a job of that price is meant to take one such
                                 ' fornitura with it.
                                 Call New trabajo_fornitura With {.trabajo_precio_id = o.lst_OrdenTrabajo.Single.trabajo_precio_id, .fornitura_id = fornitura.id}.Insert(Sesion.Conn, trn)
                                 o = Agregar(o.id, New orden_fornitura With {.fornitura_id = fornitura.id, .EstadoFila = "N"})
                                 ' A second saved work, the last row of the grid: the one removed (its fornitura the last row of its grid too).
                                 o.lst_OrdenTrabajo.Add(New orden_trabajo With {.trabajo_precio_id = o.lst_OrdenTrabajo(0).trabajo_precio_id, .EstadoFila = "N"})
                                 o.EstadoFila = "U"
                                 Call New ClsServicios With {.Orden = o}.PersistirOrden(False, Date.MinValue)
                                 o = Cargar(o.id)
                                 Dim frm As New FrmOrden(o, False)
                                 frm.Show()
                                 ' Fila selects row 1 of the fornitura grid before the job is
                                 ' removed.
                                 Fila(frm, "dgvFornituras", 1)
                                 Dim grilla = Hallar(Of DataGridView)(frm, "dgvTrabajosOrden")
                                 ' Row 1 is the second, newly saved job; it is made current so
                                 ' that Eliminar removes it.
                                 grilla.CurrentCell = grilla.Rows(1).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                                 Invocar(frm, "tsbEliminarTrabajo_Click", Nothing, EventArgs.Empty)
                                 Assert.Equal(1, grilla.Rows.Count)
                                 ' One job and one fornitura remain in the form: the "Pila OT"
                                 ' line went with the removed job.
                                 Assert.Equal(1, Hallar(Of DataGridView)(frm, "dgvFornituras").Rows.Count)
                                 ' What Guardar saves once FrmComunicacion is accepted, on this transaction.
                                 Dim cls = CType(Campo(frm, "Cls"), ClsServicios)
                                 cls.PersistirOrden(False, Date.MinValue)
                                 o = Cargar(o.id)
                                 Assert.Single(o.lst_OrdenTrabajo)
                                 ' The remaining fornitura is the unlinked "Malla OT". The linked
                                 ' one was the one removed.
                                 Assert.Equal(otra.id, o.lst_OrdenFornitura.Single.fornitura_id)
                                 frm.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub QuitarDosTrabajosIgualesQuitaLaFornituraDeCadaUno()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                 Dim fornitura As New fornitura With {.descripcion = "Pila OT", .precio = 5}
                                 fornitura.Insert(Sesion.Conn, trn)
                                 ' The link makes each job of this price carry one "Pila OT".
                                 Call New trabajo_fornitura With {.trabajo_precio_id = o.lst_OrdenTrabajo.Single.trabajo_precio_id, .fornitura_id = fornitura.id}.Insert(Sesion.Conn, trn)
                                 ' A second saved work of the same price; each with its saved row of the fornitura.
                                 o.lst_OrdenTrabajo.Add(New orden_trabajo With {.trabajo_precio_id = o.lst_OrdenTrabajo(0).trabajo_precio_id, .EstadoFila = "N"})
                                 ' Two fornitura rows are saved, one per job of the same price.
                                 For i = 1 To 2
                                     o.lst_OrdenFornitura.Add(New orden_fornitura With {.fornitura_id = fornitura.id, .EstadoFila = "N"})
                                 Next
                                 o.EstadoFila = "U"
                                 Call New ClsServicios With {.Orden = o}.PersistirOrden(False, Date.MinValue)
                                 Dim frm As New FrmOrden(Cargar(o.id), False)
                                 frm.Show()
                                 ' Rows are removed from 1 down to 0. Removing row 0 first would
                                 ' leave only index 0, and row 1 would no longer exist.
                                 For Each n In {1, 0}
                                     Fila(frm, "dgvTrabajosOrden", n)
                                     Invocar(frm, "tsbEliminarTrabajo_Click", Nothing, EventArgs.Empty)
                                 Next
                                 ' Each removal took one "Pila OT", so two removals leave the
                                 ' fornitura grid empty.
                                 Assert.Equal(0, Hallar(Of DataGridView)(frm, "dgvFornituras").Rows.Count)
                                 CType(Campo(frm, "Cls"), ClsServicios).PersistirOrden(False, Date.MinValue)
                                 frm.Close()
                                 Assert.Empty(Cargar(o.id).lst_OrdenFornitura)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElMailDeOrdenListaLlegaAlClienteSalvoEnServicioAgil()
        ' A new folder under the temp path, named with a GUID, receives the outgoing mail. The
        ' Finally deletes it with everything inside.
        Dim carpeta = IO.Path.Combine(IO.Path.GetTempPath, "mailot" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        Sesion.EnTransaccion(Sub(trn)
                                 FijarParametro("CARPETA MAIL SALIENTE", carpeta, trn)
                                 ' With the outgoing folder set and the SMTP server empty, the
                                 ' mail ends up as a file in that folder, and that file is what
                                 ' the test reads.
                                 FijarParametro("SERVIDOR SMTP", "", trn)
                                 Dim cat As New salutacion_categoria With {.descripcion = "OT lista", .adicionales = "tipo=ORDEN DE TRABAJO"}
                                 cat.Insert(Sesion.Conn, trn)
                                 ' The template's body uses the {nombre} and {nro_orden}
                                 ' placeholders, filled from the order's client and number.
                                 Call New salutacion With {.asunto = "Su orden", .cuerpo = "Hola {nombre}, la orden {nro_orden} esta lista.", .salutacion_categoria_id = cat.id}.Insert(Sesion.Conn, trn)
                                 ' The active-template cache is cleared before and after, so the
                                 ' new template is used here and not kept later.
                                 ClsEnumerados.Instancia.lstSalutacionPlantillaActiva = Nothing
                                 Try
                                     Dim o = Cargar(OrdenNueva(trn).Orden.id)
                                     o.Cliente.email = "eva@example.com"
                                     ' An order of Servicio Ágil is never notified (nothing is asked).
                                     o.vAdicServicioAgil = True
                                     ' With vAdicServicioAgil set, EnviarMailsOrdenLista writes
                                     ' nothing to the folder.
                                     ClsServicios.EnviarMailsOrdenLista(New List(Of orden) From {o})
                                     Assert.Empty(IO.Directory.GetFiles(carpeta))
                                     ' What Enviar Mail Orden Lista sends for the order once confirmed.
                                     Assert.True(modEntidad.ClsCampaniaComunicacion.EnviarPlantillaOrden(o, "ORDEN DE TRABAJO"))
                                     Dim eml = IO.File.ReadAllText(IO.Directory.GetFiles(carpeta).Single)
                                     Assert.Contains("eva@example.com", eml)
                                     ' The body appears in the file Base64-encoded from UTF-8. The
                                     ' expected text is encoded the same way, with the client's
                                     ' first name and the order number filled in.
                                     Assert.Contains(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("Hola Eva, la orden " & o.nro_orden & " esta lista.")), eml)
                                 Finally
                                     ClsEnumerados.Instancia.lstSalutacionPlantillaActiva = Nothing
                                     IO.Directory.Delete(carpeta, True)
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub LasTareasYLosDialogosDeLaOrdenTienenSuCategoriaYSuMotivo()
        Sesion.Abrir()
        ' What Nueva Tarea› Cliente/Taller and Agregar Diálogo look up before FrmTarea / FrmComunicacion open.
        For Each cat In {"COMPROMISO CON CLIENTE", "COMPROMISO CON TALLER"}
            ' Each category must have a positive id for the order-work type.
            Assert.True(tarea_categoria.getTareaCategoriaId(cat, "ORDEN DE TRABAJO") > 0)
        Next
        ' The motive lookup here is given "ORDEN DE TRABAJO" and 0, and must also return a
        ' positive id.
        Assert.True(New modComunicacion.ClsComunicacion().getMotivoId("ORDEN DE TRABAJO", 0) > 0)
    End Sub

    <Fact>
    Public Sub ModificarEnviosPoneEnElEnvioElTrabajoAgregadoDespues()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim taller = EntidadBase.Lista(Of proveedor)("WHERE t.fnombre = 'Taller'", Sesion.Conn).Single
                                 ' The order is sent to the base workshop first, so a shipment
                                 ' line exists before the second job is added.
                                 Dim s As New ClsServicios With {.Proveedor = taller, .Orden = Cargar(OrdenNueva(trn).Orden.id)}
                                 Assert.True(s.AdecuarEnvio())
                                 s.PersistirOrden(False, Date.MinValue)
                                 s.CambiarEstadoOrden("ENVIADA", False, taller, Nothing)
                                 ' A second work added to the sent order.
                                 Dim o = Cargar(s.Orden.id)
                                 o.EstadoFila = "U"
                                 ' The second job copies the first one's price and is saved into
                                 ' the order that was already sent.
                                 o.lst_OrdenTrabajo.Add(New orden_trabajo With {.trabajo_precio_id = o.lst_OrdenTrabajo(0).trabajo_precio_id, .EstadoFila = "N"})
                                 Call New ClsServicios With {.Orden = o}.PersistirOrden(False, Date.MinValue)
                                 ' lklEnvios opens FrmEnvioOrden: the new work is dragged into the shipment.
                                 Dim frm As New FrmEnvioOrden(Cargar(o.id), Nothing, "ENVIADA")
                                 frm.Show()
                                 Dim envio = frm.Controls.Find("pnlEnvios", True).Single.Controls.OfType(Of Panel).Single.Controls.OfType(Of Telerik.WinControls.UI.RadListControl).First
                                 ' The only unassigned job is the one added after sending, and it
                                 ' is dragged into the first shipment list.
                                 Assert.True(CType(Campo(frm, "ddTrabajos"), RadItemDragDropManager).Mover(Hallar(Of Telerik.WinControls.UI.RadListControl)(frm, "rlcTrabajos").Items.Single, envio))
                                 Invocar(frm, "btnAceptar_Click", Nothing, Nothing)
                                 ' What ClsServicios.ModificarEnvios then saves, on this transaction.
                                 Invocar(New ClsServicios With {.Orden = CType(frm.Tag, orden)}, "PersistirOrdenesExtraordinarias")
                                 ' The last line now has two extraordinary rows: the first job
                                 ' from the send and the job added afterwards.
                                 Assert.Equal(2, Cargar(o.id).vUltimaLinea.lst_orden_extraordinaria.Count)
                                 frm.Close()
                             End Sub)
    End Sub

    <Fact>
    Public Sub GuardarLaOrdenTomaLasCaracteristicasMarcadas()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The characteristic is active and of type CARACTERISTICA ORDEN,
                                 ' so it appears in the form's list.
                                 Dim c As New caracteristica With {.descripcion = "Con garantia OT", .tipo = "CARACTERISTICA ORDEN", .activa = True}
                                 c.Insert(Sesion.Conn, trn)
                                 ' Without the ORDEN DE TRABAJO motive Guardar stops before FrmComunicacion, after taking the form's data.
                                 Using cmd As New MySqlCommand("UPDATE motivo SET activo = 0 WHERE descripcion = 'ORDEN DE TRABAJO'", Sesion.Conn, trn)
                                     cmd.ExecuteNonQuery()
                                 End Using
                                 With ClsEnumerados.Instancia
                                     ' Both characteristic caches are cleared before and after, so
                                     ' the list includes the new one and the caches don't keep it
                                     ' later.
                                     .lstCaracteristica = Nothing : .lstCaracteristicaActivas = Nothing
                                 End With
                                 Try
                                     Dim frm As New FrmOrden(Cargar(OrdenNueva(trn).Orden.id), False)
                                     frm.Show()
                                     Dim clb = Hallar(Of CheckedListBox)(frm, "clbCaracteristicas")
                                     ' The item is found by its description. IndexOf returns −1
                                     ' when it is missing, and SetItemChecked then throws.
                                     clb.SetItemChecked(clb.Items.IndexOf(c.descripcion), True)
                                     Invocar(frm, "btnGuardar_Click", Nothing, EventArgs.Empty)
                                     ' The saved order in Cls carries the ticked characteristic as
                                     ' a new row marked "N".
                                     Assert.Contains(CType(Campo(frm, "Cls"), ClsServicios).Orden.lst_OrdenCaracteristica, Function(x) x.caracteristica_id = c.id AndAlso x.EstadoFila = "N")
                                     frm.Close()
                                 Finally
                                     With ClsEnumerados.Instancia
                                         .lstCaracteristica = Nothing : .lstCaracteristicaActivas = Nothing
                                     End With
                                 End Try
                             End Sub)
    End Sub

End Class
