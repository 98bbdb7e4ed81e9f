''' <summary>
''' A material of an order: who supplies it (pertenece: TALLER, CLIENTE ...), how much, and its
''' amount (price × quantity × the material's factor) with its discount.
''' </summary>
Partial Public Class orden_material
    Inherits EntidadBase

    Public Property orden_id As Integer
    Public Property material_id As Integer
    Public Property promocion_linea_id As Integer
    ''' <summary>
    ''' The match with "TALLER" in v_costo is exact and case-sensitive. Any other value, including
    ''' the default empty string, makes v_costo 0.
    ''' </summary>
    Public Property pertenece As String = ""
    Public Property cantidad As Decimal
    Public Property importe As Decimal
    Public Property bonificacion As Decimal

    Public Sub FillByorden_material(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Public Shared Function FillListByOrdenIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of orden_material)
        ' The whole list is bound to @p0 inside IN. Rows come back ordered by line id across all
        ' the given orders, not grouped by order, so a caller that needs the lines of each order
        ' must group them itself.
        Return Lista(Of orden_material)("WHERE t.orden_id IN (@p0) ORDER BY t.id", conn, ids)
    End Function

    ''' <summary>The amount of a material: unit price × quantity × factor.</summary>
    Public Shared Function CalcularPrecio(precio As Decimal, cantidad As Decimal, coeficiente As Decimal) As Decimal
        ' For Decimal, Math.Round to 2 places rounds halves to even. For example, 150 × 2.5 × 0.75
        ' = 281.25, and 10.005 × 1 × 1 gives 10.00 rather than 10.01.
        Return Math.Round(precio * cantidad * coeficiente, 2)
    End Function

    Private _Material As material
    Public Property Material As material
        Get
            ' The material is loaded once and cached. If material_id is changed later, this getter
            ' still returns the cached material until the setter replaces it.
            If _Material Is Nothing Then _Material = Uno(Of material)(material_id)
            Return _Material
        End Get
        Set(value As material)
            _Material = value
            ' Assigning Nothing clears the cache but keeps material_id, so the next read loads
            ' again by the old id.
            If value IsNot Nothing Then material_id = value.id
        End Set
    End Property

    Private _PromocionLinea As promocion_linea
    Public Property PromocionLinea As promocion_linea
        Get
            If _PromocionLinea Is Nothing Then _PromocionLinea = Uno(Of promocion_linea)(promocion_linea_id)
            Return _PromocionLinea
        End Get
        Set(value As promocion_linea)
            ' Unlike Material, this setter leaves promocion_linea_id untouched, so the id and the
            ' cached line can disagree.
            _PromocionLinea = value
        End Set
    End Property

    Private _lstOrdenExtraordinaria As List(Of orden_extraordinaria)
    Public Property lstOrdenExtraordinaria As List(Of orden_extraordinaria)
        Get
            ' A line not yet saved (id 0) gets an empty list without a query. That empty list
            ' stays cached after saving until the setter replaces it.
            If _lstOrdenExtraordinaria Is Nothing Then _lstOrdenExtraordinaria = If(id = 0, New List(Of orden_extraordinaria), Muchos(Of orden_extraordinaria)("orden_material_id", id))
            Return _lstOrdenExtraordinaria
        End Get
        Set(value As List(Of orden_extraordinaria))
            _lstOrdenExtraordinaria = value
        End Set
    End Property

    Private _FacturaLineaOrden As factura_linea_orden
    ''' <summary>The invoice link that billed this material (id 0 while not billed).</summary>
    Public ReadOnly Property FacturaLineaOrden As factura_linea_orden
        Get
            If _FacturaLineaOrden Is Nothing Then
                _FacturaLineaOrden = New factura_linea_orden
                ' The link is loaded once with the shared connection. A billing made later is not
                ' seen by this instance.
                _FacturaLineaOrden.FillByOrdenMaterial(id, Conexion)
            End If
            Return _FacturaLineaOrden
        End Get
    End Property

    Public ReadOnly Property vAsignado As Boolean
        Get
            Return lstOrdenExtraordinaria.Count > 0
        End Get
    End Property

    Public ReadOnly Property v_material As String
        Get
            Return Material.material
        End Get
    End Property

    ''' <summary>The material and its amount, e.g. "Oro 18k: 120.00".</summary>
    Public ReadOnly Property v_materialImporte As String
        Get
            Return v_material & ": " & importe.ToString("N2")
        End Get
    End Property

    Public ReadOnly Property vSubTotal As Decimal
        Get
            ' The discount is already an amount, not a rate. For example, importe 120 and
            ' bonificacion 20 give 100.
            Return importe - bonificacion
        End Get
    End Property

    Public ReadOnly Property vPromocionImp As Decimal
        Get
            Return bonificacion
        End Get
    End Property

    ''' <summary>What the workshop charges for a material it supplies (0 for the others).</summary>
    Public ReadOnly Property v_costo As Decimal
        Get
            ' The amount is net of the discount, while v_MaterialPerteneceImporte shows the gross
            ' importe.
            Return If(pertenece = "TALLER", vSubTotal, 0D)
        End Get
    End Property

    ''' <summary>Who supplies it and its amount, e.g. "TALLER: 120.00".</summary>
    Public ReadOnly Property v_MaterialPerteneceImporte As String
        Get
            Return pertenece & ": " & importe.ToString("N2")
        End Get
    End Property

    Public ReadOnly Property v_MaterialPerteneceCosto As String
        Get
            Return pertenece & ": " & v_costo.ToString("N2")
        End Get
    End Property

    ''' <summary>The unit price in the material's currency.</summary>
    Public ReadOnly Property vCotizacion As Decimal
        Get
            ' A zero quantity returns 0 instead of dividing by zero. For example, importe 120 with
            ' cantidad 2.5 gives 48.
            Return If(cantidad = 0, 0D, importe / cantidad)
        End Get
    End Property

End Class
