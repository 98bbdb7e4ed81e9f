''' <summary>
''' What the shipment slips share: the batch of the given order line (the lines with its voucher
''' number, state and workshop) and, for each order, the jobs and materials that line carries.
''' </summary>
Public MustInherit Class RptEnvioBase
    Inherits ReporteBase

    Protected Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub

    Private Shared Function Lote(ol As orden_linea) As List(Of orden_linea)
        If Val(ol.nro_comprobante) = 0 Then Return New List(Of orden_linea) From {ol}
        Dim lst = EntidadBase.Lista(Of orden_linea)("WHERE t.nro_comprobante = @p0 AND t.estado = @p1 AND t.proveedor_id = @p2 ORDER BY t.orden_id",
                                                    ClsVariablesSesion.Instancia.getConn, ol.nro_comprobante, ol.estado, ol.proveedor_id)
        If Not lst.Exists(Function(x) x.id = ol.id) Then Return New List(Of orden_linea) From {ol}
        Return lst.Select(Function(x) If(x.id = ol.id, ol, x)).ToList()
    End Function

    Protected Sub Ordenes(ol As orden_linea)
        For Each l In Lote(ol)
            Linea("OT Nº " & l.Orden.nro_orden & "   " & l.Orden.Cliente.ApeyNom & "   " & l.Orden.v_Productos)
            Dim extra = l.lst_orden_extraordinaria.Where(Function(x) x.EstadoFila <> "D").ToList()
            Tabla(Nothing, extra.Where(Function(x) x.orden_trabajo_id > 0).Select(Function(x) x.Orden_trabajo), "    Trabajo: {Fields.vCodDescripcion}")
            Tabla(Nothing, extra.Where(Function(x) x.orden_material_id > 0).Select(Function(x) x.Orden_material), "    Material: {Fields.cantidad:0.##} {Fields.v_material}")
        Next
        Separador()
        Linea("", "Entregó: ____________________     Recibió: ____________________")
    End Sub
End Class

''' <summary>The slip of a shipment to a workshop or of a reception from it.</summary>
Public Class rptEnvRecepCompostura
    Inherits RptEnvioBase

    Public Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub

    Public Sub CargarDatos(ol As orden_linea)
        Iniciar(ol, If(ol.estado = "RECIBIDA", "RECEPCIÓN", "ENVÍO") & " DE ÓRDENES Nº {Fields.nro_comprobante}", "Comprobante " & ol.estado & " " & ol.nro_comprobante)
        Linea("Fecha: {Fields.fechahora:dd/MM/yyyy HH:mm}     Taller: {Fields.v_proveedor}     Usuario: {Fields.vUsuario}")
        Separador()
        Ordenes(ol)
    End Sub
End Class

''' <summary>The slip of orders sent to another branch.</summary>
Public Class rptEnvRecepOrdenSuc
    Inherits RptEnvioBase

    Public Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub

    Public Sub CargarDatos(ol As orden_linea)
        Iniciar(ol, "REMITO DE SERVICIO Nº {Fields.nro_comprobante}", "Remito " & ol.nro_comprobante)
        Linea("Fecha: {Fields.fechahora:dd/MM/yyyy HH:mm}     Usuario: {Fields.vUsuario}",
              "Origen: {Fields.vOrigen}     Destino: {Fields.vDestino}")
        Separador()
        Ordenes(ol)
    End Sub
End Class
