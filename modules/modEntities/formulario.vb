''' <summary>A screen of the program as the menus know it: its form name, its menu text (detalle) and menu group.</summary>
Partial Public Class formulario
    Inherits EntidadBase

    Public Property nombre_form As String = ""
    Public Property detalle As String = ""
    Public Property formulario_grupo_id As Integer

End Class
