''' <summary>
''' Inventories: starting one of a deposit or of a group of deposits, saving a deposit's count
''' with the differences it shows, and the situation/solution of each difference.
''' </summary>
Public Class ClsInventario
    Inherits ClsMain

    ''' <summary>The area whose deposit groups are offered (STOCK, SERVICIO).</summary>
    Public Property tipoGrupos As String = "STOCK"
    Public Property Inventario As inventario

    Private _InventarioDeposito As inventario_deposito
    Public Property InventarioDeposito As inventario_deposito
        Get
            ' The getter creates an empty count on first read. Setting Nothing makes the next read
            ' create a fresh one, so callers never get Nothing.
            If _InventarioDeposito Is Nothing Then _InventarioDeposito = New inventario_deposito
            Return _InventarioDeposito
        End Get
        Set(value As inventario_deposito)
            _InventarioDeposito = value
        End Set
    End Property

    ''' <summary>
    ''' A new inventory of the deposits given (a List(Of deposito), or one deposito), one count per
    ''' deposit, for the area pertenece; saved at once when persistir.
    ''' </summary>
    Public Function GenerarInventarioDeGrupo(depositos As Object, persistir As Boolean, observaciones As String, pertenece As String) As inventario
        Dim lst As New List(Of deposito)
        ' A single deposito is wrapped in a list. Anything else must be enumerable, and any
        ' element that is not a deposito throws when it is cast.
        If TypeOf depositos Is deposito Then lst.Add(depositos) Else lst.AddRange(CType(depositos, IEnumerable).Cast(Of deposito))
        ' Every count copies the inventory's time and usuario. grupo takes tipoGrupos, or "" when
        ' it is Nothing.
        Dim inv As New inventario With {.fechahora = FechaHora, .usuario_id = ClsVariablesSesion.Instancia.Usuario.id, .pertenece = pertenece,
            .grupo = If(tipoGrupos, ""), .observaciones = If(observaciones, ""), .EstadoFila = "N"}
        For Each d In lst
            inv.lst_InventarioDeposito.Add(New inventario_deposito With {.deposito_id = d.id, .fecha_hora = inv.fechahora, .usuario_id = inv.usuario_id,
                                           .estado = "ABIERTO", .pertenece = pertenece, .EstadoFila = "N"})
        Next
        ' Without persistir, the inventory and its counts are returned unsaved, with EstadoFila
        ' "N", for the caller to save.
        If persistir Then
            EnTransaccion(Sub(trn)
                              ' The inventory is inserted before the loop, which then copies
                              ' inv.id into each count before inserting it.
                              inv.Insert(getConn, trn)
                              For Each invDep In inv.lst_InventarioDeposito
                                  invDep.inventario_id = inv.id
                                  invDep.Insert(getConn, trn)
                              Next
                          End Sub)
        End If
        Return inv
    End Function

    ''' <summary>The deposit counts of the area between the dates (only the usuario's own when misInventarios).</summary>
    Public Function CargarInventariosDeposito(pertenece As String, desde As Date, hasta As Date, misInventarios As Boolean) As List(Of inventario_deposito)
        ' The range covers all of desde's day up to the end of hasta's day: for days 1 to 3,
        ' fecha_hora must be from day 1 at 00:00 and before day 4 at 00:00. When the parameter @p3
        ' is 0, the usuario filter is off.
        Return EntidadBase.Lista(Of inventario_deposito)("WHERE t.pertenece = @p0 AND t.fecha_hora >= @p1 AND t.fecha_hora < @p2 AND (@p3 = 0 OR t.usuario_id = @p3) ORDER BY t.fecha_hora DESC",
                                                         getConn, pertenece, desde.Date, hasta.Date.AddDays(1), If(misInventarios, ClsVariablesSesion.Instancia.Usuario.id, 0))
    End Function

    ''' <summary>
    ''' Saves InventarioDeposito with its counted lines and records its differences again: an order
    ''' the system has in another deposit (tipoDeposito), an order already closed (tipoEstado), an
    ''' order counted in another deposit of the same inventory or a product whose count differs
    ''' from its existence (tipoCantidad). Differences with a situation or solution are kept.
    ''' </summary>
    Public Sub PersistirInventarioDeposito(tipoEstado As String, tipoDeposito As String, tipoCantidad As String)
        Dim invDep = InventarioDeposito
        ' The count is closed in memory before it is saved, so InsertUpdate stores it as CERRADO.
        invDep.estado = "CERRADO"
        EnTransaccion(Sub(trn)
                          invDep.InsertUpdate(getConn, trn)
                          For Each l In invDep.lst_InventarioDepositoProducto
                              ' This is set after InsertUpdate, so a new count's id reaches its
                              ' lines.
                              l.inventario_deposito_id = invDep.id
                              If l.EstadoFila = "D" Then
                                  ' A line marked "D" that was never saved (id 0) has nothing to
                                  ' delete. Lines with state "" and an id are left as they are.
                                  If l.id > 0 Then l.Delete(getConn, trn)
                              ElseIf l.EstadoFila = "N" OrElse l.id = 0 Then
                                  l.Insert(getConn, trn)
                              ElseIf l.EstadoFila = "U" Then
                                  l.Update(getConn, trn)
                              End If
                          Next
                          ' Afterwards the list matches what was saved: deleted lines are gone and
                          ' the rest are marked clean, so saving again does not insert them twice.
                          invDep.lst_InventarioDepositoProducto.RemoveAll(Function(l) l.EstadoFila = "D")
                          invDep.lst_InventarioDepositoProducto.ForEach(Sub(l) l.EstadoFila = "")
                          Dim existentes = EntidadBase.Lista(Of inventario_diferencia)("WHERE t.inventario_deposito_id = @p0", getConn, invDep.id)
                          ' Only differences nobody has worked on are deleted; those with a
                          ' situation or a solution stay.
                          For Each d In existentes.Where(Function(x) x.situacion = "" AndAlso x.solucion = "")
                              d.Delete(getConn, trn)
                          Next
                          For Each d In CalcularDiferencias(invDep, tipoEstado, tipoDeposito, tipoCantidad)
                              ' A new difference is skipped when a kept one, with a situation or
                              ' solution, has the same tipo, order and product.
                              If Not existentes.Exists(Function(x) x.situacion & x.solucion <> "" AndAlso x.tipo = d.tipo AndAlso x.orden_id = d.orden_id AndAlso x.producto_id = d.producto_id) Then d.Insert(getConn, trn)
                          Next
                      End Sub)
    End Sub

    ''' <summary>
    ''' Nothing is written here. The result is new differences in state "N", and invDep.id must
    ''' already be set for them to point to it.
    ''' </summary>
    Public Function CalcularDiferencias(invDep As inventario_deposito, tipoEstado As String, tipoDeposito As String, tipoCantidad As String) As List(Of inventario_diferencia)
        Dim lst As New List(Of inventario_diferencia)
        Dim lineas = invDep.lst_InventarioDepositoProducto.FindAll(Function(l) l.EstadoFila <> "D")
        ' otras holds the lines of the inventory's other counts; it is empty when the count
        ' belongs to no inventory.
        Dim otras = If(invDep.inventario_id = 0, New List(Of inventario_deposito_producto),
            EntidadBase.Lista(Of inventario_deposito_producto)("WHERE t.inventario_deposito_id IN (SELECT id FROM inventario_deposito WHERE inventario_id = @p0 AND id <> @p1)", getConn, invDep.inventario_id, invDep.id))
        For Each l In lineas
            Dim d As New inventario_diferencia With {.inventario_deposito_id = invDep.id, .orden_id = l.orden_id, .producto_id = l.producto_id, .fisico = l.fisico}
            If l.orden_id > 0 Then
                Dim o = l.Orden
                ' deposito_id records the deposit where the system has the order, and sistema is
                ' 1.
                If o.v_DepositoId <> invDep.deposito_id Then lst.Add(Copia(d, tipoDeposito, o.v_DepositoId, 1))
                If {"ENTREGADA", "ANULADA", "FINALIZADA"}.Contains(CStr(o.v_Estado).ToUpper) Then lst.Add(Copia(d, tipoEstado, invDep.deposito_id, 1))
                ' An order counted in another deposit of the same inventory is recorded under
                ' tipoCantidad.
                If otras.Exists(Function(x) x.orden_id = l.orden_id) Then lst.Add(Copia(d, tipoCantidad, invDep.deposito_id, 1))
            ElseIf l.producto_id > 0 Then
                ' Existence is read for this product in this count's deposit only.
                Dim existencia = ClsProductoExistencia.Existencias(New List(Of producto) From {Uno(l.producto_id)}, New List(Of Integer) From {invDep.deposito_id}, Nothing).Sum(Function(x) x.cantidad)
                ' Counted amounts are summed over every line of the product, and only the
                ' product's first line adds a difference. For example, an existence of 10 with
                ' lines of 4 and 5 gives one difference with fisico 9 and sistema 10.
                If existencia <> lineas.Where(Function(x) x.producto_id = l.producto_id).Sum(Function(x) x.fisico) AndAlso Not lst.Exists(Function(x) x.producto_id = l.producto_id) Then
                    d.fisico = lineas.Where(Function(x) x.producto_id = l.producto_id).Sum(Function(x) x.fisico)
                    lst.Add(Copia(d, tipoCantidad, invDep.deposito_id, existencia))
                End If
            End If
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Each call builds a new object, so one template d can produce several differences.
    ''' </summary>
    Private Shared Function Copia(d As inventario_diferencia, tipo As String, depositoId As Integer, sistema As Decimal) As inventario_diferencia
        Return New inventario_diferencia With {.inventario_deposito_id = d.inventario_deposito_id, .orden_id = d.orden_id, .producto_id = d.producto_id,
            .fisico = d.fisico, .tipo = tipo, .deposito_id = depositoId, .sistema = sistema, .EstadoFila = "N"}
    End Function

    Private Function Uno(productoId As Integer) As producto
        Dim p As New producto
        p.FillByproducto(productoId, getConn)
        Return p
    End Function

    ''' <summary>Records the situation (or, with solucion, the solution) of a difference with the usuario and time.</summary>
    Public Sub RegistrarSituacion(d As inventario_diferencia, texto As String, solucion As Boolean)
        ' The text, the session usuario and the time go to either the solution fields or the
        ' situation fields. Only this difference is updated.
        If solucion Then
            d.solucion = texto : d.usuario_solucion_id = ClsVariablesSesion.Instancia.Usuario.id : d.fecha_solucion = FechaHora
        Else
            d.situacion = texto : d.usuario_situacion_id = ClsVariablesSesion.Instancia.Usuario.id : d.fecha_situacion = FechaHora
        End If
        EnTransaccion(Sub(trn) d.Update(getConn, trn))
    End Sub

    Public Sub EnTransaccion(codigo As Action(Of MySqlTransaction))
        ClsTransaccion.Ejecutar(codigo)
    End Sub

End Class
