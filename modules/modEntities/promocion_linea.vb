''' <summary>A discount of a promotion: tipo "PORCENTAJE" (descuento in percent) or a fixed amount.</summary>
Partial Public Class promocion_linea
    Inherits EntidadBase

    Public Property promocion_id As Integer
    Public Property descripcion As String = ""
    Public Property tipo As String = "PORCENTAJE"
    Public Property descuento As Decimal

    Public Sub FillBypromocion_linea(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    Private _Promocion As promocion
    Public Property Promocion As promocion
        Get
            If _Promocion Is Nothing Then _Promocion = Uno(Of promocion)(promocion_id)
            Return _Promocion
        End Get
        Set(value As promocion)
            _Promocion = value
            If value IsNot Nothing Then promocion_id = value.id
        End Set
    End Property

    ''' <summary>
    ''' The lines of the promotions of that tipo for that use (aplicaA "" = any) whose description
    ''' contains descripcion; soloVigentes keeps active promotions valid now.
    ''' </summary>
    Public Shared Function FillListByTipo(tipoPromocion As String, descripcion As String, soloVigentes As Boolean, aplicaA As String) As List(Of promocion_linea)
        Return Lista(Of promocion_linea)("JOIN promocion p ON p.id = t.promocion_id WHERE p.tipo = @p0 AND (t.descripcion LIKE @p1 OR p.descripcion LIKE @p1) AND (@p3 = '' OR p.aplica_a = @p3)" &
                                         " AND (@p2 = 0 OR (p.activa = 1 AND (p.desde IS NULL OR p.desde <= NOW()) AND (p.hasta IS NULL OR p.hasta >= NOW()))) ORDER BY t.descripcion",
                                         Conexion, If(tipoPromocion, ""), "%" & If(descripcion, "").Trim & "%", soloVigentes, If(aplicaA, ""))
    End Function

End Class
