''' <summary>
''' The lists and enumerations the screens share. Its Instancia is the session itself
''' (ClsVariablesSesion inherits this class), so ClsEnumerados.Instancia and
''' ClsVariablesSesion.Instancia are one Shared member.
''' </summary>
Partial Public Class ClsEnumerados

    Public Shared Property Instancia As ClsVariablesSesion

End Class
