' Turns orders into new rows of a deposit inventory. The orders are either picked in a dialog or
' looked up by a typed order number. AgregarOrdenes first collects the orders already linked to
' live rows, so the same order is not added twice. It then builds one row per chosen order,
' appends it to the inventory's own list, and returns only the rows it created. An empty list
' comes back when the dialog is cancelled, the number finds no order, or that order is already
' present.
Imports modEntities

Public Class ClsInventarioServicio
    Inherits ClsMain

    ''' <summary>
    ''' nro is ByRef, so the caller gets back the normalized number built below.
    ''' </summary>
    Public Shared Function AgregarOrdenes(ByRef nro As String, ByRef InventarioDeposito As inventario_deposito, ByVal abrirBuscador As Boolean) As List(Of inventario_deposito_producto)
        Dim ListaAComprar As New List(Of inventario_deposito_producto)
        Dim listaOrdenCobrada As New List(Of orden)
        Dim listaOProductoBase As List(Of inventario_deposito_producto) = InventarioDeposito.lst_InventarioDepositoProducto
        ' Rows marked "D" count as deleted, and rows without a positive orden_id hold no order, so
        ' neither blocks an order from being added.
        Dim listaFiltrada As List(Of inventario_deposito_producto) = listaOProductoBase.FindAll(Function(x) x.EstadoFila <> "D" AndAlso x.orden_id > 0)
        Dim listaOrden As List(Of orden) = (From x In listaFiltrada Select x.Orden).ToList()

        If abrirBuscador Then
            Using dlg As New DlgOrdenes(listaOrden, Nothing, False, False, nro)

                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The dialog hands back its selected orders through Tag.
                    listaOrdenCobrada = dlg.Tag
                Else
                    Return ListaAComprar
                End If
            End Using
        Else
            'Si viene con nro
            Dim idpos As Integer = nro.IndexOf("-")
            If idpos = -1 Then
                ' Without a dash, the session branch number becomes the prefix, padded to 4
                ' characters, and the typed number is padded to 8.
                nro = modFunciones.FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 4, "0", True) + "-" + modFunciones.FuncUtiles.CerosAIzq(nro, 8, "0", True)
            Else
                ' For example, "12-345" becomes "0012-00000345".
                nro = modFunciones.FuncUtiles.CerosAIzq(nro.Substring(0, idpos), 4, "0", True) + "-" + modFunciones.FuncUtiles.CerosAIzq(nro.Substring(idpos + 1), 8, "0", True)
            End If

            Dim ordenBuscada As New orden
            ordenBuscada.FillByNroOrden(ClsVariablesSesion.Instancia.getConn, nro)
            If ordenBuscada.id > 0 Then
                If Not listaOrden.Exists(Function(x) x.id = ordenBuscada.id) Then
                    listaOrdenCobrada.Add(ordenBuscada)
                Else
                    Return ListaAComprar
                End If
            Else
                Return ListaAComprar
            End If
        End If

        For Each itmListaFCobrada In listaOrdenCobrada
            Dim ProductoAComprar As New inventario_deposito_producto
            ProductoAComprar.Orden = itmListaFCobrada
            ProductoAComprar.orden_id = ProductoAComprar.Orden.id
            ProductoAComprar.deposito_id = InventarioDeposito.deposito_id

            ProductoAComprar.fisico = 1

            With ProductoAComprar
                Dim intprSig As Integer = 1
                If InventarioDeposito.lst_InventarioDepositoProducto.FindAll(Function(x) x.EstadoFila <> "D").Count > 0 Then
                    ' The next position is one past the highest vOrden among live rows. It is
                    ' recomputed on each pass, so rows added earlier in this loop count too;
                    ' existing positions 1, 2 and 5 give 6.
                    intprSig = InventarioDeposito.lst_InventarioDepositoProducto.FindAll(Function(x) x.EstadoFila <> "D").Max(Function(x) x.vOrden) + 1
                End If
                .setOrden(intprSig)
                .EstadoFila = "N"

                InventarioDeposito.lst_InventarioDepositoProducto.Add(ProductoAComprar)
            End With

            ListaAComprar.Add(ProductoAComprar)
        Next

        Return ListaAComprar
    End Function
End Class
