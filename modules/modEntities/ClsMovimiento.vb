''' <summary>Stock operations over movements that span several units.</summary>
Public Class ClsMovimiento
    Inherits ClsMain

    ''' <summary>
    ''' Releases the units an order holds blocked: those whose last movement is an ingreso written
    ''' for a line of the order but that are no longer items of it (or are annulled, or the order is). Each goes back (an egreso and an
    ''' ingreso) to the deposit of its last ingreso from before the order. Runs in its own transaction.
    ''' </summary>
    Public Shared Sub ArreglarProductosBloqueadosOT(ot As orden)
        Dim ordenId = ot.id
        Dim ses = ClsVariablesSesion.Instancia
        Dim bloqueados = EntidadBase.Lista(Of movimiento)(
            "JOIN movimiento_estado me ON me.id = t.movimiento_estado_id AND me.efecto = 'INGRESO' " &
            "WHERE t.id = (SELECT m2.id FROM movimiento m2 WHERE m2.producto_stk_id = t.producto_stk_id ORDER BY m2.fechahora DESC, m2.id DESC LIMIT 1) " &
            "AND t.orden_linea_id IN (SELECT ol.id FROM orden_linea ol WHERE ol.orden_id = @p0) " &
            "AND t.producto_stk_id NOT IN (SELECT ops.producto_stk_id FROM orden_producto_stk ops JOIN orden o ON o.id = ops.orden_id " &
            "WHERE ops.orden_id = @p0 AND o.anulado = 0 AND ops.anulado <= @p1)", ses.getConn, ordenId, orden_trabajo.SinAnular)
        If bloqueados.Count = 0 Then Return
        ses.IniciarTrn()
        Dim trn = ses.getTrn
        Try
            For Each ultimo In bloqueados
                Dim anterior = ultimo.Producto_stk.lst_Movimiento.LastOrDefault(Function(m) m.Movimiento_estado.efecto = "INGRESO" AndAlso m.deposito_id <> ultimo.deposito_id AndAlso
                                                                                  Not EntidadBase.Lista(Of movimiento)("JOIN orden_linea ol ON ol.id = t.orden_linea_id WHERE t.id = @p0 AND ol.orden_id = @p1", ses.getConn, m.id, ordenId).Any)
                If anterior Is Nothing Then Continue For
                Dim mov As New movimiento With {.producto_stk_id = ultimo.producto_stk_id, .orden_linea_id = ultimo.orden_linea_id, .usuario_id = ses.Usuario.id,
                    .deposito_id = ultimo.deposito_id, .propio = ultimo.propio, .movimiento_estado_id = movimiento_estado.getIdEstado("EGRESO - LIBERAR STOCK", "EGRESO")}
                mov.Insert(ses.getConn, trn)
                mov.deposito_id = anterior.deposito_id
                mov.movimiento_estado_id = movimiento_estado.getIdEstado("INGRESO - LIBERAR STOCK", "INGRESO")
                mov.Insert(ses.getConn, trn)
                mov.IncrementarSegundos(ses.getConn, trn)
            Next
            trn.Commit()
        Catch
            trn.Rollback()
            Throw
        End Try
    End Sub

End Class
