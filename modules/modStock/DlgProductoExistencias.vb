''' <summary>One row of the existence pickers.</summary>
Public Class FilaExistencia
    ''' <summary>
    ''' This is the existence the row was built from. Resultado hands it back, possibly with its
    ''' cantidad changed.
    ''' </summary>
    Public Property Existencia As npProductoExistencia
    Public Property Codigo As String
    Public Property Descripcion As String
    Public Property Rubro As String
    Public Property Deposito As String
    Public Property Cantidad As Decimal
    Public Property Precio As Decimal

    Public Sub New(pe As npProductoExistencia, Optional listaPrecioId As Integer = 0)
        Existencia = pe
        Dim p = pe.Producto
        ' The price list is set on the product before vPrecioVta is read, so Precio comes from
        ' that list. A value of 0 keeps the product's own list.
        If listaPrecioId > 0 Then p.listaPrecioId = listaPrecioId
        Codigo = p.cod_bar
        Descripcion = p.descripcion
        ' The rubro is loaded from the database once for each row that has one.
        Rubro = If(p.rubro_id > 0, ClsProductoExistencia.RubroDe(p.rubro_id).descripcion, "")
        ' Rows with no deposit, such as products added by incluirSinExistencia with cantidad 0,
        ' show a blank deposit.
        Deposito = If(pe.deposito_id > 0, pe.Deposito.nombre, "")
        Cantidad = pe.cantidad
        Precio = p.vPrecioVta
    End Sub
End Class

''' <summary>
''' Pick products with their existences in the deposits the user may take from; Tag returns the
''' List(Of npProductoExistencia) chosen, each with the quantity to use.
''' </summary>
Public Class DlgProductoExistencias
    Inherits DlgLista

    ''' <summary>
    ''' This list is passed to Existencias so that units already chosen elsewhere are left out and
    ''' quantities already taken are subtracted.
    ''' </summary>
    Private blackList As List(Of npProductoExistencia)
    Private deposito As deposito
    ''' <summary>
    ''' When buscarAlIniciar is False, only the automatic search on Shown is skipped, and later
    ''' searches run normally.
    ''' </summary>
    Private incluirSinExistencia, soloUnidadesStk, pedirCantidad, soloDepositosSucursal, cerrarSiUnico, ordenarPorCodigo, buscarAlIniciar As Boolean
    Private cantidadMaxima As Decimal
    Private listaPrecioId As Integer
    Private rubroDescripcion As String

    Public Sub New(blackList As List(Of npProductoExistencia), multiSeleccion As Boolean, textoInicial As String, buscarAlIniciar As Boolean,
                   deposito As deposito, incluirSinExistencia As Boolean, mostrarCostos As Boolean, soloUnidadesStk As Boolean,
                   pedirCantidad As Boolean, controlesInactivos As Boolean, cantidadMaxima As Decimal, vehiculo As vehiculo,
                   soloDepositosSucursal As Boolean, cerrarSiUnico As Boolean, equipo As equipo, listaPrecioId As Integer,
                   mostrarDeposito As Boolean, mostrarRubro As Boolean, rubroDescripcion As String, ordenarPorCodigo As Boolean)
        Me.blackList = blackList : Me.deposito = deposito : Me.incluirSinExistencia = incluirSinExistencia
        Me.soloUnidadesStk = soloUnidadesStk : Me.pedirCantidad = pedirCantidad : Me.cantidadMaxima = cantidadMaxima
        Me.soloDepositosSucursal = soloDepositosSucursal : Me.cerrarSiUnico = cerrarSiUnico : Me.listaPrecioId = listaPrecioId
        Me.rubroDescripcion = rubroDescripcion : Me.ordenarPorCodigo = ordenarPorCodigo : Me.buscarAlIniciar = buscarAlIniciar
        Text = "Existencias de productos"
        If vehiculo IsNot Nothing AndAlso vehiculo.id > 0 Then Text &= " - " & vehiculo.vChapaMarcaModelo
        If equipo IsNot Nothing AndAlso equipo.id > 0 Then Text &= " - " & equipo.vCodigoMarcaModelo
        txtBuscar.Text = textoInicial
        ' With controlesInactivos the search box is disabled, so the dialog lists only what
        ' textoInicial finds.
        txtBuscar.Enabled = Not controlesInactivos
        dgv.MultiSelect = multiSeleccion
        Columna("Codigo", "Código")
        Columna("Descripcion", "Descripción").FillWeight = 250
        Columna("Rubro", "Rubro").Visible = mostrarRubro
        Columna("Deposito", "Depósito").Visible = mostrarDeposito
        ' The format "0.##" shows up to two decimals. For example, 3 shows as 3 and 2.5 shows as
        ' 2.5.
        Columna("Cantidad", "Existencia", "0.##")
        Columna("Precio", "Precio", "c").Visible = mostrarCostos
    End Sub

    Protected Overrides Sub Buscar()
        ' This skips the search fired by Shown once, then sets the flag so that Enter in the
        ' search box does search.
        If Not buscarAlIniciar Then
            buscarAlIniciar = True
            Return
        End If
        ' The same text goes in as code and as description. BuscarProductos first tries it as a
        ' bar code and falls back to the description only when no product matches.
        Dim prods = ClsProductoExistencia.BuscarProductos(txtBuscar.Text, txtBuscar.Text, rubroDescripcion)
        If soloUnidadesStk Then prods = prods.FindAll(Function(p) p.es_producto_stk)
        Dim deps As List(Of Integer) = Nothing
        ' A given deposit wins. Otherwise soloDepositosSucursal limits the search to the
        ' sucursal's deposits. Otherwise deps stays Nothing, and Existencias then offers every
        ' deposit except the order deposits.
        If deposito IsNot Nothing AndAlso deposito.id > 0 Then
            deps = New List(Of Integer) From {deposito.id}
        ElseIf soloDepositosSucursal Then
            deps = ClsProductoExistencia.DepositosPermitidos(ClsEnumerados.PermisoDeposito.Servicios).Select(Function(d) d.id).ToList
        End If
        Dim filas = ClsProductoExistencia.Existencias(prods, deps, blackList, incluirSinExistencia).Select(Function(pe) New FilaExistencia(pe, listaPrecioId))
        dgv.DataSource = If(ordenarPorCodigo, filas.OrderBy(Function(f) f.Codigo), filas.OrderBy(Function(f) f.Descripcion)).ToList
        ' When exactly one row results, including on the first automatic search, it is accepted at
        ' once as if Aceptar had been pressed.
        If cerrarSiUnico AndAlso dgv.Rows.Count = 1 Then btnAceptar_Click(Nothing, Nothing)
    End Sub

    Protected Overrides Function Resultado() As Object
        Dim lst As New List(Of npProductoExistencia)
        For Each r As DataGridViewRow In dgv.SelectedRows
            Dim pe = CType(r.DataBoundItem, FilaExistencia).Existencia
            ' Only quantity rows above 1 ask for an amount, because a stock unit always counts as
            ' 1. For example, with 5 on hand and 3 entered, this row returns 3.
            If pedirCantidad AndAlso pe.cantidad > 1 AndAlso pe.producto_stk_id = 0 Then
                Dim c = FrmCantidad.Pedir("Cantidad de " & pe.Producto.descripcion & ":", "Cantidad", pe.cantidad, pe.cantidad, False)
                ' Cancelling any prompt drops the whole selection and keeps the dialog open.
                If c = 0 Then Return Nothing
                ' This changes the row's own object, so a second Aceptar on the same row offers
                ' the reduced amount as both default and maximum.
                pe.cantidad = c
            End If
            lst.Add(pe)
        Next
        If lst.Count = 0 Then Return Nothing
        ' For example, with cantidadMaxima 4 and rows of 3 and 2 chosen, the sum is 5, which is
        ' more than 4, so the choice is refused.
        If cantidadMaxima > 0 AndAlso lst.Sum(Function(x) x.cantidad) > cantidadMaxima Then
            MessageBox.Show("La cantidad elegida supera la indicada (" & cantidadMaxima & ").", "Atención")
            Return Nothing
        End If
        Return lst
    End Function

End Class

''' <summary>
''' Pick stock units (producto_stk) in the deposits of a permission level, leaving out the ones
''' given; Tag returns the List(Of producto_stk) chosen.
''' </summary>
Public Class DlgProducto_Stk
    Inherits DlgLista

    Private blackList As List(Of producto_stk)
    Private permiso As ClsEnumerados.PermisoDeposito
    Private depositoId As Integer

    Public Sub New(cerrarDespuesDeInsertar As Boolean, nombreInicio As String, codigoInicio As String, blackList As List(Of producto_stk),
                   tipo As String, permiso As ClsEnumerados.PermisoDeposito)
        ' The short constructor shows prices and the deposit column, and searches every deposit
        ' the permission allows.
        Me.New(True, False, codigoInicio, nombreInicio, False, blackList, tipo, cerrarDespuesDeInsertar, 0, permiso)
    End Sub

    ''' <param name="forzarDeposito">Only depositoId, when it is given.</param>
    Public Sub New(mostrarPrecio As Boolean, ocultarDeposito As Boolean, codigo As String, nombre As String, forzarDeposito As Boolean,
                   blackList As List(Of producto_stk), tipo As String, cerrarDespuesDeInsertar As Boolean, depositoId As Integer,
                   permiso As ClsEnumerados.PermisoDeposito)
        Me.blackList = If(blackList, New List(Of producto_stk))
        Me.permiso = permiso
        ' depositoId counts only when forzarDeposito is set. Otherwise 0 makes Buscar use the
        ' permitted deposits.
        Me.depositoId = If(forzarDeposito, depositoId, 0)
        Text = "Productos de stock - " & tipo
        ' A code, when given, wins over the name as the starting search text.
        txtBuscar.Text = If(String.IsNullOrWhiteSpace(codigo), nombre, codigo)
        ' With cerrarDespuesDeInsertar only one row can be chosen.
        dgv.MultiSelect = Not cerrarDespuesDeInsertar
        Columna("Codigo", "Código")
        Columna("Descripcion", "Descripción").FillWeight = 250
        Columna("Deposito", "Depósito").Visible = Not ocultarDeposito
        Columna("Precio", "Precio", "c").Visible = mostrarPrecio
    End Sub

    Protected Overrides Sub Buscar()
        ' Products without stock units are dropped, since this dialog lists only units.
        Dim prods = ClsProductoExistencia.BuscarProductos(txtBuscar.Text, txtBuscar.Text).FindAll(Function(p) p.es_producto_stk)
        Dim deps = If(depositoId > 0, New List(Of Integer) From {depositoId}, ClsProductoExistencia.DepositosPermitidos(permiso).Select(Function(d) d.id).ToList)
        ' Each excluded unit is wrapped as an existence of quantity 1, so Existencias skips it by
        ' producto_stk_id. Nothing entries are dropped first.
        Dim bl = blackList.Where(Function(ps) ps IsNot Nothing).Select(Function(ps) New npProductoExistencia(ps, 1)).ToList
        dgv.DataSource = ClsProductoExistencia.Existencias(prods, deps, bl).Select(Function(pe) New FilaExistencia(pe)).ToList
    End Sub

    Protected Overrides Function Resultado() As Object
        Dim lst = dgv.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, FilaExistencia).Existencia.ProductoStk).ToList
        ' An empty selection returns Nothing, which keeps the dialog open.
        Return If(lst.Count = 0, Nothing, lst)
    End Function

End Class
