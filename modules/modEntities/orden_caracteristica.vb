''' <summary>A characteristic (a pending state, a suggestion, a situation ...) opened on an order and, when done, closed; fin 1900-01-01 = still open.</summary>
Partial Public Class orden_caracteristica
    Inherits EntidadBase

    Public Property orden_id As Integer
    Public Property caracteristica_id As Integer
    Public Property usuario_inicio_id As Integer
    ''' <summary>
    ''' inicio is stamped with ClsMain.FechaHora when the object is constructed, not when it is
    ''' saved, so a new characteristic carries its creation time.
    ''' </summary>
    Public Property inicio As Date = ClsMain.FechaHora
    Public Property observacion_inicio As String = ""
    Public Property usuario_fin_id As Integer
    ''' <summary>
    ''' The 1900-01-01 default is the value the class treats as "still open"; closing it means a
    ''' real date here, together with usuario_fin_id and observacion_fin.
    ''' </summary>
    Public Property fin As Date = #1/1/1900#
    Public Property observacion_fin As String = ""

    Public Sub FillByorden_caracteristica(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _Orden As orden
    Public Property Orden As orden
        Get
            ' Lazy load: the first read with nothing cached fetches the order by orden_id through
            ' Uno. Later reads reuse the cache, so changing orden_id afterwards does not refresh
            ' it.
            If _Orden Is Nothing Then _Orden = Uno(Of orden)(orden_id)
            Return _Orden
        End Get
        Set(value As orden)
            _Orden = value
            ' An order with id 0 is cached but leaves orden_id unchanged; the Caracteristica
            ' setter, by contrast, copies whatever id it gets.
            If value IsNot Nothing AndAlso value.id <> 0 Then orden_id = value.id
        End Set
    End Property

    Private _Caracteristica As caracteristica
    Public Property Caracteristica As caracteristica
        Get
            If _Caracteristica Is Nothing Then _Caracteristica = Uno(Of caracteristica)(caracteristica_id)
            Return _Caracteristica
        End Get
        Set(value As caracteristica)
            _Caracteristica = value
            If value IsNot Nothing Then caracteristica_id = value.id
        End Set
    End Property

    Private _UsuarioInicio As usuario
    Public ReadOnly Property UsuarioInicio As usuario
        Get
            ' UsuarioInicio and UsuarioFin have no setter; they only follow usuario_inicio_id and
            ' usuario_fin_id. An id of 0 is still passed to Uno.
            If _UsuarioInicio Is Nothing Then _UsuarioInicio = Uno(Of usuario)(usuario_inicio_id)
            Return _UsuarioInicio
        End Get
    End Property

    Private _UsuarioFin As usuario
    Public ReadOnly Property UsuarioFin As usuario
        Get
            If _UsuarioFin Is Nothing Then _UsuarioFin = Uno(Of usuario)(usuario_fin_id)
            Return _UsuarioFin
        End Get
    End Property

End Class
