''' <summary>An operation that accounting rows and invoices hang from (tipo and number of the document, when it was recorded and when it took place).</summary>
Partial Public Class proceso
    Inherits EntidadBase

    Public Property tipo As String = ""
    Public Property nro As String = ""
    Public Property fechahora As Date
    Public Property fecha_operacion As Date
    Public Property usuario_id As Integer
    Public Property sucursal_id As Integer

    Public Sub New()
    End Sub

    ''' <summary>A new operation of that tipo and document number, by the session's usuario and sucursal, now.</summary>
    Public Sub New(tipoProceso As String, nroDocumento As Object)
        tipo = tipoProceso
        nro = Convert.ToString(nroDocumento)
        fechahora = ClsMain.FechaHora
        fecha_operacion = fechahora
        EstadoFila = "N"
        Dim ses = ClsVariablesSesion.Instancia
        If ses IsNot Nothing Then
            If ses.Usuario IsNot Nothing Then usuario_id = ses.Usuario.id
            If ses.Sucursal IsNot Nothing Then sucursal_id = ses.Sucursal.id
        End If
    End Sub

    Public Sub FillByproceso(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
