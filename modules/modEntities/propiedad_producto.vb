''' <summary>A product's value of a propiedad.</summary>
Partial Public Class propiedad_producto
    Inherits EntidadBase

    Public Property producto_id As Integer
    Public Property propiedad_id As Integer
    Public Property propiedad_valor_id As Integer
    Public Property valor As String = ""

    Private _Propiedad As propiedad
    Public Property Propiedad As propiedad
        Get
            ' Loaded from propiedad_id on first read and then cached, so a later change to
            ' propiedad_id alone is not reflected here.
            If _Propiedad Is Nothing Then _Propiedad = Uno(Of propiedad)(propiedad_id)
            Return _Propiedad
        End Get
        Set(value As propiedad)
            _Propiedad = value
            ' Setting Nothing clears the cache but keeps propiedad_id, so the next read reloads by
            ' that id.
            If value IsNot Nothing Then propiedad_id = value.id
        End Set
    End Property

    ''' <summary>The chosen value; where none was chosen from the list, one of this propiedad carrying valor.</summary>
    Private _Propiedad_valor As propiedad_valor
    Public Property Propiedad_valor As propiedad_valor
        Get
            If _Propiedad_valor Is Nothing Then
                _Propiedad_valor = Uno(Of propiedad_valor)(propiedad_valor_id)
                ' The check relies on Uno giving back a row with id 0 where none matches; the
                ' value built here copies valor at first read and stays cached.
                If _Propiedad_valor.id = 0 Then _Propiedad_valor = New propiedad_valor With {.propiedad_id = propiedad_id, .valor = valor}
            End If
            Return _Propiedad_valor
        End Get
        Set(value As propiedad_valor)
            _Propiedad_valor = value
            ' Assigning a value not yet saved (id 0) sets propiedad_valor_id to 0.
            If value IsNot Nothing Then propiedad_valor_id = value.id
        End Set
    End Property

    Public Shared Function FillListByProducto(productoId As Integer, conn As MySqlConnection) As List(Of propiedad_producto)
        Return Lista(Of propiedad_producto)("WHERE t.producto_id = @p0 ORDER BY t.id", conn, productoId)
    End Function

End Class
