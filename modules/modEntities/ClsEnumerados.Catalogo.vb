''' <summary>The shared lists of the catalogue (rubros, job categories, price lists, currencies, supplies, materials, accounts): each loads on first read and again after being set to Nothing.</summary>
Partial Public Class ClsEnumerados

    Private _lst_Rubro As List(Of rubro)
    Public Property lst_Rubro As List(Of rubro)
        Get
            If _lst_Rubro Is Nothing Then _lst_Rubro = EntidadBase.Lista(Of rubro)("ORDER BY t.descripcion", Conn)
            Return _lst_Rubro
        End Get
        Set(value As List(Of rubro))
            _lst_Rubro = value
        End Set
    End Property

    ''' <summary>The rubro tree in pre-order, each labelled with its path in DescripcionModif: under raiz (Nothing = all), with a first "(TODOS)" item of id 0 when conTodos.</summary>
    Public Function TreeRubros(Optional conTodos As Boolean = False, Optional raiz As rubro = Nothing) As List(Of rubro)
        Dim lst = rubro.GetArbolRubros(If(raiz Is Nothing, 0, raiz.id), "", True)
        If conTodos Then lst.Insert(0, New rubro With {.descripcion = "(TODOS)", .DescripcionModif = "(TODOS)"})
        Return lst
    End Function

    Private _lstTrabajoCategoria As List(Of trabajo_categoria)
    Public Property lstTrabajoCategoria As List(Of trabajo_categoria)
        Get
            If _lstTrabajoCategoria Is Nothing Then _lstTrabajoCategoria = trabajo_categoria.FillList(Conn)
            Return _lstTrabajoCategoria
        End Get
        Set(value As List(Of trabajo_categoria))
            _lstTrabajoCategoria = value
        End Set
    End Property

    ''' <summary>The categories of lstTrabajoCategoria not retired (the same objects).</summary>
    Public ReadOnly Property lstTrabajoCategoriaActivas As List(Of trabajo_categoria)
        Get
            Return lstTrabajoCategoria.FindAll(Function(c) Not c.baja)
        End Get
    End Property

    Private _lstListaPrecio As List(Of lista_precio)
    Public Property lstListaPrecio As List(Of lista_precio)
        Get
            If _lstListaPrecio Is Nothing Then _lstListaPrecio = lista_precio.FillList(Conn)
            Return _lstListaPrecio
        End Get
        Set(value As List(Of lista_precio))
            _lstListaPrecio = value
        End Set
    End Property

    ''' <summary>The price lists of lstListaPrecio not retired (the same objects).</summary>
    Public ReadOnly Property lstListaPrecioActivas As List(Of lista_precio)
        Get
            Return lstListaPrecio.FindAll(Function(l) Not l.vBaja)
        End Get
    End Property

    Private _lst_Moneda As List(Of moneda)
    Public Property lst_Moneda As List(Of moneda)
        Get
            If _lst_Moneda Is Nothing Then _lst_Moneda = moneda.FillList(Conn)
            Return _lst_Moneda
        End Get
        Set(value As List(Of moneda))
            _lst_Moneda = value
        End Set
    End Property

    Private _Cuentas As List(Of cuenta)
    Public Property Cuentas As List(Of cuenta)
        Get
            If _Cuentas Is Nothing Then _Cuentas = cuenta.FillList(Conn)
            Return _Cuentas
        End Get
        Set(value As List(Of cuenta))
            _Cuentas = value
        End Set
    End Property

    Private _lstFornituras As List(Of fornitura)
    Public Property lstFornituras As List(Of fornitura)
        Get
            If _lstFornituras Is Nothing Then _lstFornituras = fornitura.FillList(Conn)
            Return _lstFornituras
        End Get
        Set(value As List(Of fornitura))
            _lstFornituras = value
        End Set
    End Property

    Private _lstMaterial As List(Of material)
    Public Property lstMaterial As List(Of material)
        Get
            If _lstMaterial Is Nothing Then _lstMaterial = material.FillList(Conn)
            Return _lstMaterial
        End Get
        Set(value As List(Of material))
            _lstMaterial = value
        End Set
    End Property

    ''' <summary>The job groups in use (distinct trabajo names), for autocompletion.</summary>
    Public ReadOnly Property lstTrabajoGrupos As List(Of String)
        Get
            Return TextosDistintos("SELECT DISTINCT trabajo FROM trabajo WHERE trabajo <> '' ORDER BY trabajo")
        End Get
    End Property

    ''' <summary>The variation names in use (distinct trabajo_precio.observacion), for autocompletion.</summary>
    Public ReadOnly Property lstTrabajoVariacion As List(Of String)
        Get
            Return TextosDistintos("SELECT DISTINCT observacion FROM trabajo_precio WHERE observacion <> '' ORDER BY observacion")
        End Get
    End Property

    ''' <summary>The marks a job variation may carry (active characteristics of tipo TRABAJO.MARCA, e.g. REEMPLAZARSE, PRECIO MODIFICABLE).</summary>
    Public ReadOnly Property lstMarcaTrabajo As List(Of String)
        Get
            Return lstCaracteristicaActivas.Where(Function(c) c.tipo = "TRABAJO.MARCA").Select(Function(c) c.descripcion.Trim).ToList
        End Get
    End Property

    Private Shared Function TextosDistintos(sql As String) As List(Of String)
        Dim lst As New List(Of String)
        Using cmd As New MySqlCommand(sql, Conn)
            Using r = cmd.ExecuteReader
                While r.Read
                    lst.Add(r.GetString(0))
                End While
            End Using
        End Using
        Return lst
    End Function

End Class
