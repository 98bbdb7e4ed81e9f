''' <summary>A communication with an entidad (the history of an order or quote): its lines are the contacts.</summary>
Partial Public Class comunicacion
    Inherits EntidadBase

    Public Property entidad_id As Integer
    Public Property fecha_hora As Date
    Public Property comunicacion_cat_id As Integer
    Public Property comunicacion_estado_id As Integer
    Public Property observaciones As String = ""

    Private _Entidad As entidad
    ''' <summary>
    ''' Loaded from entidad_id on first read and cached; setting an entidad copies its id, setting
    ''' Nothing clears only the cache.
    ''' </summary>
    Public Property Entidad As entidad
        Get
            If _Entidad Is Nothing Then _Entidad = Uno(Of entidad)(entidad_id)
            Return _Entidad
        End Get
        Set(value As entidad)
            _Entidad = value
            If value IsNot Nothing Then entidad_id = value.id
        End Set
    End Property

    Private _Comunicacion_cat As comunicacion_cat
    ''' <summary>
    ''' Same lazy pattern as Entidad: read once by comunicacion_cat_id, and a set value keeps
    ''' comunicacion_cat_id in step.
    ''' </summary>
    Public Property Comunicacion_cat As comunicacion_cat
        Get
            If _Comunicacion_cat Is Nothing Then _Comunicacion_cat = Uno(Of comunicacion_cat)(comunicacion_cat_id)
            Return _Comunicacion_cat
        End Get
        Set(value As comunicacion_cat)
            _Comunicacion_cat = value
            If value IsNot Nothing Then comunicacion_cat_id = value.id
        End Set
    End Property

    Private _lst_ComunicacionLinea As List(Of comunicacion_linea)
    Public Property lst_ComunicacionLinea As List(Of comunicacion_linea)
        Get
            If _lst_ComunicacionLinea Is Nothing Then
                ' An unsaved communication (id 0) gets an empty list without querying, so lines
                ' can be added before insertion; once built or set, the list is cached and is not
                ' reread when id later changes.
                _lst_ComunicacionLinea = If(id = 0, New List(Of comunicacion_linea), Muchos(Of comunicacion_linea)("comunicacion_id", id))
            End If
            Return _lst_ComunicacionLinea
        End Get
        Set(value As List(Of comunicacion_linea))
            ' Replacing the list does not change comunicacion_id on the lines it holds.
            _lst_ComunicacionLinea = value
        End Set
    End Property

    Public Sub FillBycomunicacion(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
