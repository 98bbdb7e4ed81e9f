''' <summary>A product of the catalogue; its units are producto_stk rows, its quantities producto_cantidad rows.</summary>
Partial Public Class producto
    Inherits EntidadBase

    Public Property cod_bar As String = ""
    Public Property descripcion As String = ""
    Public Property detalles As String = ""
    Public Property marca As String = ""
    Public Property rubro_id As Integer
    Public Property producto_codigo_id As Integer
    Public Property tipo As String = "PRODUCTO"
    Public Property es_producto_stk As Boolean
    Public Property externo As Boolean
    Public Property costo As Decimal
    Public Property moneda_id As Integer
    Public Property precio_vta As Decimal
    Public Property activo As Boolean = True

    ''' <summary>The price list vPrecioVta reads (0: the product's own precio_vta).</summary>
    Public Property listaPrecioId As Integer

    Public ReadOnly Property v_Marca As String
        Get
            Return marca
        End Get
    End Property

    Public ReadOnly Property MarKa As String
        Get
            Return marca
        End Get
    End Property

    Private _Rubro As rubro
    Public Property Rubro As rubro
        Get
            If _Rubro Is Nothing Then _Rubro = Uno(Of rubro)(rubro_id)
            Return _Rubro
        End Get
        Set(value As rubro)
            _Rubro = value
            If value IsNot Nothing Then rubro_id = value.id
        End Set
    End Property

    Private _producto_codigo As producto_codigo
    ''' <summary>The product's code class (whether it is a spare part).</summary>
    Public Property producto_codigo As producto_codigo
        Get
            If _producto_codigo Is Nothing Then _producto_codigo = Uno(Of producto_codigo)(producto_codigo_id)
            Return _producto_codigo
        End Get
        Set(value As producto_codigo)
            _producto_codigo = value
            If value IsNot Nothing Then producto_codigo_id = value.id
        End Set
    End Property

    ''' <summary>The rubro with its parents: "Padre > Hijo".</summary>
    Public ReadOnly Property StringRubro As String
        Get
            If rubro_id = 0 Then Return ""
            Return Rubro.v_NombreRubrosPadres(" > ", " > ")
        End Get
    End Property

    ''' <summary>Whether the product's cost is in a currency other than the peso (moneda 1).</summary>
    Public ReadOnly Property vTieneCostosEnDolares As Boolean
        Get
            Return moneda_id > 1
        End Get
    End Property

    Public ReadOnly Property vCodDesc As String
        Get
            Return (cod_bar.Trim & " - " & descripcion.Trim).Trim(" "c, "-"c)
        End Get
    End Property

    Private _lst_PropiedadProducto As List(Of propiedad_producto)
    Public Property lst_PropiedadProducto As List(Of propiedad_producto)
        Get
            If _lst_PropiedadProducto Is Nothing Then _lst_PropiedadProducto = If(id = 0, New List(Of propiedad_producto), Muchos(Of propiedad_producto)("producto_id", id))
            Return _lst_PropiedadProducto
        End Get
        Set(value As List(Of propiedad_producto))
            _lst_PropiedadProducto = value
        End Set
    End Property

    ''' <summary>The product's prices in the price lists (what ObtenerPrecioVta reads).</summary>
    Private _lstProductoCalculo As List(Of lista_precio_producto)
    Public Property lstProductoCalculo As List(Of lista_precio_producto)
        Get
            If _lstProductoCalculo Is Nothing Then _lstProductoCalculo = Muchos(Of lista_precio_producto)("producto_id", id)
            Return _lstProductoCalculo
        End Get
        Set(value As List(Of lista_precio_producto))
            _lstProductoCalculo = value
        End Set
    End Property

    ''' <summary>
    ''' The sale price in the list listaId: the product's price in the list it takes its prices from
    ''' (from lstCalculo; the product's precio_vta where that list has none), plus the list's
    ''' percentage where it depends on another; conRecargo adds recargo percent.
    ''' </summary>
    Public Function ObtenerPrecioVta(lstCalculo As List(Of lista_precio_producto), conRecargo As Boolean, recargo As Decimal, listaId As Integer) As Decimal
        Dim precio = precio_vta
        If listaId > 0 Then
            Dim lista = Uno(Of lista_precio)(listaId)
            Dim baseId = lista.vListaPrecioDependeBase(Conexion, Nothing).id
            Dim lp = If(lstCalculo, lstProductoCalculo).Find(Function(x) x.lista_precio_id = baseId)
            If lp IsNot Nothing Then precio = lp.precio
            If lista.lista_precio_depende_id <> 0 AndAlso lista.porcentaje <> 0 Then precio = Math.Round(precio * (1 + lista.porcentaje / 100), 2)
        End If
        If conRecargo Then precio += precio * recargo / 100
        Return precio
    End Function

    Public Overridable ReadOnly Property vPrecioVta As Decimal
        Get
            Return ObtenerPrecioVta(lstProductoCalculo, False, 0, listaPrecioId)
        End Get
    End Property

    Public Sub FillByproducto(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    ''' <summary>The products whose cod_bar is one of the codes.</summary>
    Public Shared Function FillListByLstCodBar(codigos As List(Of String), conn As MySqlConnection) As List(Of producto)
        Return Lista(Of producto)("WHERE t.cod_bar IN (@p0) ORDER BY t.id", conn, codigos)
    End Function

    ''' <summary>
    ''' Products by description (contains) and barcode (equal); an empty text does not filter. The
    ''' other filters of the search screen are not used by this module's callers.
    ''' </summary>
    Public Shared Function FillListByFilter(conn As MySqlConnection, descripcion As String, codBar As String, ParamArray otrosFiltros() As Object) As List(Of producto)
        Return Lista(Of producto)("WHERE (@p0 = '' OR t.descripcion LIKE CONCAT('%', @p0, '%')) AND (@p1 = '' OR t.cod_bar = @p1) ORDER BY t.descripcion, t.id",
                                  conn, If(descripcion, ""), If(codBar, ""))
    End Function

End Class
