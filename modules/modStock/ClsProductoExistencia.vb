''' <summary>
''' Where products are: units of stock products (producto_stk, in the deposit of their last
''' INGRESO movement) and quantities of the others (producto_cantidad), in the deposits allowed.
''' </summary>
Public Class ClsProductoExistencia
    Inherits ClsMain

    ''' <summary>Asks how many of the cantidad given to use (whole unless tipoNumerico is "D"); 0 on cancel.</summary>
    Public Shared Function SolicitarCantidades(existencia As npProductoExistencia, tipoNumerico As String, limitarACantidad As Boolean,
                                               cantidad As Decimal, mensaje As String) As Decimal
        Return FrmCantidad.Pedir(mensaje, "Cantidad", cantidad, If(limitarACantidad, cantidad, 0D), tipoNumerico = "D")
    End Function

    ''' <summary>
    ''' The existence of the one product whose code or bar code is codigo (or, without a code,
    ''' whose description holds descripcion): the first one not in the black list, in depositoId
    ''' when given; when it has none, the product alone (cantidad 0) if incluirSinExistencia.
    ''' Nothing when no product or several products match.
    ''' </summary>
    Public Function GetProductosExistencias(codigo As String, descripcion As String, depositoId As Integer,
                                            blackList As List(Of npProductoExistencia), rubroDescripcion As String,
                                            incluirSinExistencia As Boolean, soloUnidadesStk As Boolean) As npProductoExistencia
        Dim prods = BuscarProductos(codigo, descripcion, rubroDescripcion)
        If prods.Count <> 1 OrElse (soloUnidadesStk AndAlso Not prods(0).es_producto_stk) Then Return Nothing
        Dim deps = If(depositoId > 0, New List(Of Integer) From {depositoId}, Nothing)
        Dim lst = Existencias(prods, deps, blackList, incluirSinExistencia)
        Return lst.FirstOrDefault
    End Function

    ''' <summary>Products whose cod_bar or codigo equals the text, else whose description holds it.</summary>
    Public Shared Function BuscarProductos(codigo As String, Optional descripcion As String = "", Optional rubroDescripcion As String = "") As List(Of producto)
        Dim conn = ClsVariablesSesion.Instancia.getConn
        Dim filtroRubro = If(String.IsNullOrWhiteSpace(rubroDescripcion), "", " AND t.rubro_id IN (SELECT id FROM rubro WHERE descripcion LIKE @p2)")
        Dim lst As New List(Of producto)
        If Not String.IsNullOrWhiteSpace(codigo) Then
            lst = EntidadBase.Lista(Of producto)("WHERE t.cod_bar = @p0" & filtroRubro, conn, codigo.Trim, "", "%" & rubroDescripcion & "%")
        End If
        Dim texto = If(String.IsNullOrWhiteSpace(codigo), descripcion, codigo)
        If lst.Count = 0 AndAlso Not String.IsNullOrWhiteSpace(texto) Then
            lst = EntidadBase.Lista(Of producto)("WHERE t.descripcion LIKE @p1" & filtroRubro & " ORDER BY t.descripcion LIMIT 300", conn, "", "%" & texto.Trim & "%", "%" & rubroDescripcion & "%")
        End If
        Return lst
    End Function

    ''' <summary>
    ''' The existences of the products in the deposits given (Nothing = any but the order deposits): one per unit of a
    ''' stock product, one per deposit of the others, less what the black list already holds.
    ''' </summary>
    Public Shared Function Existencias(prods As List(Of producto), depositos As List(Of Integer), blackList As List(Of npProductoExistencia),
                                       Optional incluirSinExistencia As Boolean = False) As List(Of npProductoExistencia)
        Dim conn = ClsVariablesSesion.Instancia.getConn
        Dim bl = If(blackList, New List(Of npProductoExistencia))
        Dim lst As New List(Of npProductoExistencia)
        If prods.Count = 0 Then Return lst
        Dim ids = prods.Select(Function(p) p.id).ToList
        ' Without deposits given, the order deposits (parameter DEPOSITO ORDEN TRABAJO) are left out: what is there is held by an order.
        Dim deOrdenes = EntidadBase.Lista(Of parametro)("WHERE t.nombre = @p0", conn, "DEPOSITO ORDEN TRABAJO").Select(Function(p) CInt(Val(p.valor))).ToList
        Dim ofrece = Function(dep As Integer) If(depositos Is Nothing, Not deOrdenes.Contains(dep), depositos.Contains(dep))
        Dim unidades As New List(Of KeyValuePair(Of Integer, Integer))
        Using cmd As New MySqlCommand("SELECT ps.id, m.deposito_id FROM producto_stk ps JOIN movimiento m ON m.id = (SELECT m2.id FROM movimiento m2 WHERE m2.producto_stk_id = ps.id ORDER BY m2.fechahora DESC, m2.id DESC LIMIT 1) " &
                                      "JOIN movimiento_estado me ON me.id = m.movimiento_estado_id WHERE me.efecto = 'INGRESO' AND ps.producto_id IN (" & String.Join(",", ids.Select(Function(x, i) "@i" & i)) & ")", conn)
            For i = 0 To ids.Count - 1
                cmd.Parameters.AddWithValue("@i" & i, ids(i))
            Next
            Using r = cmd.ExecuteReader()
                While r.Read()
                    unidades.Add(New KeyValuePair(Of Integer, Integer)(r.GetInt32(0), r.GetInt32(1)))
                End While
            End Using
        End Using
        For Each u In unidades
            If ofrece(u.Value) AndAlso Not bl.Exists(Function(b) b.producto_stk_id = u.Key) Then
                Dim ps As New producto_stk
                ps.FillByproducto_stk(u.Key, conn)
                Dim pe As New npProductoExistencia(ps, 1)
                pe.deposito_id = u.Value
                lst.Add(pe)
            End If
        Next
        For Each pc In EntidadBase.Lista(Of producto_cantidad)("WHERE t.producto_id IN (@p0) AND t.cantidad > 0 ORDER BY t.producto_id, t.deposito_id", conn, ids)
            If ofrece(pc.deposito_id) Then
                pc.cantidad -= bl.FindAll(Function(b) b.producto_stk_id = 0 AndAlso b.producto_id = pc.producto_id AndAlso b.deposito_id = pc.deposito_id).Sum(Function(b) b.cantidad)
                If pc.cantidad > 0 Then lst.Add(New npProductoExistencia(pc))
            End If
        Next
        If incluirSinExistencia Then
            For Each p In prods.Where(Function(x) Not lst.Exists(Function(e) e.producto_id = x.id))
                lst.Add(New npProductoExistencia(New producto_cantidad With {.producto_id = p.id, .cantidad = 0}))
            Next
        End If
        Return lst
    End Function

    Public Shared Function RubroDe(rubroId As Integer) As rubro
        Dim r As New rubro
        If rubroId > 0 Then r.FillByrubro(rubroId, ClsVariablesSesion.Instancia.getConn)
        Return r
    End Function

    ''' <summary>The deposits a permission level lets the user take from: every one for Todos, else those of the session's sucursal.</summary>
    Public Shared Function DepositosPermitidos(nivel As ClsEnumerados.PermisoDeposito) As List(Of deposito)
        Dim ses = ClsVariablesSesion.Instancia
        If nivel = ClsEnumerados.PermisoDeposito.Todos Then Return EntidadBase.Lista(Of deposito)("ORDER BY t.nombre", ses.getConn)
        Return EntidadBase.Lista(Of deposito)("WHERE t.sucursal_id = @p0 ORDER BY t.nombre", ses.getConn, ses.Sucursal.id)
    End Function

End Class
