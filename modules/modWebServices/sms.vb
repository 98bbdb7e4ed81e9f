''' <summary>
''' Sends one SMS through the gateway whose address is the parameter named, and returns the
''' gateway's JSON reply; a send counts only where its error_code is "202". Where the gateway
''' cannot be reached the reply is a JSON of the same form with the error.
''' </summary>
Friend Module PasarelaSms

    Friend Function Enviar(parametroUrl As String, proveedor As String, telefono As String, mensaje As String, puerto As String, codCliente As String) As String
        Dim url As String = parametro.GetValor(parametroUrl, "http://127.0.0.1:8092/", "Dirección de la pasarela de SMS de " & proveedor)
        Dim campos As New Specialized.NameValueCollection From {{"telefono", telefono}, {"mensaje", mensaje}, {"puerto", puerto}, {"cliente", codCliente}}
        Using wc As New WebClient With {.Encoding = Text.Encoding.UTF8}
            Try
                Return Text.Encoding.UTF8.GetString(wc.UploadValues(url.TrimEnd("/"c) & "/" & proveedor.ToLower & "/enviar", campos))
            Catch ex As WebException
                Return "{""error_code"":""-1"",""error"":" & Newtonsoft.Json.JsonConvert.ToString(ex.Message) & "}"
            End Try
        End Using
    End Function

End Module

Public Class sms_zentanix

    Public Shared Function EnviarMensaje(telefono As String, mensaje As String, puerto As String, codCliente As String) As String
        Return PasarelaSms.Enviar("URL SMS ZENTANIX", "ZENTANIX", telefono, mensaje, puerto, codCliente)
    End Function

End Class

Public Class sms_yugoo

    Public Shared Function EnviarMensaje(telefono As String, mensaje As String, puerto As String, codCliente As String) As String
        Return PasarelaSms.Enviar("URL SMS YUGOO", "YUGOO", telefono, mensaje, puerto, codCliente)
    End Function

End Class
