''' <summary>Column helpers: the value a column of a type has when nothing was given (the "empty" marker).</summary>
Public Class dbCOLUMNS

    ''' <summary>
    ''' The empty value of the type: "" for String, 1900-01-01 for Date (what the date columns hold
    ''' while unset, e.g. anulado or fin), the type's default for other value types (0, False), else Nothing.
    ''' </summary>
    Public Shared Function getDefaultValue(tipo As Type) As Object
        If tipo Is GetType(String) Then Return ""
        If tipo Is GetType(Date) Then Return #1/1/1900#
        If tipo.IsValueType Then Return Activator.CreateInstance(tipo)
        Return Nothing
    End Function

End Class
