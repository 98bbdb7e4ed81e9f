''' <summary>A product/job category; rubros form a tree through rubro_padre_id (0 = root).</summary>
Partial Public Class rubro
    Inherits EntidadBase

    Public Property descripcion As String = ""
    Public Property rubro_padre_id As Integer

    ''' <summary>The label the tree screens build (path with separators); not stored.</summary>
    Public Property DescripcionModif As String = ""

    Public Sub FillByrubro(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _Rubro_padre As rubro
    Public Property Rubro_padre As rubro
        Get
            If _Rubro_padre Is Nothing Then _Rubro_padre = Uno(Of rubro)(rubro_padre_id)
            Return _Rubro_padre
        End Get
        Set(value As rubro)
            _Rubro_padre = value
            If value IsNot Nothing Then rubro_padre_id = value.id
        End Set
    End Property

    Private _lst_Trabajo As List(Of trabajo)
    Public Property lst_Trabajo As List(Of trabajo)
        Get
            If _lst_Trabajo Is Nothing Then _lst_Trabajo = Muchos(Of trabajo)("rubro_id", id)
            Return _lst_Trabajo
        End Get
        Set(value As List(Of trabajo))
            _lst_Trabajo = value
        End Set
    End Property

    Private _lst_Propiedad As List(Of propiedad)
    ''' <summary>The properties asked about the products of this rubro.</summary>
    Public Property lst_Propiedad As List(Of propiedad)
        Get
            If _lst_Propiedad Is Nothing Then _lst_Propiedad = Lista(Of propiedad)("WHERE t.rubro_id = @p0 ORDER BY t.orden, t.id", Conexion, id)
            Return _lst_Propiedad
        End Get
        Set(value As List(Of propiedad))
            _lst_Propiedad = value
        End Set
    End Property

    ''' <summary>Whether any job is filed under this rubro (read from the database each time).</summary>
    Public ReadOnly Property ExistenTrabajos As Boolean
        Get
            Return id <> 0 AndAlso Escalar("SELECT COUNT(*) FROM trabajo WHERE rubro_id = @p0", Conexion, id) > 0
        End Get
    End Property

    ''' <summary>Every descendant, depth first (children before grandchildren of the next child).</summary>
    Public ReadOnly Property v_lst_Hijos As List(Of rubro)
        Get
            Dim todos = Lista(Of rubro)("ORDER BY t.descripcion", Conexion)
            Dim lst As New List(Of rubro)
            AgregarHijos(todos, id, lst)
            Return lst
        End Get
    End Property

    Private Shared Sub AgregarHijos(todos As List(Of rubro), padreId As Integer, lst As List(Of rubro))
        For Each r In todos.Where(Function(x) x.rubro_padre_id = padreId AndAlso x.id <> padreId)
            lst.Add(r)
            AgregarHijos(todos, r.id, lst)
        Next
    End Sub

    ''' <summary>The ancestors, from the parent up to the root.</summary>
    Public ReadOnly Property RubrosPadres As List(Of rubro)
        Get
            Dim lst As New List(Of rubro)
            Dim r = Me
            While r.rubro_padre_id <> 0 AndAlso r.rubro_padre_id <> r.id AndAlso lst.Count < 50
                r = r.Rubro_padre
                If r.id = 0 Then Exit While
                lst.Add(r)
            End While
            Return lst
        End Get
    End Property

    ''' <summary>The root of this rubro's branch (itself when it is a root).</summary>
    Public ReadOnly Property vRaiz As rubro
        Get
            Dim padres = RubrosPadres
            Return If(padres.Count = 0, Me, padres.Last)
        End Get
    End Property

    ''' <summary>The path from the root: the ancestors joined by separadorPadres, then separadorPropio and this rubro's name.</summary>
    Public Function v_NombreRubrosPadres(separadorPadres As String, separadorPropio As String) As String
        Dim padres = RubrosPadres.Select(Function(r) r.descripcion.Trim).Reverse.ToList
        If padres.Count = 0 Then Return descripcion.Trim
        Return String.Join(separadorPadres, padres) & separadorPropio & descripcion.Trim
    End Function

    ''' <summary>
    ''' The rubros under padreId in pre-order, each with DescripcionModif = its path joined by " -> "
    ''' after separador; with conDescendientes False only the direct children.
    ''' </summary>
    Public Shared Function GetArbolRubros(padreId As Integer, separador As String, conDescendientes As Boolean) As List(Of rubro)
        Dim todos = Lista(Of rubro)("ORDER BY t.descripcion", Conexion)
        Dim lst As New List(Of rubro)
        ArmarArbol(todos, padreId, separador, conDescendientes, lst)
        Return lst
    End Function

    Private Shared Sub ArmarArbol(todos As List(Of rubro), padreId As Integer, separador As String, conDescendientes As Boolean, lst As List(Of rubro))
        For Each r In todos.Where(Function(x) x.rubro_padre_id = padreId AndAlso x.id <> padreId)
            r.DescripcionModif = separador & r.descripcion
            lst.Add(r)
            If conDescendientes Then ArmarArbol(todos, r.id, r.DescripcionModif & " -> ", True, lst)
        Next
    End Sub

End Class
