''' <summary>A type of job; categories form a tree through trabajo_categoria_id (0 = root).</summary>
Partial Public Class trabajo_categoria
    Inherits EntidadBase

    Public Property nombre As String = ""
    Public Property descripcion As String = ""
    Public Property trabajo_categoria_id As Integer
    Public Property baja As Boolean

    ''' <summary>The label the tree lists show (name with its parent's prefix); not stored.</summary>
    Public Property nombreTmp As String = ""

    Public Sub FillBytrabajo_categoria(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _Trabajo_categoriaPadre As trabajo_categoria
    Public Property Trabajo_categoriaPadre As trabajo_categoria
        Get
            If _Trabajo_categoriaPadre Is Nothing Then _Trabajo_categoriaPadre = Uno(Of trabajo_categoria)(trabajo_categoria_id)
            Return _Trabajo_categoriaPadre
        End Get
        Set(value As trabajo_categoria)
            _Trabajo_categoriaPadre = value
            If value IsNot Nothing Then trabajo_categoria_id = value.id
        End Set
    End Property

    ''' <summary>Every category (baja Nothing) or only those with that baja, by name.</summary>
    Public Shared Function FillList(conn As MySqlConnection, Optional baja As Boolean? = Nothing) As List(Of trabajo_categoria)
        Return Lista(Of trabajo_categoria)("WHERE (@p0 IS NULL OR t.baja = @p0) ORDER BY t.nombre", conn, baja)
    End Function

    ''' <summary>
    ''' The categories used by the jobs of the rubro (of every rubro when it is Nothing or id 0), with
    ''' their ancestors so that the tree stays whole; baja Nothing = all, False = active only.
    ''' </summary>
    Public Shared Function FillListByFilter(conn As MySqlConnection, rubro As rubro, baja As Object) As List(Of trabajo_categoria)
        Dim filtroBaja As Boolean? = If(baja Is Nothing, Nothing, CType(CBool(baja), Boolean?))
        Dim todas = FillList(conn, filtroBaja)
        Dim usadas = Lista(Of trabajo_categoria)("WHERE t.id IN (SELECT tr.trabajo_categoria_id FROM trabajo tr WHERE @p0 = 0 OR tr.rubro_id = @p0)", conn, If(rubro Is Nothing, 0, rubro.id))
        Dim ids As New HashSet(Of Integer)
        For Each c In usadas
            Dim actual = c
            While actual IsNot Nothing AndAlso ids.Add(actual.id)
                Dim padreId = actual.trabajo_categoria_id
                actual = todas.Find(Function(x) x.id = padreId)
            End While
        Next
        Return todas.FindAll(Function(x) ids.Contains(x.id))
    End Function

End Class
