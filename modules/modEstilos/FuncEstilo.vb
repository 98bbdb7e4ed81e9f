''' <summary>The style call that screens make unqualified with only Imports modEstilos.</summary>
Public Module FuncEstilo

    Public Sub AplicarEstilo(frm As Form, Optional sesionUOpcion As Object = Nothing)
        ClsEstilo.AplicarEstilo(frm, sesionUOpcion)
    End Sub

End Module
