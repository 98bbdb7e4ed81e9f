''' <summary>The quotes and catalogue screens (FrmAdmPresupuestosProductos, FrmTrabajo, FrmTrabajoPrecio, FrmTrabajoCategoria, the price updates) as the menu opens them.</summary>
Public Class PresupuestosTests

    Private Const Flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    ''' <summary>A handler or field the screen keeps to itself.</summary>
    Private Shared Function Llamar(o As Object, tipo As Type, nombre As String, ParamArray args() As Object) As Object
        Return tipo.GetMethod(nombre, Flags).Invoke(o, args)
    End Function

    Private Shared Function Campo(o As Object, tipo As Type, nombre As String) As Object
        Return tipo.GetField(nombre, Flags).GetValue(o)
    End Function

    Private Shared Function Unico(texto As String) As String
        Return texto & " " & Guid.NewGuid.ToString("N").Substring(0, 6)
    End Function

    Private Shared Function NuevoCliente(trn As MySqlTransaction) As cliente
        Dim cli As New cliente With {.nombre = "Ana", .apellido = Unico("Presupuestos")}
        cli.Insert(Sesion.Conn, trn)
        Return cli
    End Function

    ''' <summary>A quote of the client with one line of two units, saved as "Agregar ▸ Presupuesto" saves it.</summary>
    Private Shared Function NuevoPresupuesto(cli As cliente) As presupuesto
        Using frm As New modVentas.FrmFacturaExistencia("PRESUPUESTO", True, False, New cliente().Entidad, True, Nothing, "", False)
            frm.Entidad = cli.Entidad
            frm.Lineas.Add(New modVentas.LineaVenta With {.descripcion = "Service de aire", .cantidad = 2, .precio = 1500})
            Return CType(frm.Guardar(), presupuesto)
        End Using
    End Function

    ''' <summary>The quotes screen as the menu opens it, searching today's quotes.</summary>
    Private Shared Function PantallaPresupuestos() As FrmAdmPresupuestosProductos
        Dim frm As New FrmAdmPresupuestosProductos()
        frm.Show()
        frm.SetFechas(ClsMain.FechaHoy, ClsMain.FechaHoy)
        frm.RefrescarPresupuestos()
        Return frm
    End Function

    Private Shared Function Fila(frm As FrmAdmPresupuestosProductos, pres As presupuesto) As presupuesto
        Return frm.dgvPresupuestos.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, presupuesto)).SingleOrDefault(Function(p) p.id = pres.id)
    End Function

    <Fact>
    Public Sub UnPresupuestoNuevoSeBuscaSeModificaSeDuplicaYSeExporta()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim pres = NuevoPresupuesto(NuevoCliente(trn))
                                 Dim frm = PantallaPresupuestos()
                                 Try
                                     Dim enGrilla = Fila(frm, pres)
                                     Assert.NotNull(enGrilla)
                                     Assert.True(enGrilla.vPendienteTotal)
                                     frm.UbicarPresupuesto(pres)
                                     Assert.Equal("Service de aire", CType(frm.dgvPresLineas.Rows(0).DataBoundItem, presupuesto_linea).descripcion)

                                     ' Modificar: the clone in FrmFacturaExistencia(…, False, True, False) keeps the quote's id and number.
                                     Using modif As New modVentas.FrmFacturaExistencia(CType(Fila(frm, pres).Clone, presupuesto), False, True, False)
                                         modif.Lineas(0).cantidad = 3
                                         Assert.Equal(pres.id, modif.Guardar().id)
                                     End Using
                                     frm.RefrescarPresupuestos()
                                     ' Duplicar: CloneAll saved as a new quote with its own number and the same lines.
                                     Dim copia As presupuesto
                                     Using dupl As New modVentas.FrmFacturaExistencia(Fila(frm, pres).CloneAll, True, True, False)
                                         copia = CType(dupl.Guardar(), presupuesto)
                                     End Using
                                     frm.RefrescarPresupuestos()
                                     Assert.NotEqual(pres.id, copia.id)
                                     Assert.NotEqual(pres.nro_presupuesto, Fila(frm, copia).nro_presupuesto)
                                     Assert.Equal(3D, Fila(frm, pres).lstPresupuestoLinea.Single.cantidad)
                                     Assert.Equal(3D, Fila(frm, copia).lstPresupuestoLinea.Single.cantidad)

                                     ' Exportar a Excel writes the grid as DataGridView2Excel does once a file is chosen.
                                     Dim archivo = IO.Path.GetTempFileName()
                                     modFunciones.FuncUtiles.GuardarGrillaExcel(frm.dgvPresupuestos, archivo, "Presupuestos", "Presupuestos")
                                     Assert.Contains(">" & copia.nro_presupuesto & "<", IO.File.ReadAllText(archivo))
                                     IO.File.Delete(archivo)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnPresupuestoConUnaLineaEnUnaOrdenNoSePuedeModificar()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim cli = NuevoCliente(trn)
                                 Dim pres = NuevoPresupuesto(cli)
                                 Dim frm = PantallaPresupuestos()
                                 Try
                                     frm.UbicarPresupuesto(pres)
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "cmsPresupuesto_Opening", frm.cmsPresupuesto, New ComponentModel.CancelEventArgs)
                                     Assert.True(frm.btnModificar.Enabled)

                                     ' One of the two units goes to a work order: the quote is still pending, but no longer modifiable.
                                     Dim o As New orden With {.cliente_id = cli.id, .sucursal_id = Sesion.Abrir().Sucursal.id, .nro_orden = Unico("P"), .fecha_hora = ClsMain.FechaHora}
                                     o.Insert(Sesion.Conn, trn)
                                     Dim ot As New orden_trabajo With {.orden_id = o.id, .presupuesto_linea_id = pres.lstPresupuestoLinea.Single.id}
                                     ot.Insert(Sesion.Conn, trn)
                                     frm.UbicarPresupuesto(pres)
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "cmsPresupuesto_Opening", frm.cmsPresupuesto, New ComponentModel.CancelEventArgs)
                                     Assert.True(frm.btnOrdenTrabajo.Enabled)
                                     Assert.False(frm.btnModificar.Enabled)
                                     Assert.StartsWith("No Se Puede Modificar", frm.btnModificar.ToolTipText)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub LaPrefacturaDeUnPresupuestoLlevaSusLineasPendientes()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim pres = NuevoPresupuesto(NuevoCliente(trn))
                                 ' As "Prefactura ▸ mismo cliente" builds it from the current row.
                                 Using frm As New modVentas.FrmFacturaExistencia(pres, True, "PREFACTURA", Nothing)
                                     Dim f = CType(frm.Guardar(), factura)
                                     Assert.Equal(pres.id, f.presupuesto_id)
                                     Assert.Equal(pres.entidad_id, f.entidad_id)
                                     Assert.Equal(3000D, EntidadBase.Lista(Of factura_linea)("WHERE t.factura_id = @p0", Sesion.Conn, f.id).Sum(Function(l) l.cantidad * l.precio))
                                 End Using
                             End Sub)
    End Sub

    <Fact>
    Public Sub ImprimirMuestraElPresupuestoYElHistorialSusSituaciones()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim pres = NuevoPresupuesto(NuevoCliente(trn))
                                 Dim car As New caracteristica With {.descripcion = Unico("ESPERA REPUESTO"), .tipo = "PRESUPUESTO.SITUACION", .activa = True}
                                 car.Insert(Sesion.Conn, trn)
                                 ClsEnumerados.Instancia.lstCaracteristica = Nothing
                                 Dim frm = PantallaPresupuestos()
                                 Try
                                     frm.UbicarPresupuesto(pres)
                                     ' Situaciones: with no open record the item registers the situation.
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "btnPresupuestoSituacion_DropDownOpening", Nothing, Nothing)
                                     Dim item = frm.btnPresupuestoSituacion.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Tag Is car OrElse CType(i.Tag, caracteristica).id = car.id)
                                     Assert.Equal("Registrar: " & car.descripcion, item.Text)
                                     ' As PersistirPresupuestoSituacion records it: then the item finishes it.
                                     Dim pc As New presupuesto_caracteristica With {.presupuesto_id = pres.id, .caracteristica_id = car.id, .inicio = ClsMain.FechaHora,
                                         .usuario_inicio_id = Sesion.Abrir().Usuario.id, .observacion_inicio = "Sin stock"}
                                     pc.Insert(Sesion.Conn, trn)
                                     frm.UbicarPresupuesto(pres)
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "btnPresupuestoSituacion_DropDownOpening", Nothing, Nothing)
                                     item = frm.btnPresupuestoSituacion.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text.EndsWith(car.descripcion))
                                     Assert.Equal("Finalizar: " & car.descripcion, item.Text)
                                     Assert.Equal(pc.id, CType(item.Tag, presupuesto_caracteristica).id)

                                     ' Imprimir runs Cls.ImprimirPresupuestoConfigurado(form, False, True): the report on screen.
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "btnReimprimirPresupuesto_Click", frm.btnReimprimirPresupuesto, EventArgs.Empty)
                                     Dim visor = Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Last
                                     Assert.IsType(Of modReportes.rptPresupuesto)(visor.ReportViewer1.Report)
                                     visor.Close()

                                     ' Historial: one line per start of a situation.
                                     frm.UbicarPresupuesto(pres)
                                     Llamar(frm, GetType(FrmAdmPresupuestosProductos), "btnPresupuestoDialogos_Click", Nothing, Nothing)
                                     Dim dialogos = CType(Campo(frm, GetType(FrmAdmPresupuestosProductos), "frmDialogos"), modComunicacion.FrmDialogos)
                                     Assert.True(dialogos.Visible)
                                     dialogos.Close()
                                     Dim com = New ClsPresupuesto().getHistorialPresupuesto(Fila(frm, pres))
                                     Assert.Equal("Sin stock", com.lst_ComunicacionLinea.Single.observaciones)
                                 Finally
                                     ClsEnumerados.Instancia.lstCaracteristica = Nothing
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    ''' <summary>A job with its price saved, as FrmTrabajo saves it after "Agregar Trabajo" and FrmTrabajoPrecio.</summary>
    Private Shared Function NuevoTrabajo(frm As FrmTrabajo, rub As rubro, nombre As String) As ClsServicios
        Llamar(frm, GetType(FrmTrabajo), "btnAgregarTrabajo_Click", Nothing, Nothing)
        Dim cls = CType(Campo(frm, GetType(FrmTrabajo), "Cls"), ClsServicios)
        Using frmTP As New FrmTrabajoPrecio
            frmTP.Show()
            frmTP.txtNombre.Text = "Carga de gas"
            frmTP.txtCodigo.Text = Unico("CG")
            frmTP.txtCosto.Text = "200"
            frmTP.txtUtilidad.Text = "50"
            Llamar(frmTP, GetType(FrmTrabajoPrecio), "btnAceptar_Click", Nothing, Nothing)
            Assert.Equal(DialogResult.OK, frmTP.DialogResult)
            cls.Trabajo.lst_TrabajoPrecio.Add(frmTP.Tag)
        End Using
        With cls.Trabajo
            .trabajo = nombre
            .rubro_id = rub.id
        End With
        cls.PersistirTrabajo()
        Return cls
    End Function

    Private Shared Sub Parametro(nombre As String, valor As String, trn As MySqlTransaction)
        Using cmd As New MySqlCommand("INSERT INTO parametro (nombre, valor, sucursal_id) VALUES (@n, @v, 0) ON DUPLICATE KEY UPDATE valor = @v", Sesion.Conn, trn)
            cmd.Parameters.AddWithValue("@n", nombre)
            cmd.Parameters.AddWithValue("@v", valor)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub UnTrabajoNuevoConSuVariacionSeGuardaYSeBusca()
        Sesion.EnTransaccion(Sub(trn)
                                 Parametro("USA CUENTA EN TRABAJOS", "0", trn)
                                 Parametro("LISTA PRECIO DEFECTO", "1", trn)
                                 Dim rub As New rubro With {.descripcion = Unico("Climatizacion")}
                                 rub.Insert(Sesion.Conn, trn)
                                 Dim nombre = Unico("AIRE SPLIT")
                                 Dim frm As New FrmTrabajo(ClsVariablesSesion.Instancia)
                                 frm.Show()
                                 Try
                                     NuevoTrabajo(frm, rub, nombre)
                                     frm.txtTrabBus.Text = nombre
                                     Llamar(frm, GetType(FrmTrabajo), "btnBuscar_Click", Nothing, Nothing)
                                     Dim t = CType(frm.dgvTrabajos.Rows(0).DataBoundItem, trabajo)
                                     Assert.Equal(1, frm.dgvTrabajos.RowCount)
                                     Assert.Equal(nombre, t.trabajo)
                                     Dim tp = t.lst_TrabajoPrecio.Single
                                     Assert.Equal("Carga de gas", tp.observacion)
                                     Assert.Equal(trabajo_precio.calcularPrecio(200, 50), tp.precio_vta)
                                     Assert.True(tp.es_precio_calculado)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub AlEliminarUnTrabajoSuPrecioEnUsoSoloSeDaDeBaja()
        Sesion.EnTransaccion(Sub(trn)
                                 Parametro("USA CUENTA EN TRABAJOS", "0", trn)
                                 Parametro("LISTA PRECIO DEFECTO", "1", trn)
                                 Dim rub As New rubro With {.descripcion = Unico("Climatizacion")}
                                 rub.Insert(Sesion.Conn, trn)
                                 Dim frm As New FrmTrabajo(ClsVariablesSesion.Instancia)
                                 frm.Show()
                                 Try
                                     Dim usado = NuevoTrabajo(frm, rub, Unico("USADO")).Trabajo
                                     Dim libre = NuevoTrabajo(frm, rub, Unico("LIBRE")).Trabajo
                                     usado.Refresh()
                                     libre.Refresh()
                                     Dim o As New orden With {.sucursal_id = Sesion.Abrir().Sucursal.id, .nro_orden = Unico("T"), .fecha_hora = ClsMain.FechaHora}
                                     o.Insert(Sesion.Conn, trn)
                                     Dim ot As New orden_trabajo With {.orden_id = o.id, .trabajo_precio_id = usado.lst_TrabajoPrecio.Single.id}
                                     ot.Insert(Sesion.Conn, trn)

                                     ' As "Eliminar Trabajo" does once EliminarTrabajos has marked them.
                                     Dim cls = CType(Campo(frm, GetType(FrmTrabajo), "Cls"), ClsServicios)
                                     For Each t In {usado, libre}
                                         t.EstadoFila = "D"
                                         t.lst_TrabajoPrecio.ForEach(Sub(tp) tp.EstadoFila = "D")
                                         cls.Trabajo = t
                                         cls.PersistirTrabajo()
                                     Next

                                     Dim precio = trabajo_precio.FillListByTrabajo(usado.id, Sesion.Conn).Single
                                     Assert.True(precio.vBaja)
                                     Assert.Empty(trabajo_precio.FillListByTrabajo(libre.id, Sesion.Conn))
                                     Dim leido As New trabajo
                                     leido.FillBytrabajo(libre.id, Sesion.Conn)
                                     Assert.Equal(0, leido.id)
                                     leido.FillBytrabajo(usado.id, Sesion.Conn)
                                     Assert.Equal(usado.id, leido.id)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub UnTipoDeTrabajoSeGuardaConSuPadreYNoPuedeSerSuPropioPadre()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim frm As New FrmTrabajoCategoria
                                 frm.Show()
                                 Try
                                     Dim cls = CType(Campo(frm, GetType(FrmTrabajoCategoria), "Cls"), ClsServicios)
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "btnNuevo_Click", Nothing, Nothing)
                                     cls.TrabajoCategoria.nombre = Unico("INSTALACION")
                                     cls.PreservarTrabajoCategoria()
                                     Dim padre = cls.TrabajoCategoria
                                     ' Agregar hijo: the new category hangs from the selected one.
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "AgregarHijoToolStripMenuItem_Click", Nothing, Nothing)
                                     Assert.Equal(padre.id, cls.TrabajoCategoria.trabajo_categoria_id)
                                     cls.TrabajoCategoria.nombre = Unico("SPLIT")
                                     cls.PreservarTrabajoCategoria()
                                     Dim hijo As New trabajo_categoria
                                     hijo.FillBytrabajo_categoria(cls.TrabajoCategoria.id, Sesion.Conn)
                                     Assert.Equal(padre.id, hijo.trabajo_categoria_id)

                                     ' Modificar the parent choosing itself as parent is refused.
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "cargarComboPadres")
                                     cls.TrabajoCategoria = padre
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "ModificarToolStripMenuItem_Click", Nothing, Nothing)
                                     frm.cbxTrabajoCategoriaPadre.SelectedValue = padre.id
                                     Dim e As New ComponentModel.CancelEventArgs
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "cbxTrabajoCategoriaPadre_Validating", frm.cbxTrabajoCategoriaPadre, e)
                                     Assert.True(e.Cancel)
                                     frm.cbxTrabajoCategoriaPadre.SelectedValue = 0
                                     e = New ComponentModel.CancelEventArgs
                                     Llamar(frm, GetType(FrmTrabajoCategoria), "cbxTrabajoCategoriaPadre_Validating", frm.cbxTrabajoCategoriaPadre, e)
                                     Assert.False(e.Cancel)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    ''' <summary>Two prices of a new rubro: a calculated one (cost 120, margin 50) and a fixed one (cost 200, price 300).</summary>
    Private Shared Function NuevosPrecios(trn As MySqlTransaction) As rubro
        Dim rub As New rubro With {.descripcion = Unico("Relojeria")}
        rub.Insert(Sesion.Conn, trn)
        Dim t As New trabajo With {.trabajo = "Limpieza", .rubro_id = rub.id}
        t.Insert(Sesion.Conn, trn)
        Dim calculado As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 120, .utilidad = 50, .precio_vta = 180}
        calculado.Insert(Sesion.Conn, trn)
        Dim fijo As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 200, .utilidad = 50, .precio_vta = 300, .es_precio_calculado = False}
        fijo.Insert(Sesion.Conn, trn)
        ' As PersistirTrabajo leaves them: each row of the default list is its own group.
        For Each tp In {calculado, fijo}
            tp.vTrabajoPrecioIdAdic = tp.id
            tp.Update(Sesion.Conn, trn)
        Next
        Return rub
    End Function

    <Theory>
    <InlineData("Incrementar COSTO", 10, "rbtArriba", 132, 50, 220, 300)>
    <InlineData("Disminuir COSTO", 10, "rbtAbajo", 108, 50, 180, 300)>
    <InlineData("Definir COSTO", 150.5, "rbtCercano", 150, 50, 150, 300)>
    <InlineData("Incrementar PRECIO VTA", 10, "rbtCercano", 120, 65, 200, 330)>
    <InlineData("Disminuir PRECIO VTA", 25, "rbtCercano", 120, 12.5, 200, 225)>
    <InlineData("Definir PRECIO VTA", 250.5, "rbtArriba", 120, 109.1667, 200, 251)>
    <InlineData("Incrementar UTILIDAD", 10, "rbtArriba", 120, 55, 200, 300)>
    <InlineData("Disminuir UTILIDAD", 10, "rbtArriba", 120, 45, 200, 300)>
    <InlineData("Definir UTILIDAD", 30.25, "rbtArriba", 120, 30.25, 200, 300)>
    Public Sub LaActualizacionDePreciosAplicaCadaTipoConSuRedondeo(tipo As String, valor As Double, redondeo As String,
                                                                    costoCalc As Double, utilidadCalc As Double, costoFijo As Double, precioFijo As Double)
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rub = NuevosPrecios(trn)
                                 Dim frm As New FrmActualizacionTrabajos
                                 frm.Show()
                                 Try
                                     frm.cbxRubros.SelectedValue = rub.id
                                     frm.btnBuscar_Click(Nothing, Nothing)
                                     Assert.Equal(2, frm.cls.lstTrabajoPrecio.Count)
                                     CType(GetType(FrmActualizacionTrabajos).GetProperty(redondeo, Flags).GetValue(frm), RadioButton).Checked = True
                                     frm.cbxTipo.Text = tipo
                                     frm.txtPorcentaje.Text = valor.ToString
                                     frm.Recalcular()
                                     ' As "Actualizar" saves the recalculated values (the form's own list, 0).
                                     frm.cls.PersistirPreciosActualizados(frm.cbxTipo.Text, frm.listaPrecioId)

                                     Dim leidos = frm.cls.lstTrabajoPrecio.Select(Function(p)
                                                                                      Dim tp As New trabajo_precio
                                                                                      tp.FillBytrabajo_precio(p.id, Sesion.Conn)
                                                                                      Return tp
                                                                                  End Function).ToList
                                     Dim calc = leidos.Single(Function(p) p.es_precio_calculado)
                                     Dim fijo = leidos.Single(Function(p) Not p.es_precio_calculado)
                                     ' The margin is never rounded: "Definir UTILIDAD" 30.25 stays 30.25 with "Arriba" checked.
                                     Assert.Equal({CDec(costoCalc), CDec(utilidadCalc), CDec(costoFijo), CDec(precioFijo)}, {calc.costo, calc.utilidad, fijo.costo, fijo.precio_vta})
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

    <Fact>
    Public Sub ElRedondeoAlMasCercanoVaAlParYFijarCongelaElPrecioCalculado()
        Sesion.EnTransaccion(Sub(trn)
                                 Dim rub = NuevosPrecios(trn)
                                 Dim frm As New FrmActualizacionTrabajosListaPrecios
                                 frm.Show()
                                 Try
                                     frm.cbxRubros.SelectedValue = rub.id
                                     frm.cbxListaPrecios.SelectedValue = 1
                                     frm.btnBuscar_Click(Nothing, Nothing)
                                     Assert.Equal(1, frm.listaPrecioId)
                                     Assert.True(frm.gbxResultados.Enabled)
                                     ' 300 - 37.5% = 187.5, to the nearest even 188; 200 + 6.25% = 212.5, to 212.
                                     frm.cbxTipo.Text = "Disminuir PRECIO VTA"
                                     frm.txtPorcentaje.Text = (37.5).ToString
                                     frm.rbtCercano.Checked = True
                                     ' "Calcular" works on the selected rows.
                                     frm.dgvTrabajos.SelectAll()
                                     frm.Recalcular()
                                     Dim fijo = frm.cls.lstTrabajoPrecio.Single(Function(p) Not p.es_precio_calculado)
                                     Assert.Equal(188D, fijo.v_precioVtaActualizado)
                                     frm.cbxTipo.Text = "Incrementar COSTO"
                                     frm.txtPorcentaje.Text = (6.25).ToString
                                     frm.dgvTrabajos.SelectAll()
                                     frm.Recalcular()
                                     Assert.Equal(212D, fijo.v_costoActualizado)

                                     ' FIJAR Precio Vta on the selected rows turns the calculated price into a fixed one.
                                     frm.dgvTrabajos.SelectAll()
                                     Dim ids = frm.dgvTrabajos.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("colAdicTrabajoPrecioId").Value)).ToList
                                     frm.cls.FijarCalcularPrecioVtaTrabajos(frm.dgvTrabajos.SelectedRows, 1, True, ids)
                                     Dim calc As New trabajo_precio
                                     calc.FillBytrabajo_precio(frm.cls.lstTrabajoPrecio.Single(Function(p) p.costo = 120).id, Sesion.Conn)
                                     Assert.False(calc.es_precio_calculado)
                                     Assert.Equal(180D, calc.precio_vta)
                                 Finally
                                     frm.Close()
                                 End Try
                             End Sub)
    End Sub

End Class
