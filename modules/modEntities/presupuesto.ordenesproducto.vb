Partial Public Class presupuesto

    ''' <summary>The copy of EntidadBase.Clone, typed as a quote (the quote screens pass it to the constructors that take one).</summary>
    Public Shadows Function Clone() As presupuesto
        Return CType(MyBase.Clone(), presupuesto)
    End Function

End Class
