''' <summary>Rubros and service inventories: FrmProductoRubro, FrmDiferenciasInventariosServ, FrmInventarioDepositoServ.</summary>
Public Class InventariosTests

    ''' <summary>The rubro screen with the parts its handlers use within reach.</summary>
    Private Class Rubros
        Inherits FrmProductoRubro
        Public Sub New()
            ' The rubro screen is built on the opened session, so its reads and writes use the
            ' test's connection.
            MyBase.New(Sesion.Abrir())
        End Sub
        Public ReadOnly Property ClsRubro As modStock.ClsProductoRubro
            Get
                ' Exposes the inherited Cls so tests can edit the rubro and persist it as the
                ' screen's handlers do.
                Return Cls
            End Get
        End Property
        Public Function Arbol() As List(Of rubro)
            ' Only the root nodes are read, each Tag cast to rubro, so a rubro shown as a child
            ' node would not be found here.
            Return tvRubros.Nodes.Cast(Of TreeNode).Select(Function(n) CType(n.Tag, rubro)).ToList
        End Function
    End Class

    ''' <summary>The inventories screen with the parts its handlers use within reach.</summary>
    Private Class Diferencias
        Inherits FrmDiferenciasInventariosServ
        Public Sub New()
            MyBase.New(False)
        End Sub
        Public ReadOnly Property ClsInv As modStock.ClsInventario
            Get
                Return Cls
            End Get
        End Property
        Public Function Listados() As List(Of inventario_deposito)
            ' The grid is bound to a List(Of FilaInventario), and each row is unwrapped through
            ' its Inventario property. If the grid is bound to any other list type, the CType
            ' throws.
            Return CType(dgvInventarios.DataSource, List(Of FilaInventario)).Select(Function(f) f.Inventario).ToList
        End Function
        Public Sub Elegir(invDep As inventario_deposito)
            ' Moving the current cell to the row with the matching id selects that inventory as a
            ' click would. FindIndex gives -1 for an id that is not listed, and Rows(-1) then
            ' throws.
            dgvInventarios.CurrentCell = dgvInventarios.Rows(Listados.FindIndex(Function(x) x.id = invDep.id)).Cells(0)
        End Sub
        Public Function DiferenciasDeposito() As List(Of inventario_diferencia)
            ' Returns the list bound to dgvDifDep as it is, so the test sees the differences the
            ' screen loaded for the selected inventory.
            Return CType(dgvDifDep.DataSource, List(Of inventario_diferencia))
        End Function
    End Class

    ''' <summary>The count screen: a number typed or scanned in txtCodBar and Enter run btnAgregarLinea_Click, as txtCodBar's KeyDown does.</summary>
    Private Class Conteo
        Inherits FrmInventarioDepositoServ
        Public Sub New(invDep As inventario_deposito)
            MyBase.New(invDep)
        End Sub
        Public Function Teclear(nro As String) As String
            ' The text goes in as if typed or scanned, and then the Click handler runs with
            ' txtCodBar as sender.
            txtCodBar.Text = nro
            btnAgregarLinea_Click(txtCodBar, EventArgs.Empty)
            ' The text is read back after the handler runs, so a test can see the number the
            ' handler rewrote, such as the full order number the order tests expect.
            Return txtCodBar.Text
        End Function
        Public ReadOnly Property InvDep As inventario_deposito
            Get
                ' Read through Cls, so tests see the count as the screen's business object holds
                ' it, lines included.
                Return Cls.InventarioDeposito
            End Get
        End Property
        Public Function Boton(nombre As String, p As inventario_deposito_producto) As Button
            ' A button is matched by name prefix and by its Tag being the very same line object
            ' (Is, not equality). First throws when no button matches.
            Return pnlProductos.Controls.OfType(Of Button).First(Function(b) b.Name.StartsWith(nombre) AndAlso b.Tag Is p)
        End Function
        Public ReadOnly Property Totales As String
            Get
                ' lblCantDistintos carries the totals text, for example "# OT: 1" after one order.
                Return lblCantDistintos.Text
            End Get
        End Property
        Public ReadOnly Property NoEncontrado As Boolean
            Get
                ' The not-found label's visibility shows whether the typed number matched
                ' anything.
                Return lblProdNoEncontrado.Visible
            End Get
        End Property
        Public Sub Guardar()
            ' Persists through the screen's Cls with its strDiferenciaEstado and
            ' strDiferenciaDeposito fields. The third argument is built from the first by
            ' replacing ESTADO with CANTIDAD, so the two differ only in that word.
            Cls.PersistirInventarioDeposito(strDiferenciaEstado, strDiferenciaDeposito, strDiferenciaEstado.Replace("ESTADO", "CANTIDAD"))
        End Sub
    End Class

    Private Shared Function NuevoDeposito(trn As MySqlTransaction, nombre As String) As deposito
        ' The deposit belongs to the session's sucursal and is inserted on the test's transaction,
        ' so the rollback removes it with everything else.
        Dim d As New deposito With {.nombre = nombre, .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id}
        d.Insert(Sesion.Conn, trn)
        Return d
    End Function

    ''' <summary>An order numbered as the sucursal numbers them; returns the short number a user types.</summary>
    Private Shared Function NuevaOrden(trn As MySqlTransaction, ByRef o As orden) As String
        ' Next excludes its upper bound, so the short number has seven digits, from 1000000 to
        ' 9999998.
        Dim corto = New Random().Next(1000000, 9999999).ToString
        ' For sucursal nro 1 and a short number of 1234567, nro_orden is 0001-01234567: the
        ' sucursal padded to four digits, a hyphen, then the short number padded to eight.
        o = New orden With {.nro_orden = ClsVariablesSesion.Instancia.Sucursal.nro.ToString.PadLeft(4, "0"c) & "-" & corto.PadLeft(8, "0"c),
                            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id, .fecha_hora = Now, .fecha_compromiso = Now, .fecha_trabajo = Now}
        ' The insert gives o the id that the entered line below is tied to.
        o.Insert(Sesion.Conn, trn)
        ' Entered, as FrmOrden leaves a new order (FrmOrden shows it).
        Call New orden_linea With {.orden_id = o.id, .estado = "INGRESADA", .sucursal_id = o.sucursal_id, .fechahora = Now}.Insert(Sesion.Conn, trn)
        ' Only the short part is returned, because the tests expect the count screen and
        ' AgregarOrdenes to complete it to the full number.
        Return corto
    End Function

    Private Shared Function Contar(sql As String, id As Integer) As Integer
        ' The command joins the session's current transaction, so it sees rows the test inserted
        ' but has not committed.
        Using cmd As New MySqlCommand(sql, Sesion.Conn, ClsVariablesSesion.Instancia.getTrn)
            cmd.Parameters.AddWithValue("@id", id)
            ' The first column of the first row goes through CInt, so the same helper serves both
            ' for counts and for reading a rubro_id.
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>Raises a button's Click as the user's click does.</summary>
    Private Shared Sub Pulsar(b As Button)
        ' OnClick is protected on Button, so it is reached by reflection with the NonPublic and
        ' Instance flags.
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
    End Sub

    ''' <summary>A deposit count of the service area, started as FrmInventarioServ starts it, opened from the inventories screen.</summary>
    Private Shared Function AbrirConteo(trn As MySqlTransaction, dep As deposito) As Conteo
        ' Builds a SERVICIO group inventory for the one deposit. Its first inventario_deposito is
        ' the count that the screen opens.
        Dim inv = New modStock.ClsInventario With {.tipoGrupos = "SERVICIO"}.GenerarInventarioDeGrupo(dep, True, "", "SERVICIO")
        Dim c As New Conteo(inv.lst_InventarioDeposito(0))
        ' Show creates the form and raises Load, so its controls are filled before the tests read
        ' them. The caller disposes the form with Using.
        c.Show()
        Return c
    End Function

    <Fact>
    Public Sub UnRubroNuevoSeGuardaYApareceEnElArbol()
        ' Everything done inside EnTransaccion is rolled back afterwards, so nothing saved here
        ' stays in the database.
        Sesion.EnTransaccion(Sub(trn)
                                 Using f As New Rubros
                                     f.Show()
                                     ' Ticks keep the description unique across runs.
                                     f.ClsRubro.Rubro.descripcion = "RUBRO INV " & Now.Ticks
                                     ' The new property carries EstadoFila N, the flag the other
                                     ' new rows in these tests use, so PersistirRubro saves it
                                     ' with the rubro.
                                     f.ClsRubro.Rubro.lst_Propiedad.Add(New propiedad With {.nombre = "Color", .EstadoFila = "N"})
                                     f.ClsRubro.PersistirRubro()
                                     Dim id = f.ClsRubro.Rubro.id
                                     ' A second screen loads its tree again from the database, so
                                     ' finding the rubro there shows it was saved, not just kept
                                     ' in the first screen's memory.
                                     Using otra As New Rubros
                                         otra.Show()
                                         Dim r = otra.Arbol.Find(Function(x) x.id = id)
                                         Assert.NotNull(r)
                                         ' Single requires exactly one property on the rubro as
                                         ' loaded into the tree.
                                         Assert.Equal("Color", r.lst_Propiedad.Single.nombre)
                                     End Using
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub LasPropiedadesAgregadasRenombradasYQuitadasSeGuardanConElRubro()
        Sesion.EnTransaccion(Sub(trn)
                                 ' The screen is built through the main menu's Rubros entry, the
                                 ' same way the user opens it.
                                 Using f = MenuPrincipal.Entradas.Single(Function(x) x.Key = "Rubros").Value.Invoke
                                     f.Show()
                                     ' Single throws unless the screen has exactly one grid and
                                     ' one tree, which the steps below rely on.
                                     Dim grilla = Dialogos.Controles(Of DataGridView)(f).Single
                                     Dim arbol = Dialogos.Controles(Of TreeView)(f).Single
                                     Dim desc = "RUBRO PROP " & Now.Ticks
                                     ' A name typed into a row's cell, then left.
                                     Dim escribir = Sub(fila As Integer, nombre As String)
                                                        ' BeginEdit, writing to the editing control and
                                                        ' EndEdit commit the cell the way a user's typing
                                                        ' and leaving it does.
                                                        grilla.CurrentCell = grilla.Rows(fila).Cells(0)
                                                        grilla.BeginEdit(True)
                                                        grilla.EditingControl.Text = nombre
                                                        grilla.EndEdit()
                                                    End Sub
                                     ' The description goes into the first TextBox found on the
                                     ' screen.
                                     Dialogos.Controles(Of TextBox)(f).First.Text = desc
                                     For Each nombre In {"Color", "Talle"}
                                         Dialogos.Pulsar(f, "Agregar propiedad")
                                         ' Each Agregar propiedad adds a row at the end, and the
                                         ' new name is written into that last row.
                                         escribir(grilla.Rows.Count - 1, nombre)
                                     Next
                                     Dialogos.Mensaje(texto:="guardado")
                                     Dialogos.Durante(Sub() Dialogos.Pulsar(f, "Guardar"))
                                     ' Selecting the saved rubro's node loads its properties into
                                     ' the grid, so row 0 holds Color and row 1 holds Talle.
                                     arbol.SelectedNode = arbol.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = desc)
                                     escribir(0, "Color base")
                                     grilla.CurrentCell = grilla.Rows(1).Cells(0)
                                     ' Talle's row is made current before Quitar propiedad, so
                                     ' that row is the one removed.
                                     Dialogos.Pulsar(f, "Quitar propiedad")
                                     Dialogos.Mensaje(texto:="guardado")
                                     Dialogos.Durante(Sub() Dialogos.Pulsar(f, "Guardar"))
                                     Dim id = CType(arbol.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = desc).Tag, rubro).id
                                     ' The properties are read straight from the table by
                                     ' rubro_id. Only the renamed one may remain, so the rename
                                     ' must be saved as a change to the existing row and Talle's
                                     ' removal as a delete.
                                     Assert.Equal({"Color base"}, EntidadBase.Lista(Of propiedad)("WHERE t.rubro_id = @p0", Sesion.Conn, id).Select(Function(p) p.nombre))
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnRubroConTrabajosSeBorraRecienCuandoSusTrabajosPasanAOtro()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim viejo As New rubro With {.descripcion = "VIEJO"}, nuevo As New rubro With {.descripcion = "NUEVO"}
                                 ' Both rubros are inserted directly on the transaction, and a job
                                 ' is then tied to the old one.
                                 viejo.Insert(Sesion.Conn, trn) : nuevo.Insert(Sesion.Conn, trn)
                                 Dim t As New trabajo With {.trabajo = "Cambio de pantalla", .rubro_id = viejo.id}
                                 t.Insert(Sesion.Conn, trn)
                                 Using f As New Rubros
                                     f.ClsRubro.Rubro = viejo
                                     ' While the job still refers to the old rubro,
                                     ' ExistenTrabajos is true.
                                     Assert.True(f.ClsRubro.Rubro.ExistenTrabajos)
                                     ' What FrmTrabajo(rubro)'s "Cambiar rubro" saves for the jobs chosen.
                                     Dim cls As New ClsServicios
                                     ' EstadoFila U marks the job as changed, so UpdateTrabajos
                                     ' writes its new rubro_id.
                                     t.rubro_id = nuevo.id : t.EstadoFila = "U"
                                     cls.lstTrabajo = New List(Of trabajo) From {t}
                                     cls.UpdateTrabajos()
                                     ' With its only job moved, the old rubro reports no jobs, and
                                     ' only then is it marked D and persisted.
                                     Assert.False(f.ClsRubro.Rubro.ExistenTrabajos)
                                     f.ClsRubro.Rubro.EstadoFila = "D"
                                     f.ClsRubro.PersistirRubro()
                                 End Using
                                 ' The old rubro row is gone, and the job's rubro_id now reads as
                                 ' the new rubro's id.
                                 Assert.Equal(0, Contar("SELECT COUNT(*) FROM rubro WHERE id = @id", viejo.id))
                                 Assert.Equal(nuevo.id, Contar("SELECT rubro_id FROM trabajo WHERE id = @id", t.id))
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElInventarioDeUnDepositoApareceEnLaListaYSuConteoSeDesechaAlCerrarse()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep = NuevoDeposito(trn, "Taller")
                                 ' Both the count and the inventories screen are disposed at End
                                 ' Using.
                                 Using c = AbrirConteo(trn, dep), f As New Diferencias
                                     f.Show()
                                     ' A freshly generated count is listed with estado ABIERTO.
                                     Assert.Contains(f.Listados, Function(x) x.id = c.InvDep.id AndAlso x.estado = "ABIERTO")
                                     ' The count Abrir shows is disposed when it closes, not left to Mono's finalizer (which lays it out off the UI thread).
                                     f.Elegir(c.InvDep)
                                     Dim conteo As FrmInventarioDepositoServ = Nothing
                                     ' The handler keeps the FrmInventarioDepositoServ it receives
                                     ' and presses that form's Cerrar.
                                     Dialogos.Responder(Of FrmInventarioDepositoServ)(Sub(x)
                                                                                          conteo = x
                                                                                          Dialogos.Pulsar(x, "Cerrar")
                                                                                      End Sub)
                                     Dialogos.Durante(Sub() Dialogos.Pulsar(f, "Abrir"))
                                     ' By the time Abrir's click has returned, the count form it
                                     ' showed must already be disposed.
                                     Assert.True(conteo.IsDisposed)
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnInventarioDeGrupoAbreUnConteoPorDeposito()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim deps = {NuevoDeposito(trn, "Taller"), NuevoDeposito(trn, "Mostrador")}.ToList
                                 Using f As New Diferencias
                                     f.Show()
                                     ' A list of deposits gives one group inventory, stored on the
                                     ' screen's Cls.
                                     f.ClsInv.Inventario = f.ClsInv.GenerarInventarioDeGrupo(deps, True, Nothing, "SERVICIO")
                                     Assert.Equal("SERVICIO", f.ClsInv.Inventario.grupo)
                                     ' One inventario_deposito row is expected per deposit, two
                                     ' here, each with pertenece SERVICIO.
                                     Assert.Equal(2, Contar("SELECT COUNT(*) FROM inventario_deposito WHERE inventario_id = @id AND pertenece = 'SERVICIO'", f.ClsInv.Inventario.id))
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnaOrdenTecleadaSeCuentaYSeGuardaConSuDiferenciaDeDeposito()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep = NuevoDeposito(trn, "Taller")
                                 Dim o As orden = Nothing
                                 Dim corto = NuevaOrden(trn, o)
                                 Using c = AbrirConteo(trn, dep)
                                     ' Typing only the short number must leave the full nro_orden
                                     ' in the text box, sucursal prefix included.
                                     Assert.Equal(o.nro_orden, c.Teclear(corto))
                                     ' The typed order becomes the count's only line, and that
                                     ' line carries the order's id.
                                     Dim l = c.InvDep.lst_InventarioDepositoProducto.Single
                                     Assert.Equal(o.id, l.orden_id)
                                     ' One counted order shows as "# OT: 1".
                                     Assert.Equal("# OT: 1", c.Totales)
                                     c.Guardar()
                                     ' After saving, the line is stored with the order id and
                                     ' fisico 1.
                                     Assert.Equal(1, Contar("SELECT COUNT(*) FROM inventario_deposito_producto WHERE inventario_deposito_id = @id AND orden_id > 0 AND fisico = 1", c.InvDep.id))
                                     ' The order is in no deposit in the system: a deposit difference to record a situation and a solution on.
                                     Using f As New Diferencias
                                         f.Show()
                                         f.Elegir(c.InvDep)
                                         ' The freshly created order is the selected count's
                                         ' single deposit difference.
                                         Dim d = f.DiferenciasDeposito.Single
                                         Assert.Equal(o.id, d.orden_id)
                                         f.ClsInv.RegistrarSituacion(d, "No está en el taller", False)
                                         ' The two calls differ only in text and flag. After the
                                         ' next Guardar, the difference row must have both
                                         ' situacion and solucion filled.
                                         f.ClsInv.RegistrarSituacion(d, "Se pasó al taller", True)
                                     End Using
                                     c.Guardar()
                                     Assert.Equal(1, Contar("SELECT COUNT(*) FROM inventario_diferencia WHERE inventario_deposito_id = @id AND situacion <> '' AND solucion <> ''", c.InvDep.id))
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub LosBotonesDeUnaOrdenContadaMuestranLaOrdenYSusDialogos()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o As orden = Nothing
                                 Dim corto = NuevaOrden(trn, o)
                                 Using c = AbrirConteo(trn, NuevoDeposito(trn, "Taller"))
                                     c.Teclear(corto)
                                     Dim l = c.InvDep.lst_InventarioDepositoProducto.Single
                                     ' The line's btnVerOT button carries the line itself as its
                                     ' Tag.
                                     Assert.Same(l, c.Boton("btnVerOT", l).Tag)
                                     Using fo As New FrmOrden(l.Orden, True)
                                         fo.Show()
                                         ' The order screen shows the number without its
                                         ' five-character prefix, so 0001-01234567 shows as
                                         ' 01234567.
                                         Assert.Equal(o.nro_orden.Substring(5), fo.txtNroOrden.Text)
                                     End Using
                                     Pulsar(c.Boton("btnDialogos", l))
                                     ' Pressing btnDialogos must open exactly one FrmDialogos. It
                                     ' is closed here so it does not outlive the test.
                                     Dim dlg = Application.OpenForms.OfType(Of modComunicacion.FrmDialogos).Single
                                     dlg.Close()
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnNumeroCortoSeCompletaConLaSucursalYUnoConGuionConSusCeros()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim o As orden = Nothing
                                 Dim corto = NuevaOrden(trn, o)
                                 Dim invDep As New inventario_deposito
                                 Dim nro = corto
                                 ' nro is rewritten in place, and one new line is returned for the
                                 ' order found.
                                 Assert.Single(ClsInventarioServicio.AgregarOrdenes(nro, invDep, False))
                                 Assert.Equal(o.nro_orden, nro)
                                 ' Written as the unpadded sucursal nro, a hyphen and the short
                                 ' number, for example 1-1234567, it is expected to complete to
                                 ' 0001-01234567 as well.
                                 nro = ClsVariablesSesion.Instancia.Sucursal.nro & "-" & corto
                                 ' The same order again adds nothing.
                                 Assert.Empty(ClsInventarioServicio.AgregarOrdenes(nro, invDep, False))
                                 Assert.Equal(o.nro_orden, nro)
                                 ' The count still holds a single line after the repeated order.
                                 Assert.Single(invDep.lst_InventarioDepositoProducto)
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnNumeroDesconocidoNoAgregaNada()
        Sesion.EnTransaccion(Sub(trn)
                                 Using c = AbrirConteo(trn, NuevoDeposito(trn, "Taller"))
                                     ' A well-formed number that matches no order.
                                     c.Teclear("9999-99999999")
                                     Assert.Empty(c.InvDep.lst_InventarioDepositoProducto)
                                     ' Nothing is added, and the not-found label is shown.
                                     Assert.True(c.NoEncontrado)
                                 End Using
                             End Sub)
    End Sub

End Class
