''' <summary>An entry of the access log: a form opened, an authorisation or a parameter used, by whom and when.</summary>
Partial Public Class log_acceso
    Inherits EntidadBase

    ''' <summary>FORMULARIO, AUTORIZACION or PARAMETRO.</summary>
    Public Property tipo As String = ""
    Public Property nombre As String = ""
    Public Property detalle As String = ""
    Public Property usuario_id As Integer
    Public Property sucursal_id As Integer
    Public Property fecha_hora As Date

    ''' <summary>
    ''' Records that the session's usuario reached the form (its Name), authorisation or parameter
    ''' (its text) given, with a detail; written on its own, outside any transaction.
    ''' </summary>
    Public Sub LoguearFormularioAutorizacionParametro(tipo As String, objeto As Object, detalle As String)
        Dim ses = ClsVariablesSesion.Instancia
        Me.tipo = tipo
        nombre = If(TypeOf objeto Is Control, DirectCast(objeto, Control).Name, Convert.ToString(objeto))
        Me.detalle = If(detalle, "")
        usuario_id = ses.Usuario.id
        sucursal_id = ses.Sucursal.id
        fecha_hora = ClsMain.FechaHora
        Insert(ses.getConn, Nothing)
    End Sub

End Class
