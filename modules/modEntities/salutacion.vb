''' <summary>A mail template (subject and body) of a category; estado_orden limits it to orders in that state ("" = any).</summary>
Partial Public Class salutacion
    Inherits EntidadBase

    Public Property descripcion As String = ""
    Public Property asunto As String = ""
    Public Property cuerpo As String = ""
    Public Property estado_orden As String = ""
    Public Property salutacion_categoria_id As Integer
    Public Property activa As Boolean = True

    Private _Salutacion_categoria As salutacion_categoria
    Public Property Salutacion_categoria As salutacion_categoria
        Get
            If _Salutacion_categoria Is Nothing Then _Salutacion_categoria = Uno(Of salutacion_categoria)(salutacion_categoria_id)
            Return _Salutacion_categoria
        End Get
        Set(value As salutacion_categoria)
            _Salutacion_categoria = value
            If value IsNot Nothing Then salutacion_categoria_id = value.id
        End Set
    End Property

    ''' <summary>
    ''' The active ORDEN DE TRABAJO template for the order's state (one made for that state before
    ''' one for any state); Nothing where there is none.
    ''' </summary>
    Public Shared Function getPlantillaParaOrden(orden As orden) As salutacion
        Dim estado As String = If(orden.v_Estado, "")
        Return ClsEnumerados.Instancia.lstSalutacionPlantillaActiva.
            Where(Function(s) s.Salutacion_categoria.vTipoAdic = "ORDEN DE TRABAJO" AndAlso (s.estado_orden = "" OrElse s.estado_orden.Equals(estado, StringComparison.OrdinalIgnoreCase))).
            OrderBy(Function(s) If(s.estado_orden = "", 1, 0)).ThenBy(Function(s) s.id).FirstOrDefault
    End Function

End Class
