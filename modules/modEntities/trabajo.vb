''' <summary>A job of the catalogue (its "grupo"), filed under a rubro and a category; its variations and prices are trabajo_precio rows.</summary>
Partial Public Class trabajo
    Inherits EntidadBase

    Public Property trabajo As String = ""
    Public Property rubro_id As Integer
    Public Property trabajo_categoria_id As Integer

    Public Sub FillBytrabajo(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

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

    Private _Trabajo_categoria As trabajo_categoria
    Public Property Trabajo_categoria As trabajo_categoria
        Get
            If _Trabajo_categoria Is Nothing Then _Trabajo_categoria = Uno(Of trabajo_categoria)(trabajo_categoria_id)
            Return _Trabajo_categoria
        End Get
        Set(value As trabajo_categoria)
            _Trabajo_categoria = value
            If value IsNot Nothing Then trabajo_categoria_id = value.id
        End Set
    End Property

    Private _lst_TrabajoPrecio As List(Of trabajo_precio)
    ''' <summary>The job's variations in every price list, retired ones included.</summary>
    Public Property lst_TrabajoPrecio As List(Of trabajo_precio)
        Get
            If _lst_TrabajoPrecio Is Nothing Then
                _lst_TrabajoPrecio = Muchos(Of trabajo_precio)("trabajo_id", id)
                For Each tp In _lst_TrabajoPrecio
                    tp.Trabajo = Me
                Next
            End If
            Return _lst_TrabajoPrecio
        End Get
        Set(value As List(Of trabajo_precio))
            _lst_TrabajoPrecio = value
        End Set
    End Property

    ''' <summary>Retired: it has variations and every one of them is retired.</summary>
    Public ReadOnly Property vBaja As Boolean
        Get
            Return lst_TrabajoPrecio.Count > 0 AndAlso lst_TrabajoPrecio.All(Function(tp) tp.vBaja)
        End Get
    End Property

    Public ReadOnly Property v_rubro_completo As String
        Get
            If Rubro.id = 0 Then Return ""
            Return Rubro.v_NombreRubrosPadres(" -> ", " -> ")
        End Get
    End Property

    Public ReadOnly Property vRubroSinSeparador As String
        Get
            If Rubro.id = 0 Then Return ""
            Return Rubro.v_NombreRubrosPadres(" ", " ")
        End Get
    End Property

    Public ReadOnly Property vCategoria As String
        Get
            Return Trabajo_categoria.nombre
        End Get
    End Property

    ''' <summary>"grupo (categoría)", or the group alone when it has no category.</summary>
    Public ReadOnly Property vGrupoTipo As String
        Get
            Return trabajo.Trim & If(trabajo_categoria_id = 0, "", " (" & vCategoria.Trim & ")")
        End Get
    End Property

    ''' <summary>SQL text that keeps jobs by baja: Nothing = all, False = active (some active variation or none at all), True = retired.</summary>
    Private Shared Function CondicionBaja(baja As Object) As String
        If baja Is Nothing Then Return ""
        Dim activos = "(EXISTS (SELECT 1 FROM trabajo_precio bp WHERE bp.trabajo_id = t.id AND bp.baja <= '1900-01-01') OR NOT EXISTS (SELECT 1 FROM trabajo_precio bp WHERE bp.trabajo_id = t.id))"
        Return If(CBool(baja), " AND NOT ", " AND ") & activos
    End Function

    ''' <summary>
    ''' The jobs of the rubro and its sub-rubros (every rubro when Nothing or id 0), of the category
    ''' (0 = any) whose group, variation name, code or brand contains desc; baja Nothing = all,
    ''' False = active only, True = retired only.
    ''' </summary>
    Public Shared Function FillListByFilter(conn As MySqlConnection, rubro As rubro, categoriaId As Integer, desc As String, baja As Object) As List(Of trabajo)
        Dim rubros As New List(Of Integer)
        If rubro IsNot Nothing AndAlso rubro.id > 0 Then
            rubros.Add(rubro.id)
            rubros.AddRange(rubro.v_lst_Hijos.Select(Function(r) r.id))
        End If
        Dim texto = "%" & If(desc, "").Trim & "%"
        Return Lista(Of trabajo)("WHERE (@p0 = 0 OR t.rubro_id IN (@p1)) AND (@p2 = 0 OR t.trabajo_categoria_id = @p2)" &
                                 " AND (t.trabajo LIKE @p3 OR EXISTS (SELECT 1 FROM trabajo_precio dp WHERE dp.trabajo_id = t.id AND (dp.observacion LIKE @p3 OR dp.nro_trabajo LIKE @p3 OR dp.marca LIKE @p3)))" &
                                 CondicionBaja(baja) & " ORDER BY t.trabajo", conn, rubros.Count, rubros, categoriaId, texto)
    End Function

    ''' <summary>
    ''' Loads the variations of the jobs at once: each job's lst_TrabajoPrecio gets all of its
    ''' variations (every list, retired included) and each variation its job. Returned are those
    ''' of price list listaPrecioId (0 = the default list, one row a variation; every list where no
    ''' default is set) in moneda (Nothing = any), by baja (Nothing = all, False = active only) and,
    ''' where desc does not match the job's group, whose name, code or brand contains desc.
    ''' </summary>
    Public Shared Function CargarRelaciones(lst As List(Of trabajo), baja As Object, moneda As moneda, listaPrecioId As Integer, desc As String) As List(Of trabajo_precio)
        If listaPrecioId = 0 Then listaPrecioId = parametro.GetIdListaPrecioDefecto
        Dim precios = trabajo_precio.FillListByTrabajoIds(lst.Select(Function(t) t.id).Distinct.ToList, Conexion, Nothing, 0, "")
        Dim texto = If(desc, "").Trim.ToUpper
        Dim resultado As New List(Of trabajo_precio)
        For Each t In lst
            Dim propios = precios.FindAll(Function(tp) tp.trabajo_id = t.id)
            For Each tp In propios
                tp.Trabajo = t
            Next
            t.lst_TrabajoPrecio = propios
            Dim grupoCoincide = texto = "" OrElse t.trabajo.ToUpper.Contains(texto)
            resultado.AddRange(propios.Where(Function(tp) (listaPrecioId = 0 OrElse tp.lista_precio_id = listaPrecioId) _
                AndAlso (moneda Is Nothing OrElse moneda.id = 0 OrElse tp.moneda_id = moneda.id) _
                AndAlso (baja Is Nothing OrElse tp.vBaja = CBool(baja)) _
                AndAlso (grupoCoincide OrElse tp.observacion.ToUpper.Contains(texto) OrElse tp.nro_trabajo.ToUpper.Contains(texto) OrElse tp.marca.ToUpper.Contains(texto))))
        Next
        Return resultado
    End Function

End Class
