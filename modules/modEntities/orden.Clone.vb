Partial Public Class orden

    ''' <summary>The copy of EntidadBase.Clone, typed as an order (the order screens pass it to the constructors that take one).</summary>
    Public Shadows Function Clone() As orden
        Return CType(MyBase.Clone(), orden)
    End Function

End Class
