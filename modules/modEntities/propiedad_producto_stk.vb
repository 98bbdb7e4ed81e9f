''' <summary>A unit's value of a propiedad at fecha_hora; the latest row per propiedad is the current one.</summary>
Partial Public Class propiedad_producto_stk
    Inherits EntidadBase

    Public Property producto_stk_id As Integer
    Public Property propiedad_id As Integer
    Public Property propiedad_valor_id As Integer
    Public Property valor As String = ""
    Public Property observaciones As String = ""
    Public Property fecha_hora As Date = #1/1/1900#

    Private _Propiedad As propiedad
    Public Property Propiedad As propiedad
        Get
            If _Propiedad Is Nothing Then _Propiedad = Uno(Of propiedad)(propiedad_id)
            Return _Propiedad
        End Get
        Set(value As propiedad)
            _Propiedad = value
            If value IsNot Nothing Then propiedad_id = value.id
        End Set
    End Property

    ''' <summary>"Nombre: valor".</summary>
    Public ReadOnly Property vPropriedadNombre As String
        Get
            Return Propiedad.nombre & ": " & valor
        End Get
    End Property

    ''' <summary>"Nombre: valor - observaciones" (without the observations where there are none).</summary>
    Public ReadOnly Property vPropriedadNombreObservacion As String
        Get
            Return vPropriedadNombre & If(observaciones.Trim = "", "", " - " & observaciones.Trim)
        End Get
    End Property

    ''' <summary>Loads the unit's row of that propiedad at exactly that fecha_hora (id 0 where there is none).</summary>
    Public Sub FillBypropiedad_producto_stk(productoStkId As Integer, propiedadId As Integer, fecha As Date, conn As MySqlConnection)
        Cargar("WHERE t.producto_stk_id = @p0 AND t.propiedad_id = @p1 AND t.fecha_hora = @p2 ORDER BY t.id DESC LIMIT 1", conn, productoStkId, propiedadId, fecha)
    End Sub

End Class
