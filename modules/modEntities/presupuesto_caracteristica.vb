''' <summary>A situation of a quote (a caracteristica) from inicio to fin; fin 1900-01-01 = still open.</summary>
Partial Public Class presupuesto_caracteristica
    Inherits EntidadBase

    Public Property presupuesto_id As Integer
    Public Property caracteristica_id As Integer
    Public Property inicio As Date
    Public Property fin As Date = #1/1/1900#
    Public Property usuario_inicio_id As Integer
    Public Property usuario_fin_id As Integer
    Public Property observacion_inicio As String = ""
    Public Property observacion_fin As String = ""

    ''' <summary>
    ''' Only a fin later than 1900-01-01 counts as finished, so the default fin, and any earlier
    ''' date such as Date.MinValue, leaves the situation open; presupuesto.v_Situaciones lists only
    ''' the open ones.
    ''' </summary>
    Public ReadOnly Property vFinalizada As Boolean
        Get
            Return fin > #1/1/1900#
        End Get
    End Property

    Private _Presupuesto As presupuesto
    Public Property Presupuesto As presupuesto
        Get
            ' Loaded once from presupuesto_id and cached; unlike the user properties below, a
            ' later change of presupuesto_id does not reload it.
            If _Presupuesto Is Nothing Then _Presupuesto = Uno(Of presupuesto)(presupuesto_id)
            Return _Presupuesto
        End Get
        Set(value As presupuesto)
            _Presupuesto = value
            ' Setting Nothing clears the cache but keeps presupuesto_id, so the next read loads
            ' the quote again by that id.
            If value IsNot Nothing Then presupuesto_id = value.id
        End Set
    End Property

    Private _UsuarioInicio As usuario
    Public ReadOnly Property UsuarioInicio As usuario
        Get
            ' Reloads whenever usuario_inicio_id no longer matches the cached user, so editing the
            ' column is enough to change it.
            If _UsuarioInicio Is Nothing OrElse _UsuarioInicio.id <> usuario_inicio_id Then _UsuarioInicio = Uno(Of usuario)(usuario_inicio_id)
            Return _UsuarioInicio
        End Get
    End Property

    Private _UsuarioFin As usuario
    Public ReadOnly Property UsuarioFin As usuario
        Get
            If _UsuarioFin Is Nothing OrElse _UsuarioFin.id <> usuario_fin_id Then _UsuarioFin = Uno(Of usuario)(usuario_fin_id)
            Return _UsuarioFin
        End Get
    End Property

    Private _Caracteristica As caracteristica
    Public Property Caracteristica As caracteristica
        Get
            If _Caracteristica Is Nothing OrElse _Caracteristica.id <> caracteristica_id Then _Caracteristica = Uno(Of caracteristica)(caracteristica_id)
            Return _Caracteristica
        End Get
        Set(value As caracteristica)
            ' The setter copies the id, which keeps the cache valid for the getter's id check.
            _Caracteristica = value
            If value IsNot Nothing Then caracteristica_id = value.id
        End Set
    End Property

End Class
