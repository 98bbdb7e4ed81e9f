''' <summary>The business classes (ClsServicios, ClsOrdenesTrabajo, ClsInventarioServicio) as the screens call them.</summary>
Public Class NegocioTests

    Private Shared Function Suc() As Integer
        Return Sesion.Abrir().Sucursal.id
    End Function

    Private Shared Function NuevoDeposito(trn As MySqlTransaction) As deposito
        Dim dep As New deposito With {.nombre = "Ordenes " & Guid.NewGuid.ToString("N").Substring(0, 6), .sucursal_id = Suc()}
        dep.Insert(Sesion.Conn, trn)
        Return dep
    End Function

    ''' <summary>A job of the catalogue with its price in the GENERAL list.</summary>
    Private Shared Function NuevoPrecio(trn As MySqlTransaction, nombre As String, costo As Decimal, utilidad As Decimal) As trabajo_precio
        Dim t As New trabajo With {.trabajo = nombre}
        t.Insert(Sesion.Conn, trn)
        Dim tp As New trabajo_precio With {.trabajo_id = t.id, .lista_precio_id = 1, .costo = costo, .utilidad = utilidad}
        tp.Insert(Sesion.Conn, trn)
        Return tp
    End Function

    ''' <summary>
    ''' A new work order for a client's own item with one job, saved as FrmOrden saves it: the
    ''' communication first, then PersistirOrden, on the caller's transaction.
    ''' </summary>
    Private Shared Function OrdenNueva(trn As MySqlTransaction, dep As deposito) As ClsServicios
        Dim cli As New cliente With {.nombre = "Ana", .apellido = "Negocio"}
        cli.Insert(Sesion.Conn, trn)
        Dim cls As New ClsServicios
        With cls.Orden
            .EstadoFila = "N"
            .Cliente = cli
            .cliente_id = cli.id
            .sucursal_id = Suc()
            .nro_orden = "N-" & Guid.NewGuid.ToString("N").Substring(0, 8)
            .fecha_hora = ClsMain.FechaHora
        End With
        cls.Deposito = dep
        With cls.Orden_producto_stk
            .Producto_stk.Producto = New producto With {.descripcion = "Reloj del cliente", .externo = True}
            .Producto_stk.DatosFromProducto()
            .EstadoFila = "N"
            .tipo = "PRODUCTO_STK"
        End With
        cls.Orden.lst_OrdenProducto_stk.Add(cls.Orden_producto_stk)
        Dim tp = NuevoPrecio(trn, "Cambio de pila", 100, 50)
        With cls.Orden_trabajo
            .Trabajo_precio = tp
            .costo_pactado = tp.costo
            .precio_pactado = tp.precio
            .EstadoFila = "N"
        End With
        cls.Orden.lst_OrdenTrabajo.Add(cls.Orden_trabajo)

        Dim com As New modComunicacion.ClsComunicacion
        With cls.OrdenLinea.Comunicacion_Linea
            .observaciones = "Alta de la orden"
            .Comunicacion.comunicacion_cat_id = com.getCategoriaId("ORDEN DE TRABAJO", "CLIENTE")
            .motivo_id = com.getMotivoId("INGRESADA", "ORDEN DE TRABAJO")
            .Comunicacion.EstadoFila = "N"
            .Comunicacion.Entidad = cli.Entidad
            .Comunicacion.entidad_id = cli.entidad_id
        End With
        com.Comunicacion_linea = cls.OrdenLinea.Comunicacion_Linea
        com.PersistirComunicacion(0)
        cls.OrdenLinea.comunicacion_linea_id = com.Comunicacion_linea.id
        cls.PersistirOrden(False, cls.Orden.fecha_hora)
        Return cls
    End Function

    <Fact>
    Public Sub PersistirOrdenNuevaEscribeOrdenLineaYMovimientoEnUnaTransaccion()
        Dim ordenId, psId As Integer
        Sesion.EnTransaccion(Sub(trn)
                                 Dim dep = NuevoDeposito(trn)
                                 Dim cls = OrdenNueva(trn, dep)
                                 ordenId = cls.Orden.id
                                 Dim leida As New orden
                                 leida.FillByorden(ordenId, Sesion.Conn)
                                 Assert.Equal(cls.Orden.nro_orden, leida.nro_orden)
                                 Dim linea = leida.lst_OrdenLinea.Single
                                 Assert.Equal("INGRESADA", linea.estado)
                                 Assert.Equal(Suc(), linea.sucursal_id)
                                 Assert.Equal(1, leida.lst_OrdenTrabajo.Count)
                                 Dim ps = leida.lst_OrdenProducto_stk.Single.Producto_stk
                                 psId = ps.id
                                 Dim mov = ps.lst_Movimiento.Single
                                 Assert.Equal(linea.id, mov.orden_linea_id)
                                 Assert.Equal(dep.id, mov.deposito_id)
                                 Assert.Equal("INGRESO", mov.Movimiento_estado.efecto)
                             End Sub)
        ' Rolled back together: neither the order nor the unit's movements remain.
        Dim despues As New orden
        despues.FillByorden(ordenId, Sesion.Conn)
        Assert.Equal(0, despues.id)
        Dim unidad As New producto_stk
        unidad.FillByproducto_stk(psId, Sesion.Conn)
        Assert.Equal(0, unidad.id)
    End Sub

End Class
