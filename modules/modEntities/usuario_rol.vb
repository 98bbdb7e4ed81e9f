''' <summary>A role held by a usuario.</summary>
Partial Public Class usuario_rol
    Inherits EntidadBase

    Public Property usuario_id As Integer
    Public Property rol_id As Integer

    Private _Rol As rol
    Public Property Rol As rol
        Get
            ' Fetched by rol_id on first read and then kept; the setter keeps rol_id in step, but
            ' changing rol_id alone leaves the cached Rol.
            If _Rol Is Nothing Then _Rol = Uno(Of rol)(rol_id)
            Return _Rol
        End Get
        Set(value As rol)
            _Rol = value
            If value IsNot Nothing Then rol_id = value.id
        End Set
    End Property

End Class
