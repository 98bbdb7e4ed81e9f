''' <summary>
''' A variation of a job with its cost, margin and sale price in one price list. The copies of a
''' variation in the other lists point at the default-list row through trabajo_precio_base_id. baja
''' 1900-01-01 means active; a retired one keeps its row because orders use it.
''' </summary>
Partial Public Class trabajo_precio
    Inherits EntidadBase

    Public Shared ReadOnly BajaNula As Date = #1/1/1900#

    Public Property trabajo_id As Integer
    Public Property lista_precio_id As Integer
    Public Property trabajo_precio_base_id As Integer
    Public Property nro_trabajo As String = ""
    Public Property observacion As String = ""
    Public Property marca As String = ""
    Public Property moneda_id As Integer = 1
    Public Property costo As Decimal
    Public Property utilidad As Decimal
    Public Property precio_vta As Decimal
    Public Property es_precio_calculado As Boolean = True
    Public Property cuenta_id As Integer
    Public Property caracteristica_id As Integer
    Public Property baja As Date = BajaNula

    Public Sub FillBytrabajo_precio(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

#Region "Relaciones"

    Private _Trabajo As trabajo
    Public Property Trabajo As trabajo
        Get
            If _Trabajo Is Nothing Then _Trabajo = Uno(Of trabajo)(trabajo_id)
            Return _Trabajo
        End Get
        Set(value As trabajo)
            _Trabajo = value
            If value IsNot Nothing Then trabajo_id = value.id
        End Set
    End Property

    Private _Moneda As moneda
    Public Property Moneda As moneda
        Get
            If _Moneda Is Nothing OrElse _Moneda.id <> moneda_id Then _Moneda = Uno(Of moneda)(moneda_id)
            Return _Moneda
        End Get
        Set(value As moneda)
            _Moneda = value
            If value IsNot Nothing Then moneda_id = value.id
        End Set
    End Property

    Private _Cuenta As cuenta
    Public Property Cuenta As cuenta
        Get
            If _Cuenta Is Nothing OrElse _Cuenta.id <> cuenta_id Then _Cuenta = Uno(Of cuenta)(cuenta_id)
            Return _Cuenta
        End Get
        Set(value As cuenta)
            _Cuenta = value
            If value IsNot Nothing Then cuenta_id = value.id
        End Set
    End Property

    Private _ListaPrecio As lista_precio
    ''' <summary>The price list of lista_precio_id (follows a change of the key).</summary>
    Public Property ListaPrecio As lista_precio
        Get
            If _ListaPrecio Is Nothing OrElse _ListaPrecio.id <> lista_precio_id Then _ListaPrecio = Uno(Of lista_precio)(lista_precio_id)
            Return _ListaPrecio
        End Get
        Set(value As lista_precio)
            _ListaPrecio = value
            If value IsNot Nothing Then lista_precio_id = value.id
        End Set
    End Property

    Private _lst_trabajo_fornitura As List(Of trabajo_fornitura)
    Public Property lst_trabajo_fornitura As List(Of trabajo_fornitura)
        Get
            If _lst_trabajo_fornitura Is Nothing Then _lst_trabajo_fornitura = Muchos(Of trabajo_fornitura)("trabajo_precio_id", id)
            Return _lst_trabajo_fornitura
        End Get
        Set(value As List(Of trabajo_fornitura))
            _lst_trabajo_fornitura = value
        End Set
    End Property

#End Region

