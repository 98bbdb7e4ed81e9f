''' <summary>Stock of products kept by quantity (producto_cantidad: one row a product and deposit).</summary>
Public Class ClsProductoCantidad
    Inherits ClsMain

    ''' <summary>
    ''' Moves each producto_cantidad of the list in or out of its deposit: "INGRESO" adds its
    ''' cantidad, "EGRESO" takes it off (failing when validarExistencia and the stock falls short).
    ''' Each move is logged in movimiento_cantidad with the movement name, the orden_linea and the
    ''' time plus segundos. conn/trn Nothing use the session's.
    ''' </summary>
    Public Shared Sub ActualizarStock(efecto As String, nombreMovimiento As String, validarExistencia As Boolean,
                                      lstPC As List(Of producto_cantidad), conn As MySqlConnection, trn As MySqlTransaction,
                                      fechaHora As Object, registrarMovimiento As Boolean, segundos As Integer, ordenLinea As orden_linea)
        Dim ses = ClsVariablesSesion.Instancia
        If conn Is Nothing Then conn = ses.getConn
        If trn Is Nothing Then trn = ses.getTrn
        Dim fecha As Date = If(fechaHora Is Nothing, ClsMain.FechaHora, CDate(fechaHora)).AddSeconds(segundos)
        Dim signo As Integer = If(efecto.ToUpper = "EGRESO", -1, 1)
        For Each pc In lstPC
            Dim actual = Existencia(pc.producto_id, pc.deposito_id, conn, trn)
            If signo < 0 AndAlso validarExistencia AndAlso If(actual, 0D) < pc.cantidad Then
                Throw New ApplicationException("No hay existencia suficiente del producto " & pc.producto_id & " en el depósito " & pc.deposito_id & ".")
            End If
            If actual Is Nothing Then
                Ejecutar("INSERT INTO producto_cantidad (producto_id, deposito_id, cantidad) VALUES (@p0, @p1, @p2)", conn, trn, pc.producto_id, pc.deposito_id, signo * pc.cantidad)
            Else
                Ejecutar("UPDATE producto_cantidad SET cantidad = cantidad + @p2 WHERE producto_id = @p0 AND deposito_id = @p1", conn, trn, pc.producto_id, pc.deposito_id, signo * pc.cantidad)
            End If
            If registrarMovimiento Then
                Ejecutar("INSERT INTO movimiento_cantidad (producto_id, deposito_id, cantidad, efecto, nombre, orden_linea_id, usuario_id, fechahora) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                         conn, trn, pc.producto_id, pc.deposito_id, pc.cantidad, efecto.ToUpper, nombreMovimiento,
                         If(ordenLinea Is Nothing, pc.v_orden_linea_id, ordenLinea.id), ses.Usuario.id, fecha)
            End If
        Next
    End Sub

    ''' <summary>The quantity of the product in the deposit, or Nothing when it has no row there.</summary>
    Public Shared Function Existencia(productoId As Integer, depositoId As Integer, conn As MySqlConnection, Optional trn As MySqlTransaction = Nothing) As Decimal?
        Using cmd As New MySqlCommand("SELECT cantidad FROM producto_cantidad WHERE producto_id = @p AND deposito_id = @d", conn, trn)
            cmd.Parameters.AddWithValue("@p", productoId)
            cmd.Parameters.AddWithValue("@d", depositoId)
            Dim v = cmd.ExecuteScalar()
            If v Is Nothing OrElse v Is DBNull.Value Then Return Nothing
            Return CDec(v)
        End Using
    End Function

    Friend Shared Sub Ejecutar(sql As String, conn As MySqlConnection, trn As MySqlTransaction, ParamArray valores() As Object)
        Using cmd As New MySqlCommand(sql, conn, trn)
            For i = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(valores(i), DBNull.Value))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class

''' <summary>Runs code in the session's open transaction, or in one of its own that it commits (rolled back on error).</summary>
Public NotInheritable Class ClsTransaccion

    Public Shared Sub Ejecutar(codigo As Action(Of MySqlTransaction))
        Dim ses = ClsVariablesSesion.Instancia
        Dim propia = ses.getTrn Is Nothing
        If propia Then ses.IniciarTrn()
        Dim trn = ses.getTrn
        Try
            codigo(trn)
            If propia Then trn.Commit()
        Catch
            If propia Then trn.Rollback()
            Throw
        End Try
    End Sub

End Class
