''' <summary>The find-in-grid control under the name the treasury screens give it: the one of modFunciones.</summary>
Public Class GridFinder
    Inherits modFunciones.GridFinder
End Class
