''' <summary>One of the values a propiedad offers.</summary>
Partial Public Class propiedad_valor
    Inherits EntidadBase

    Public Property propiedad_id As Integer
    Public Property valor As String = ""

    Private _Propiedad As propiedad
    Public Property Propiedad As propiedad
        Get
            ' Cached after the first read; changing propiedad_id later does not refresh it.
            If _Propiedad Is Nothing Then _Propiedad = Uno(Of propiedad)(propiedad_id)
            Return _Propiedad
        End Get
        Set(value As propiedad)
            _Propiedad = value
            ' Assigning Nothing clears only the cache, so the next read reloads by propiedad_id.
            If value IsNot Nothing Then propiedad_id = value.id
        End Set
    End Property

End Class
