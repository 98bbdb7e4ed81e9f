''' <summary>The category of a mail template; its adicionales hold the tipo of document it serves (extra value "tipo").</summary>
Partial Public Class salutacion_categoria
    Inherits EntidadBase

    Public Property descripcion As String = ""

    Private _adicionales As String = ""
    Public Property adicionales As String
        Get
            Return _adicionales
        End Get
        Set(value As String)
            _adicionales = If(value, "")
            CargarAdicionales(Me, _adicionales)
        End Set
    End Property

    ''' <summary>The document the templates of this category are for: ORDEN DE TRABAJO, ORDEN DE TRABAJO SUPERVISADA, PRESUPUESTO ...</summary>
    Public ReadOnly Property vTipoAdic As String
        Get
            Return If(CStr(getAdicional("tipo")), "")
        End Get
    End Property

End Class
