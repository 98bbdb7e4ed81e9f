''' <summary>A BindingList that a DataGridView can sort by clicking a column header (by the bound property).</summary>
Public Class SortList(Of T)
    Inherits ComponentModel.BindingList(Of T)

    Private _ordenada As Boolean
    Private _direccion As ComponentModel.ListSortDirection
    Private _propiedad As ComponentModel.PropertyDescriptor

    Public Sub New()
    End Sub

    Public Sub New(lista As IEnumerable(Of T))
        ' ToList passes the base a List(Of T) of its own, which the cast in ApplySortCore relies
        ' on; later changes to the source sequence do not show here.
        MyBase.New(lista.ToList)
    End Sub

    Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsSortedCore As Boolean
        Get
            Return _ordenada
        End Get
    End Property

    Protected Overrides ReadOnly Property SortDirectionCore As ComponentModel.ListSortDirection
        Get
            Return _direccion
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore As ComponentModel.PropertyDescriptor
        Get
            Return _propiedad
        End Get
    End Property

    Protected Overrides Sub ApplySortCore(prop As ComponentModel.PropertyDescriptor, direccion As ComponentModel.ListSortDirection)
        Dim lista = DirectCast(Items, List(Of T))
        ' OrderBy and OrderByDescending are stable, so rows with equal values keep their relative
        ' order, and each row's value is read through the grid's PropertyDescriptor.
        Dim ordenados = If(direccion = ComponentModel.ListSortDirection.Ascending,
                           lista.OrderBy(Function(x) prop.GetValue(x), Comparer(Of Object).Create(AddressOf Comparar)),
                           lista.OrderByDescending(Function(x) prop.GetValue(x), Comparer(Of Object).Create(AddressOf Comparar))).ToList
        ' Items is refilled directly, which raises no per-item events; the single Reset at the end
        ' tells the bound grid to redraw all rows.
        lista.Clear()
        lista.AddRange(ordenados)
        _propiedad = prop
        _direccion = direccion
        _ordenada = True
        OnListChanged(New ComponentModel.ListChangedEventArgs(ComponentModel.ListChangedType.Reset, -1))
    End Sub

    Protected Overrides Sub RemoveSortCore()
        _ordenada = False
        _propiedad = Nothing
    End Sub

    ''' <summary>
    ''' Nothing sorts before any value. Values of the same IComparable type compare natively;
    ''' anything else compares as text ignoring case, so the Integer 10 against the String "9" puts
    ''' "10" first.
    ''' </summary>
    Private Shared Function Comparar(a As Object, b As Object) As Integer
        If a Is Nothing Then Return If(b Is Nothing, 0, -1)
        If b Is Nothing Then Return 1
        If TypeOf a Is IComparable AndAlso a.GetType Is b.GetType Then Return DirectCast(a, IComparable).CompareTo(b)
        Return String.Compare(a.ToString, b.ToString, StringComparison.CurrentCultureIgnoreCase)
    End Function

End Class
