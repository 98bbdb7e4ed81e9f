''' <summary>Column helpers: the value a column of a type has when nothing was given (the "empty" marker).</summary>
Public Class dbCOLUMNS

    ''' <summary>The empty value of the type: "" for String, the type's default for value types (Date.MinValue, 0, False), else Nothing.</summary>
    Public Shared Function getDefaultValue(tipo As Type) As Object
        If tipo Is GetType(String) Then Return ""
        If tipo.IsValueType Then Return Activator.CreateInstance(tipo)
        Return Nothing
    End Function

End Class
