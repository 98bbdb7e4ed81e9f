' Stand-in for the photo web service that keeps the photos and PDFs of orders and quotes away from
' the database (an outside service that cannot be had here). It listens on http://127.0.0.1:PORT/
' only: PUT or POST /fotos/{id} stores the body as the photo of that foto id (a file {id}.bin in
' the folder given), GET /fotos/{id} returns it (404 when there is none).
' Start: mono FotosWS.exe PORT [folder]   (folder default: fotos_ws in the current folder)
Public Class Servidor

    Private ReadOnly escucha As New HttpListener
    Private ReadOnly carpeta As String

    Public Sub New(puerto As Integer, carpeta As String)
        Me.carpeta = carpeta
        Directory.CreateDirectory(carpeta)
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
            Dim m = Text.RegularExpressions.Regex.Match(ctx.Request.Url.AbsolutePath, "^/fotos/(\d+)$")
            If Not m.Success Then
                ctx.Response.StatusCode = 404
            Else
                Dim ruta = Path.Combine(carpeta, m.Groups(1).Value & ".bin")
                If ctx.Request.HttpMethod = "GET" Then
                    If File.Exists(ruta) Then
                        Dim datos = File.ReadAllBytes(ruta)
                        ctx.Response.ContentType = "application/octet-stream"
                        ctx.Response.OutputStream.Write(datos, 0, datos.Length)
                    Else
                        ctx.Response.StatusCode = 404
                    End If
                Else
                    Using fs = File.Create(ruta)
                        ctx.Request.InputStream.CopyTo(fs)
                    End Using
                End If
            End If
            ctx.Response.Close()
        End While
    End Sub

End Class

Public Module Programa

    Public Sub Main(args As String())
        If args.Length = 0 Then
            Console.WriteLine("Uso: FotosWS PUERTO [carpeta]")
            Return
        End If
        Dim srv As New Servidor(CInt(args(0)), If(args.Length > 1, args(1), "fotos_ws"))
        srv.Iniciar()
        Console.WriteLine("Servicio de fotos local en http://127.0.0.1:" & args(0) & "/  (Enter para terminar)")
        ' Without a console (started in the background) it runs until the process is ended.
        If Console.IsInputRedirected Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Console.ReadLine()
        srv.Detener()
    End Sub

End Module
