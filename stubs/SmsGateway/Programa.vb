' Stand-in for the SMS gateway the senders sms_zentanix and sms_yugoo talk to (an outside paid
' service that cannot be had here). It listens on http://127.0.0.1:PORT/ only, takes the message
' as the query or form fields telefono, mensaje, puerto and cliente, appends every message it is
' given to a file (one tab-separated line) and answers in the gateway's JSON form:
' {"error_code":"202", ...} when accepted, another code when the number or the text is missing.
' Start: mono SmsGateway.exe PORT [file]   (file default: sms_enviados.txt in the current folder)
Public Class Servidor

    Private ReadOnly escucha As New HttpListener
    Private ReadOnly archivo As String
    Private enviados As Integer

    Public Sub New(puerto As Integer, archivo As String)
        Me.archivo = archivo
        escucha.Prefixes.Add("http://127.0.0.1:" & puerto & "/")
    End Sub

    Public Sub Iniciar()
        escucha.Start()
        Dim hilo As New Threading.Thread(AddressOf Atender) With {.IsBackground = True}
        hilo.Start()
    End Sub

    Public Sub Detener()
        escucha.Close()
    End Sub

    Private Sub Atender()
        While escucha.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = escucha.GetContext()
            Catch ex As Exception
                Return
            End Try
            Dim campos = Web.HttpUtility.ParseQueryString(ctx.Request.Url.Query)
            If ctx.Request.HasEntityBody Then
                Using lector As New StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
                    campos.Add(Web.HttpUtility.ParseQueryString(lector.ReadToEnd()))
                End Using
            End If
            Dim tel = If(campos("telefono"), "")
            Dim msg = If(campos("mensaje"), "")
            Dim respuesta As String
            If Not Text.RegularExpressions.Regex.IsMatch(tel, "^\+?\d{6,15}$") Then
                respuesta = "{""error_code"":""400"",""error"":""Numero de telefono invalido""}"
            ElseIf msg.Trim = "" Then
                respuesta = "{""error_code"":""400"",""error"":""Mensaje vacio""}"
            Else
                SyncLock Me
                    enviados += 1
                    File.AppendAllText(archivo, String.Join(vbTab, Date.Now.ToString("s"), tel, campos("puerto"), campos("cliente"), msg.Replace(vbCr, " ").Replace(vbLf, " ")) & vbLf)
                    respuesta = "{""error_code"":""202"",""status"":""Accepted"",""id"":" & enviados & "}"
                End SyncLock
            End If
            Dim datos = Text.Encoding.UTF8.GetBytes(respuesta)
            ctx.Response.ContentType = "application/json"
            ctx.Response.OutputStream.Write(datos, 0, datos.Length)
            ctx.Response.Close()
        End While
    End Sub

End Class

Public Module Programa

    Public Sub Main(args As String())
        If args.Length = 0 Then
            Console.WriteLine("Uso: SmsGateway PUERTO [archivo]")
            Return
        End If
        Dim srv As New Servidor(CInt(args(0)), If(args.Length > 1, args(1), "sms_enviados.txt"))
        srv.Iniciar()
        Console.WriteLine("Pasarela SMS local en http://127.0.0.1:" & args(0) & "/  (Enter para terminar)")
        ' Without a console (started in the background) it runs until the process is ended.
        If Console.IsInputRedirected Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Console.ReadLine()
        srv.Detener()
    End Sub

End Module
