''' <summary>The values of EntidadBase.EstadoFila: what saving does with a row.</summary>
Public Class ClsEstadoBD

    Public Shared ReadOnly Property nuevo As String
        Get
            Return "N"
        End Get
    End Property

    Public Shared ReadOnly Property modificado As String
        Get
            Return "U"
        End Get
    End Property

End Class
