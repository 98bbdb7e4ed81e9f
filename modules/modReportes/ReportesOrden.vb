''' <summary>What the work-order reports share: the order's data, for the client or for the workshop.</summary>
Public MustInherit Class RptOrdenBase
    Inherits ReporteBase

    Protected Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub

    ''' <summary>The order's jobs, less the deleted and the cancelled ones.</summary>
    Protected Shared Function TrabajosVigentes(orden As orden) As List(Of orden_trabajo)
        Return orden.lst_OrdenTrabajo.Where(Function(t) t.EstadoFila <> "D" AndAlso Not t.vAnulado).ToList()
    End Function

    ''' <summary>Number, dates, client and product; the jobs with their price (cost for the workshop) and the materials.</summary>
    Protected Sub DatosOrden(orden As orden, trabajos As IEnumerable(Of orden_trabajo), paraTaller As Boolean)
        Linea("Orden de trabajo Nº {Fields.nro_orden}     Fecha: {Fields.fecha_hora:dd/MM/yyyy HH:mm}",
              "Cliente: {Fields.Cliente.ApeyNom}     Tel.: {Fields.Cliente.Entidad.telefono}",
              "Producto: {Fields.v_Productos}",
              "Compromiso: {Fields.fecha_compromiso:dd/MM/yyyy}     Estado: {Fields.v_Estado}",
              If(paraTaller, "Observaciones al taller: {Fields.observacion_proveedor}", "Observaciones: {Fields.observaciones}"))
        Dim materiales = orden.lst_OrdenMaterial.Where(Function(m) m.EstadoFila <> "D")
        If paraTaller Then
            Tabla("Trabajos", trabajos, "  {Fields.vCodDescripcion,-60} {Fields.costo_pactado,12:N2}")
            Tabla("Materiales", materiales, "  {Fields.cantidad,6:0.##} {Fields.v_material}")
        Else
            Tabla("Trabajos", trabajos, "  {Fields.vCodDescripcion,-60} {Fields.precio_pactado,12:N2}")
            Tabla("Materiales", materiales, "  {Fields.cantidad,6:0.##} {Fields.v_material,-53} {Fields.vSubTotal,12:N2}")
            Linea(New String(" "c, Ancho - 22) & "Total: {Fields.v_precioTotal,12:N2}")
        End If
        Separador()
    End Sub
End Class

''' <summary>The order's receipt: a copy for the client and/or one for the workshop.</summary>
Public Class rptComprobCompostura
    Inherits RptOrdenBase

    Public Sub New(Optional sesion As ClsVariablesSesion = Nothing)
        MyBase.New(sesion)
    End Sub

    ''' <summary>trabajos limits the jobs listed; Nothing lists every job of the order.</summary>
    Public Sub CargarDatos(orden As orden, copiaCliente As Boolean, copiaTaller As Boolean, trabajos As IEnumerable(Of orden_trabajo))
        Iniciar(orden, "COMPROBANTE DE ORDEN DE TRABAJO", "OT " & orden.nro_orden)
        If copiaCliente Then
            Linea("COPIA CLIENTE")
            DatosOrden(orden, If(trabajos, TrabajosVigentes(orden)), False)
        End If
        If copiaTaller Then
            Linea("COPIA TALLER")
            DatosOrden(orden, If(trabajos, TrabajosVigentes(orden)), True)
        End If
    End Sub
End Class

''' <summary>The client's receipt for picking up the finished order.</summary>
Public Class rptRetiraCompostura
    Inherits RptOrdenBase

    Public Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub

    Public Sub CargarDatos(orden As orden)
        Iniciar(orden, "CONSTANCIA DE RETIRO", "Retiro OT " & orden.nro_orden)
        DatosOrden(orden, TrabajosVigentes(orden), False)
        Linea("Retirado el " & Sesion.FechaHora.ToString("dd/MM/yyyy HH:mm") & ". Recibí conforme.", "",
              "Firma: ____________________   Aclaración: ____________________   DNI: ____________")
    End Sub
End Class

''' <summary>The label stuck on the product: order number, client, date and product.</summary>
Public Class rptEtiquetaOT
    Inherits ReporteBase

    Public Sub New()
        MyBase.New(Nothing)
    End Sub

    Public Sub CargarDatos(orden As orden)
        Items.Clear()
        DataSource = orden
        DocumentName = "Etiqueta OT " & orden.nro_orden
        Linea("OT Nº {Fields.nro_orden}", "{Fields.Cliente.ApeyNom}", "{Fields.fecha_hora:dd/MM/yyyy}", "{Fields.v_Productos}")
    End Sub
End Class

''' <summary>
''' The work order voucher; the project variants below share this one plain layout. With
''' vueltaAuto it adds the vehicle walk-around taken with the order.
''' </summary>
Public MustInherit Class RptOrdenTrabajo
    Inherits RptOrdenBase

    Protected Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub

    Public Sub CargarDatos(orden As orden, Optional vueltaAuto As Boolean = False)
        Iniciar(orden, "ORDEN DE TRABAJO", "OT " & orden.nro_orden)
        DatosOrden(orden, TrabajosVigentes(orden), False)
        If vueltaAuto AndAlso orden.vVehiculoEstado.id > 0 Then
            Linea("Vuelta al auto del {Fields.vVehiculoEstado.fecha_hora:dd/MM/yyyy HH:mm}     Vehículo: {Fields.Vehiculo.vChapaMarcaModelo}",
                  "  {Fields.vVehiculoEstado.observaciones}")
        End If
        Linea("", "Firma del cliente: ____________________")
    End Sub
End Class

Public Class rptOrdenTrabajoDalriBex
    Inherits RptOrdenTrabajo

    Public Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub
End Class

Public Class rptOrdenTrabajoNORTARIO
    Inherits RptOrdenTrabajo

    Public Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub
End Class

Public Class rptOrdenTrabajoSimpleClima
    Inherits RptOrdenTrabajo

    Public Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub
End Class

Public Class rptOrdenTrabajoEMEA5h
    Inherits RptOrdenTrabajo

    Public Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub
End Class
