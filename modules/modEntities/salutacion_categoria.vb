''' <summary>The category of a mail template; its adicionales hold the tipo of document it serves (extra value "tipo").</summary>
Partial Public Class salutacion_categoria
    Inherits EntidadBase

    Public Property descripcion As String = ""

    ''' <summary>The document the templates of this category are for: ORDEN DE TRABAJO, ORDEN DE TRABAJO SUPERVISADA, PRESUPUESTO ...</summary>
    Public ReadOnly Property vTipoAdic As String
        Get
            Return If(CStr(getAdicional("tipo")), "")
        End Get
    End Property

End Class
