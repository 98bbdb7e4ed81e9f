''' <summary>
''' Checks the job catalogue against the database: jobs filtered by rubro and retirement, their
''' price variations across price lists, the category tree of a rubro, and the pending quantities of
''' budget lines. Every test runs inside Sesion.EnTransaccion, inserting with the transaction it
''' receives and reading back over Sesion.Conn. NuevoTrabajo is the shared builder, and its baja
''' dates decide which variations count as retired. Where the query order is not part of the
''' contract, id sets are sorted before comparing, and exact order is asserted only for single
''' results.
''' </summary>
Public Class CatalogoTests

    ''' <summary>
    ''' Inserts the job first, so that t.id exists before any variation refers to it. Called with no
    ''' bajas, the job gets no variations at all; otherwise it gets one variation per date, each on
    ''' list 1 with cost 100 and margin 50.
    ''' </summary>
    Private Shared Function NuevoTrabajo(trn As MySqlTransaction, nombre As String, rubroId As Integer, categoriaId As Integer, ParamArray bajas() As Date) As trabajo
        Dim t As New trabajo With {.trabajo = nombre, .rubro_id = rubroId, .trabajo_categoria_id = categoriaId}
        t.Insert(Sesion.Conn, trn)
        For Each b In bajas
            ' The baja value sets each variation's state: the tests pass trabajo_precio.BajaNula
            ' for a live variation and Now for a retired one.
            Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .observacion = nombre & " var", .costo = 100, .utilidad = 50, .baja = b}
            tp.Insert(Sesion.Conn, trn)
        Next
        Return t
    End Function

    <Fact>
    Public Sub FillListByFilterPorRubroConYSinBajas()
        ' A parent rubro with one child and an unrelated rubro. ACTIVO has one live and one
        ' retired variation, RETIRADO has only a retired one under the child, and AJENO sits under
        ' the other rubro, so no filter on the parent may return it.
        Sesion.EnTransaccion(Sub(trn)
                                 Dim padre As New rubro With {.descripcion = "RUBRO TEST"}
                                 padre.Insert(Sesion.Conn, trn)
                                 Dim hijo As New rubro With {.descripcion = "SUBRUBRO TEST", .rubro_padre_id = padre.id}
                                 hijo.Insert(Sesion.Conn, trn)
                                 Dim otro As New rubro With {.descripcion = "OTRO TEST"}
                                 otro.Insert(Sesion.Conn, trn)
                                 Dim activo = NuevoTrabajo(trn, "ACTIVO", padre.id, 0, trabajo_precio.BajaNula, Now)
                                 Dim retirado = NuevoTrabajo(trn, "RETIRADO", hijo.id, 0, Now)
                                 NuevoTrabajo(trn, "AJENO", otro.id, 0, trabajo_precio.BajaNula)

                                 ' With Nothing as the last argument the filter ignores retirement
                                 ' and returns the jobs of the parent and of its child. With False
                                 ' it keeps only jobs that still have a variation without baja, so
                                 ' RETIRADO drops out.
                                 Dim todos = trabajo.FillListByFilter(Sesion.Conn, padre, 0, "", Nothing)
                                 Assert.Equal({activo.id, retirado.id}.OrderBy(Function(x) x), todos.Select(Function(t) t.id).OrderBy(Function(x) x))
                                 Dim activos = trabajo.FillListByFilter(Sesion.Conn, padre, 0, "", False)
                                 Assert.Equal({activo.id}, activos.Select(Function(t) t.id))
                                 ' Filtering by the child returns only its own job: the rubro
                                 ' filter reaches down the tree, not up it.
                                 Assert.Equal({retirado.id}, trabajo.FillListByFilter(Sesion.Conn, hijo, 0, "", Nothing).Select(Function(t) t.id))
                                 ' A text that matches no job gives an empty list rather than
                                 ' Nothing, since Assert.Empty would fail on Nothing.
                                 Assert.Empty(trabajo.FillListByFilter(Sesion.Conn, padre, 0, "NO EXISTE", Nothing))

                                 ' Only the active variation comes back for the active filter, each tied to its job.
                                 Dim precios = trabajo.CargarRelaciones(activos, False, Nothing, 0, "")
                                 ' CargarRelaciones returns only the variations that match the
                                 ' False filter (one here). It still fills the job's
                                 ' lst_TrabajoPrecio with both of its variations, and each
                                 ' returned variation points back at the very job instance passed
                                 ' in.
                                 Assert.Single(precios)
                                 Assert.Same(activos(0), precios(0).Trabajo)
                                 Assert.Equal(2, activos(0).lst_TrabajoPrecio.Count)
                             End Sub)
    End Sub

    <Fact>
    Public Sub VariacionPorListaConRespaldoEnLaListaPorDefecto()
        ' The base row on list 1 is priced at 150 from cost 100 and margin 50. Its copy on a
        ' second list is marked not calculated, with a fixed sale price of 200, and is linked to
        ' the base row through vTrabajoPrecioIdAdic before it is inserted.
        Sesion.EnTransaccion(Sub(trn)
                                 Dim t = NuevoTrabajo(trn, "CAMBIO ACEITE", 0, 0)
                                 Dim otra As New lista_precio With {.nombre = "MAYORISTA TEST"}
                                 otra.Insert(Sesion.Conn, trn)
                                 Dim sinPrecios As New lista_precio With {.nombre = "VACIA TEST"}
                                 sinPrecios.Insert(Sesion.Conn, trn)
                                 Dim dependiente As New lista_precio With {.nombre = "DEPENDE TEST", .lista_precio_depende_id = otra.id, .porcentaje = 10}
                                 dependiente.Insert(Sesion.Conn, trn)

                                 Dim base As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = 100, .utilidad = 50}
                                 base.Insert(Sesion.Conn, trn)
                                 ' Insert gives the clone an id of its own, which the lookups
                                 ' below tell apart from base.id.
                                 Dim copia As trabajo_precio = base.Clone
                                 copia.lista_precio_id = otra.id
                                 copia.vTrabajoPrecioIdAdic = base.id
                                 copia.es_precio_calculado = False
                                 copia.precio_vta = 200
                                 copia.Insert(Sesion.Conn, trn)

                                 Assert.Equal(150D, base.precio)
                                 ' getVariacionAsociada finds the same job's row on the given
                                 ' list, and it works in both directions: from base to copy and
                                 ' from copy to base.
                                 Assert.Equal(copia.id, base.getVariacionAsociada(otra.id).id)
                                 Assert.Equal(base.id, copia.getVariacionAsociada(1).id)
                                 ' A list with no row of its own falls back to the default-list row.
                                 Assert.Equal(base.id, copia.getVariacionAsociada(sinPrecios.id).id)
                                 ' A dependent list takes its base list's row plus its percentage.
                                 Dim dep = base.getVariacionAsociada(dependiente.id)
                                 Assert.Equal(copia.id, dep.id)
                                 ' The 220 is the base list's fixed price raised by the dependent
                                 ' list's percentage: 200 × 1.10 = 220.
                                 Assert.Equal(220D, dep.precio)
                                 ' Its own row (as the new-variation fan-out leaves it, margin 0) is priced from the base list too.
                                 Dim propia As trabajo_precio = copia.Clone
                                 propia.lista_precio_id = dependiente.id
                                 ' A sale price of 0 leaves nothing of its own to price from, yet
                                 ' the row still comes out at 220.
                                 propia.precio_vta = 0
                                 propia.Insert(Sesion.Conn, trn)
                                 Assert.Equal(220D, propia.precio)
                                 ' Once the dependent list has a row of its own, the lookup
                                 ' returns that row instead of the copy it returned before.
                                 Assert.Equal(propia.id, base.getVariacionAsociada(dependiente.id).id)
                             End Sub)
    End Sub

    <Fact>
    Public Sub ArbolDeCategoriasDeUnRubro()
        ' raiz is used only through its children: hija and retirada both carry jobs of the rubro.
        ' sinUso has no jobs, so it must stay out of every result.
        Sesion.EnTransaccion(Sub(trn)
                                 Dim r As New rubro With {.descripcion = "RUBRO CAT TEST"}
                                 r.Insert(Sesion.Conn, trn)
                                 Dim raiz As New trabajo_categoria With {.nombre = "RAIZ TEST"}
                                 raiz.Insert(Sesion.Conn, trn)
                                 Dim hija As New trabajo_categoria With {.nombre = "HIJA TEST", .trabajo_categoria_id = raiz.id}
                                 hija.Insert(Sesion.Conn, trn)
                                 Dim retirada As New trabajo_categoria With {.nombre = "RETIRADA TEST", .trabajo_categoria_id = raiz.id, .baja = True}
                                 retirada.Insert(Sesion.Conn, trn)
                                 Dim sinUso As New trabajo_categoria With {.nombre = "SIN USO TEST"}
                                 sinUso.Insert(Sesion.Conn, trn)
                                 NuevoTrabajo(trn, "T1", r.id, hija.id)
                                 NuevoTrabajo(trn, "T2", r.id, retirada.id)

                                 ' With Nothing, the retired category is included, and the root
                                 ' appears even though no job points at it directly, because its
                                 ' children are in use.
                                 Dim todas = trabajo_categoria.FillListByFilter(Sesion.Conn, r, Nothing).Select(Function(c) c.id).OrderBy(Function(x) x)
                                 Assert.Equal({raiz.id, hija.id, retirada.id}.OrderBy(Function(x) x), todas)
                                 ' False drops only the category flagged baja and keeps its active
                                 ' parent.
                                 Dim activas = trabajo_categoria.FillListByFilter(Sesion.Conn, r, False).Select(Function(c) c.id).OrderBy(Function(x) x)
                                 Assert.Equal({raiz.id, hija.id}.OrderBy(Function(x) x), activas)
                                 ' Trabajo_categoriaPadre resolves the parent through
                                 ' trabajo_categoria_id.
                                 Assert.Equal(raiz.id, hija.Trabajo_categoriaPadre.id)
                             End Sub)
    End Sub

    <Fact>
    Public Sub LineasPendientesDeUnPresupuesto()
        ' A budget with a job line of quantity 2 and a product line of quantity 3; before any
        ' order exists, the budget is wholly pending.
        Sesion.EnTransaccion(Sub(trn)
                                 Dim p As New presupuesto With {.nro_presupuesto = 999001, .fechahora = Now}
                                 p.Insert(Sesion.Conn, trn)
                                 Dim trab As New presupuesto_linea With {.presupuesto_id = p.id, .descripcion = "TRABAJO", .cantidad = 2, .precio = 10}
                                 trab.Insert(Sesion.Conn, trn)
                                 Dim prod As New presupuesto_linea With {.presupuesto_id = p.id, .descripcion = "PRODUCTO", .cantidad = 3, .precio = 5}
                                 prod.Insert(Sesion.Conn, trn)
                                 Assert.True(p.vPendienteTotal)

                                 Dim o As New orden With {.nro_orden = "999001", .fecha_hora = Now}
                                 o.Insert(Sesion.Conn, trn)
                                 Dim ot As New orden_trabajo With {.orden_id = o.id, .presupuesto_linea_id = trab.id}
                                 ot.Insert(Sesion.Conn, trn)
                                 ' The job line gets one orden_trabajo row, while the product row
                                 ' carries quantity 3, matching its line in full.
                                 Dim ops As New orden_producto_stk With {.orden_id = o.id, .presupuesto_linea_id = prod.id, .cantidad = 3}
                                 ops.Insert(Sesion.Conn, trn)

                                 ' One of the two jobs is on an order; the product line is taken whole.
                                 Assert.Equal(1D, trab.vCantidadPendienteAOT)
                                 Assert.False(prod.vPendiente)
                                 ' The budget counts as partially assigned because the job line
                                 ' keeps 1 unit pending while the product line is covered.
                                 Assert.True(p.vAsignadoParcial)
                                 Assert.Single(trab.lstOrdenTrabajo)

                                 ' A line on an annulled order is pending again.
                                 o.anulado = True
                                 ' Annulling the order is written in the same transaction, and the
                                 ' pending properties read afterwards reflect it rather than the
                                 ' state they showed before.
                                 o.Update(Sesion.Conn, trn)
                                 Assert.True(prod.vPendiente)
                                 Assert.True(p.vPendienteTotal)
                             End Sub)
    End Sub

End Class
