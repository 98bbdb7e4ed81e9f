''' <summary>
''' The differences between two versions of an entity (as stored and as edited): for every column
''' (read-write property of a simple type) whose values differ, "name: before -> after".
''' </summary>
Public Class ClsDiffObject

    Public Property lstDiferencias As New List(Of String)

    Public Sub New(anterior As Object, actual As Object)
        If anterior Is Nothing OrElse actual Is Nothing Then Return
        For Each p In anterior.GetType.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            If Not p.CanRead OrElse Not p.CanWrite OrElse p.GetIndexParameters.Length > 0 OrElse p.Name = "EstadoFila" Then Continue For
            Dim t = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
            If Not (t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Date) OrElse t Is GetType(Decimal)) Then Continue For
            Dim q = actual.GetType.GetProperty(p.Name, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            If q Is Nothing Then Continue For
            Dim a = p.GetValue(anterior, Nothing), b = q.GetValue(actual, Nothing)
            If Not Object.Equals(a, b) Then lstDiferencias.Add(p.Name & ": " & Convert.ToString(a) & " -> " & Convert.ToString(b))
        Next
    End Sub

    ''' <summary>The differences in one line, separated by ", ".</summary>
    Public ReadOnly Property vDiferenciasEnLinea As String
        Get
            Return String.Join(", ", lstDiferencias)
        End Get
    End Property

End Class
