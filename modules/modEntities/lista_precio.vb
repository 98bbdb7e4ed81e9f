''' <summary>
''' A price list. A list may depend on another (lista_precio_depende_id): it has no prices of its own
''' and takes those of its base list plus porcentaje. baja 1900-01-01 = active.
''' </summary>
Partial Public Class lista_precio
    Inherits EntidadBase

    Public Property nombre As String = ""
    Public Property lista_precio_depende_id As Integer
    Public Property porcentaje As Decimal
    Public Property requiere_autorizacion As Boolean
    Public Property baja As Date = #1/1/1900#

    Public Sub FillBylista_precio(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Public ReadOnly Property vBaja As Boolean
        Get
            Return baja > #1/1/1900#
        End Get
    End Property

    ''' <summary>Whether using this list needs an authorisation.</summary>
    Public ReadOnly Property vAutorizarAdic As Boolean
        Get
            Return requiere_autorizacion
        End Get
    End Property

    ''' <summary>The name of the authorisation (permission) that allows using this list.</summary>
    Public ReadOnly Property vNombreAutorizacion As String
        Get
            Return "LISTA DE PRECIOS " & nombre.Trim.ToUpper
        End Get
    End Property

    ''' <summary>Every list, active or not (baja Nothing), or by baja, by name.</summary>
    Public Shared Function FillList(conn As MySqlConnection, Optional baja As Boolean? = Nothing) As List(Of lista_precio)
        Dim filtro = If(baja.HasValue, If(baja.Value, "WHERE t.baja > '1900-01-01' ", "WHERE t.baja <= '1900-01-01' "), "")
        Return Lista(Of lista_precio)(filtro & "ORDER BY t.nombre", conn)
    End Function

    ''' <summary>
    ''' The list whose prices this one takes: following lista_precio_depende_id up to a list that
    ''' depends on none (itself when it depends on none). listas: where to look (Nothing = the database).
    ''' </summary>
    Public Function vListaPrecioDependeBase(conn As MySqlConnection, listas As List(Of lista_precio)) As lista_precio
        Dim actual = Me
        Dim vistos As New HashSet(Of Integer) From {id}
        While actual.lista_precio_depende_id <> 0
            Dim dependeId = actual.lista_precio_depende_id
            Dim siguiente = If(listas Is Nothing, Nothing, listas.Find(Function(l) l.id = dependeId))
            If siguiente Is Nothing Then
                siguiente = New lista_precio
                siguiente.CargarPorId(dependeId, If(conn, Conexion))
            End If
            If siguiente.id = 0 OrElse Not vistos.Add(siguiente.id) Then Exit While
            actual = siguiente
        End While
        Return actual
    End Function

End Class
