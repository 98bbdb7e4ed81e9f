''' <summary>A person or company: clients, workshops, usuarios and sucursales are entidades.</summary>
Partial Public Class entidad
    Inherits EntidadBase

    Public Property nombre As String = ""
    Public Property apellido As String = ""
    Public Property razon_social As String = ""
    Public Property documento As String = ""
    Public Property telefono As String = ""
    Public Property celular As String = ""
    Public Property email As String = ""
    Public Property direccion As String = ""

    Private _lst_Telefono As List(Of telefono)
    ''' <summary>
    ''' Read once by entidad_id and cached; unlike comunicacion's line list there is no id 0 guard,
    ''' so an unsaved entidad still queries.
    ''' </summary>
    Public Property lst_Telefono As List(Of telefono)
        Get
            If _lst_Telefono Is Nothing Then _lst_Telefono = Muchos(Of telefono)("entidad_id", id)
            Return _lst_Telefono
        End Get
        Set(value As List(Of telefono))
            _lst_Telefono = value
        End Set
    End Property

    ''' <summary>Every phone of the entidad (its own fields and its telefono rows) in one text.</summary>
    Public ReadOnly Property v_telefonos As String
        Get
            Dim nros As New List(Of String)
            ' Own telefono and celular come first, then each telefono row as cod_area and numero
            ' joined by a space; each is trimmed, and blanks and repeats are dropped.
            For Each n In {telefono, celular}.Concat(lst_Telefono.Select(Function(t) t.cod_area & " " & t.numero))
                If n.Trim <> "" AndAlso Not nros.Contains(n.Trim) Then nros.Add(n.Trim)
            Next
            ' E.g. telefono "4567", celular "4567" and a row ("11", "4567") give "4567 / 11 4567".
            Return String.Join(" / ", nros)
        End Get
    End Property

    Private _lstEntidadCaracteristica As List(Of entidad_caracteristica)
    ''' <summary>
    ''' Characteristics keyed by entidad_id, cached after the first read.
    ''' </summary>
    Public Property lstEntidadCaracteristica As List(Of entidad_caracteristica)
        Get
            If _lstEntidadCaracteristica Is Nothing Then _lstEntidadCaracteristica = Muchos(Of entidad_caracteristica)("entidad_id", id)
            Return _lstEntidadCaracteristica
        End Get
        Set(value As List(Of entidad_caracteristica))
            _lstEntidadCaracteristica = value
        End Set
    End Property

    ''' <summary>The deposits of this entidad; soloProveedor keeps its supplier (workshop) ones, soloActivos the active ones.</summary>
    Public Function vLstDepositoEntidadProv(Optional soloProveedor As Boolean = True, Optional soloActivos As Boolean = True) As List(Of deposito_entidad)
        ' A False flag makes its "= 0" test true and switches that filter off, so soloProveedor
        ' False returns supplier and non-supplier deposits together; the query runs on the shared
        ' Conexion, not a passed connection.
        Return Lista(Of deposito_entidad)("WHERE t.entidad_id = @p0 AND (@p1 = 0 OR t.proveedor = 1) AND (@p2 = 0 OR t.activo = 1) ORDER BY t.id",
                                          Conexion, id, soloProveedor, soloActivos)
    End Function

    Public Function get_vLstDepositoEntidadProv(soloProveedor As Boolean, soloActivos As Boolean) As List(Of deposito_entidad)
        ' Same query with both flags required instead of optional.
        Return vLstDepositoEntidadProv(soloProveedor, soloActivos)
    End Function

    Public Sub FillByentidad(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
