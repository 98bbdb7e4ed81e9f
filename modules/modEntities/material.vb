''' <summary>A material an order may consume (metal and the like), priced in its currency; aplica_a lists where it may be used.</summary>
Partial Public Class material
    Inherits EntidadBase

    Public Property material As String = ""
    Public Property tipo As String = ""
    ''' <summary>Comma-separated uses ("ORDEN TRABAJO,VENTA"); empty = every use.</summary>
    Public Property aplica_a As String = ""
    Public Property moneda_id As Integer = 1
    Public Property precio As Decimal
    Public Property cuenta_ingreso_id As Integer

    Public Sub FillBymaterial(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _Moneda As moneda
    Public Property Moneda As moneda
        Get
            If _Moneda Is Nothing Then _Moneda = Uno(Of moneda)(moneda_id)
            Return _Moneda
        End Get
        Set(value As moneda)
            _Moneda = value
            If value IsNot Nothing Then moneda_id = value.id
        End Set
    End Property

    Private _lst_MaterialUtilidad As List(Of material_utilidad)
    Public Property lst_MaterialUtilidad As List(Of material_utilidad)
        Get
            If _lst_MaterialUtilidad Is Nothing Then _lst_MaterialUtilidad = Muchos(Of material_utilidad)("material_id", id)
            Return _lst_MaterialUtilidad
        End Get
        Set(value As List(Of material_utilidad))
            _lst_MaterialUtilidad = value
        End Set
    End Property

    ''' <summary>The price in pesos.</summary>
    Public ReadOnly Property v_Precio As Decimal
        Get
            Return Moneda.Cotizar(precio)
        End Get
    End Property

    Public Function vAplicaA(uso As String) As Boolean
        If aplica_a.Trim = "" Then Return True
        Return aplica_a.Split(","c).Any(Function(a) a.Trim.Equals(uso.Trim, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>The factor for that quantity: the row with the highest cantidad_desde not above it (factor 1 where none applies).</summary>
    Public Function vUtilidadAplicable(cantidad As Decimal) As material_utilidad
        Dim aplicable = lst_MaterialUtilidad.Where(Function(u) u.cantidad_desde <= cantidad).OrderByDescending(Function(u) u.cantidad_desde).FirstOrDefault
        Return If(aplicable, New material_utilidad With {.material_id = id, .utilidad = 1})
    End Function

    Public Shared Function FillList(conn As MySqlConnection) As List(Of material)
        Return Lista(Of material)("ORDER BY t.material", conn)
    End Function

End Class
