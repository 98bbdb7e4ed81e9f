''' <summary>
''' The texts of the SMS sent to clients, from templates kept as parametros: {0} stands for the
''' order number and {1} for the vehicle (plate, make and model).
''' </summary>
Public Class ClsMensajes

    ''' <summary>The text telling that the vehicle's order was supervised (ready to be collected).</summary>
    Public Function TextoMensajeOrdenTrabajoSupervisada(vehiculo As vehiculo) As String
        Dim plantilla = parametro.GetValor("MENSAJE SMS ORDEN SUPERVISADA", "Su vehiculo {1} ya esta listo para ser retirado.",
                                           "Texto del SMS de orden supervisada; {1} = vehículo.", ClsEnumerados.Acceso.Usuario, "SMS")
        Return String.Format(plantilla, "", DescripcionVehiculo(vehiculo))
    End Function

    ''' <summary>The text telling that the order was taken in.</summary>
    Public Function TextoMensajeOrdenTrabajoIngresada(orden As orden) As String
        Dim plantilla = parametro.GetValor("MENSAJE SMS ORDEN INGRESADA", "Se ingreso su orden de trabajo Nro {0} {1}.",
                                           "Texto del SMS de orden ingresada; {0} = nro de orden, {1} = vehículo.", ClsEnumerados.Acceso.Usuario, "SMS")
        Return String.Format(plantilla, orden.nro_orden, DescripcionVehiculo(If(orden.vehiculo_id > 0, orden.Vehiculo, Nothing)))
    End Function

    Private Shared Function DescripcionVehiculo(vehiculo As vehiculo) As String
        If vehiculo Is Nothing OrElse vehiculo.id = 0 Then Return ""
        Return vehiculo.vChapaMarcaModelo.Trim
    End Function

End Class
