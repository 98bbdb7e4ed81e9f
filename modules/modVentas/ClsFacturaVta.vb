''' <summary>Sales documents: quantities to take off a line, and the pre-invoices not yet annulled.</summary>
Public Class ClsFacturaVta
    Inherits ClsMain

    ''' <summary>A pending pre-invoice line of an order (nro_orden holds the orden's id).</summary>
    Public Class PreFactura
        Public Property factura_id As Integer
        Public Property nro_orden As Integer
        Public Property entidad_id As Integer
        Public Property fechahora As Date
        Public Property importe As Decimal
    End Class

    Public Property LstPreFacturas As New List(Of PreFactura)

    ''' <summary>
    ''' Asks how many of a line to use, up to maximo: a number, or a list whose items are one
    ''' unit each (0 on cancel).
    ''' </summary>
    Public Shared Function getCantidad(maximo As Object, titulo As String, texto As String) As Decimal
        Dim max As Decimal = If(TypeOf maximo Is ICollection, CType(maximo, ICollection).Count, CDec(maximo))
        Return FrmCantidad.Pedir(texto, titulo, max, max, False)
    End Function

    ''' <summary>Fills LstPreFacturas with the order lines of the PREFACTURA facturas not annulled (of the session's sucursal when soloSucursal).</summary>
    Public Sub CargarPrefacturasPendientes(soloSucursal As Boolean)
        LstPreFacturas = New List(Of PreFactura)
        Using cmd As New MySqlCommand("SELECT f.id, flo.orden_id, f.entidad_id, f.fecha_hora, fl.cantidad * fl.precio - fl.descuento FROM factura f JOIN factura_linea fl ON fl.factura_id = f.id " &
                                      "JOIN factura_linea_orden flo ON flo.factura_linea_id = fl.id " &
                                      "WHERE f.tipo_factura = 'PREFACTURA' AND f.anulado = 0 AND (@s = 0 OR f.sucursal_id = @s) ORDER BY f.id", getConn)
            cmd.Parameters.AddWithValue("@s", If(soloSucursal, ClsVariablesSesion.Instancia.Sucursal.id, 0))
            Using r = cmd.ExecuteReader()
                While r.Read()
                    LstPreFacturas.Add(New PreFactura With {.factura_id = r.GetInt32(0), .nro_orden = r.GetInt32(1), .entidad_id = r.GetInt32(2),
                                       .fechahora = If(r.IsDBNull(3), Date.MinValue, r.GetDateTime(3)), .importe = r.GetDecimal(4)})
                End While
            End Using
        End Using
    End Sub

End Class