#Region "Precios"

    ''' <summary>The sale price for a cost and a margin in percent: 100 at 30 gives 130.</summary>
    Public Shared Function calcularPrecio(costo As Decimal, utilidad As Decimal) As Decimal
        Return Math.Round(costo * (1 + utilidad / 100), 2)
    End Function

    ''' <summary>The margin in percent that turns the cost into the price (0 where there is no cost).</summary>
    Public Shared Function calcularUtilidad(costo As Decimal, precio As Decimal) As Decimal
        If costo = 0 Then Return 0
        Return Math.Round((precio / costo - 1) * 100, 4)
    End Function

    ''' <summary>The price of this row: cost and margin when calculated (0 with no margin), else precio_vta.</summary>
    Public ReadOnly Property vPrecioPropio As Decimal
        Get
            If Not es_precio_calculado Then Return precio_vta
            If utilidad = 0 Then Return 0
            Return calcularPrecio(costo, utilidad)
        End Get
    End Property

    ''' <summary>
    ''' The sale price in its list. A list that depends on another has no prices of its own: it takes
    ''' the price of this variation's copy in the base list (this row itself where it is that copy)
    ''' plus the list's percentage.
    ''' </summary>
    Public ReadOnly Property precio As Decimal
        Get
            Dim lp = ListaPrecio
            If lp.lista_precio_depende_id = 0 Then Return vPrecioPropio
            Return Math.Round(vFuentePrecio(lp).vPrecioPropio * (1 + lp.porcentaje / 100), 2)
        End Get
    End Property

    Private _fuentePrecio As trabajo_precio
    Private Function vFuentePrecio(lp As lista_precio) As trabajo_precio
        Dim baseId = lp.vListaPrecioDependeBase(Nothing, Nothing).id
        If _fuentePrecio Is Nothing OrElse _fuentePrecio.lista_precio_id <> baseId Then
            Dim copia = Lista(Of trabajo_precio)("WHERE (t.id = @p0 OR t.trabajo_precio_base_id = @p0) AND t.lista_precio_id = @p1 ORDER BY t.id LIMIT 1", Conexion, vIdGrupo, baseId).FirstOrDefault
            If copia Is Nothing OrElse copia.id = id Then Return Me
            _fuentePrecio = copia
        End If
        Return _fuentePrecio
    End Function

    Public ReadOnly Property vBaja As Boolean
        Get
            Return baja > BajaNula
        End Get
    End Property

    ''' <summary>The default-list row this variation is a copy of (its own id on the default list).</summary>
    Public Property vTrabajoPrecioIdAdic As Integer
        Get
            Return trabajo_precio_base_id
        End Get
        Set(value As Integer)
            trabajo_precio_base_id = value
        End Set
    End Property

    Public ReadOnly Property v_trabajo_observacion As String
        Get
            Return (Trabajo.trabajo.Trim & " - " & observacion.Trim).Trim(" "c, "-"c)
        End Get
    End Property


    ''' <summary>The id that groups the copies of this variation across the lists (the default-list row's id).</summary>
    Public ReadOnly Property vIdGrupo As Integer
        Get
            Return If(trabajo_precio_base_id <> 0, trabajo_precio_base_id, id)
        End Get
    End Property

    ''' <summary>
    ''' This variation as priced in list listaPrecioId: its active copy in that list; for a list that
    ''' depends on another, the copy in the base list carried over to this list; else the default-list
    ''' row. A new empty one where the variation has no row at all.
    ''' </summary>
    Public Function getVariacionAsociada(listaPrecioId As Integer) As trabajo_precio
        Dim copias = Lista(Of trabajo_precio)("WHERE (t.id = @p0 OR t.trabajo_precio_base_id = @p0) AND t.baja <= '1900-01-01' ORDER BY t.id", Conexion, vIdGrupo)
        Dim propia = copias.Find(Function(x) x.lista_precio_id = listaPrecioId)
        If propia IsNot Nothing Then Return propia
        Dim lp = Uno(Of lista_precio)(listaPrecioId)
        If lp.lista_precio_depende_id <> 0 Then
            Dim baseId = lp.vListaPrecioDependeBase(Nothing, Nothing).id
            Dim deBase = copias.Find(Function(x) x.lista_precio_id = baseId)
            If deBase IsNot Nothing Then
                deBase.lista_precio_id = listaPrecioId
                Return deBase
            End If
        End If
        Return If(copias.Find(Function(x) x.id = vIdGrupo), New trabajo_precio)
    End Function

#End Region

#Region "Actualización masiva"

    Private _costoAct As Decimal?
    Private _precioVtaAct As Decimal?
    Private _utilidadAct As Decimal?

    ''' <summary>The cost a mass update proposes; the current cost until one is set.</summary>
    Public Property v_costoActualizado As Decimal
        Get
            Return If(_costoAct, costo)
        End Get
        Set(value As Decimal)
            _costoAct = value
        End Set
    End Property

    Public Property v_precioVtaActualizado As Decimal
        Get
            Return If(_precioVtaAct, precio_vta)
        End Get
        Set(value As Decimal)
            _precioVtaAct = value
        End Set
    End Property

    Public Property v_utilidadActualizada As Decimal
        Get
            Return If(_utilidadAct, utilidad)
        End Get
        Set(value As Decimal)
            _utilidadAct = value
        End Set
    End Property

    ''' <summary>The price the proposed values give: from proposed cost and margin when calculated, else the proposed sale price.</summary>
    Public ReadOnly Property v_precioActualizado As Decimal
        Get
            If Not es_precio_calculado Then Return v_precioVtaActualizado
            If v_utilidadActualizada = 0 Then Return 0
            Return calcularPrecio(v_costoActualizado, v_utilidadActualizada)
        End Get
    End Property

#End Region

#Region "Listas"

    Public Shared Function FillListByTrabajo(trabajoId As Integer, conn As MySqlConnection) As List(Of trabajo_precio)
        Return Lista(Of trabajo_precio)("WHERE t.trabajo_id = @p0 ORDER BY t.id", conn, trabajoId)
    End Function

    ''' <summary>
    ''' The variations of the jobs, of price list listaPrecioId (0 = every list), by baja (Nothing =
    ''' all, False = active, True = retired), whose name, code or brand or job group contains desc.
    ''' </summary>
    Public Shared Function FillListByTrabajoIds(trabajoIds As List(Of Integer), conn As MySqlConnection, baja As Object, listaPrecioId As Integer, desc As String) As List(Of trabajo_precio)
        If trabajoIds Is Nothing OrElse trabajoIds.Count = 0 Then Return New List(Of trabajo_precio)
        Dim filtroBaja = If(baja Is Nothing, "", If(CBool(baja), " AND t.baja > '1900-01-01'", " AND t.baja <= '1900-01-01'"))
        Return Lista(Of trabajo_precio)("JOIN trabajo tr ON tr.id = t.trabajo_id WHERE t.trabajo_id IN (@p0) AND (@p1 = 0 OR t.lista_precio_id = @p1)" & filtroBaja &
                                        " AND (tr.trabajo LIKE @p2 OR t.observacion LIKE @p2 OR t.nro_trabajo LIKE @p2 OR t.marca LIKE @p2) ORDER BY t.nro_trabajo, t.id",
                                        conn, trabajoIds, listaPrecioId, "%" & If(desc, "").Trim & "%")
    End Function

    ''' <summary>The active default-list variations whose code is texto (the code printed on a product's label).</summary>
    Public Shared Function FillListByFilter(conn As MySqlConnection, Optional texto As String = "") As List(Of trabajo_precio)
        Return Lista(Of trabajo_precio)("WHERE t.nro_trabajo = @p0 AND t.nro_trabajo <> '' AND t.baja <= '1900-01-01' AND t.trabajo_precio_base_id IN (0, t.id) ORDER BY t.id", conn, If(texto, "").Trim)
    End Function

#End Region

#Region "Columnas de las grillas"

    ''' <summary>The characteristic (image) of the variation: the "caracteristica_id" extra value where one was set ("" clears it), else the stored one.</summary>
    Public ReadOnly Property vCaracteristica As caracteristica
        Get
            Return Uno(Of caracteristica)(vCaracteristicaId)
        End Get
    End Property

    Private ReadOnly Property vCaracteristicaId As Integer
        Get
            Dim adic = getAdicional("caracteristica_id")
            If adic Is Nothing Then Return caracteristica_id
            Return CInt(Val(adic))
        End Get
    End Property

    ''' <summary>Writes the row as a new one; once stored it is no longer marked new ("N").</summary>
    Public Overrides Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
        caracteristica_id = vCaracteristicaId
        Insert = MyBase.Insert(conn, trn)
        If EstadoFila = "N" Then EstadoFila = ""
    End Function

    ''' <summary>
    ''' A row marked new ("N") is not stored yet whatever id it carries (a list's copy of a default-list
    ''' row keeps that row's id until it is saved): it is inserted as a copy of that row's variation,
    ''' never written over the row of that id.
    ''' </summary>
    Public Overrides Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
        If EstadoFila = "N" Then
            trabajo_precio_base_id = vIdGrupo
            Insert(conn, trn)
            Return
        End If
        caracteristica_id = vCaracteristicaId
        MyBase.Update(conn, trn)
    End Sub

    Public ReadOnly Property vImagenes As Image
        Get
            If vCaracteristicaId = 0 Then Return Nothing
            Return vCaracteristica.vImagen(True, False)
        End Get
    End Property

    Public ReadOnly Property vListaPrecios As String
        Get
            Return ListaPrecio.nombre
        End Get
    End Property

    Public ReadOnly Property vMonedaSimb As String
        Get
            Return Moneda.simbolo
        End Get
    End Property

    Public ReadOnly Property v_monedaTrabajo As String
        Get
            Return Moneda.nombre
        End Get
    End Property

    Public ReadOnly Property vTrabajo As String
        Get
            Return Trabajo.trabajo
        End Get
    End Property

    Public ReadOnly Property v_Categoria As String
        Get
            Return Trabajo.vCategoria
        End Get
    End Property

    Public ReadOnly Property v_Rubro As String
        Get
            Return Trabajo.v_rubro_completo
        End Get
    End Property

    Public ReadOnly Property v_costoPesos As Decimal
        Get
            Return Moneda.Cotizar(costo)
        End Get
    End Property

    Public ReadOnly Property v_precioPesos As Decimal
        Get
            Return Moneda.Cotizar(precio)
        End Get
    End Property

    ''' <summary>The price without the VAT it includes (parameter PORCENTAJE IVA).</summary>
    Public ReadOnly Property vPrecioSinIVA As Decimal
        Get
            Dim iva = CDec(Val(parametro.GetValor("PORCENTAJE IVA", "21", "Porcentaje de IVA que incluyen los precios de venta.")))
            Return Math.Round(precio / (1 + iva / 100), 2)
        End Get
    End Property

    ''' <summary>The cost in the staff's cost code (the code of FuncUtiles.codJulioCesar: digit 0 → D … 9 → M, two decimals).</summary>
    Public ReadOnly Property v_costoJC As String
        Get
            Return CodigoJC(costo)
        End Get
    End Property

    Public ReadOnly Property v_costoPesosJC As String
        Get
            Return CodigoJC(v_costoPesos)
        End Get
    End Property

#End Region

End Class
