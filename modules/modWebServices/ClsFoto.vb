''' <summary>
''' Client of the photo web service, which keeps the bytes of photos and PDFs by foto id outside
''' the database. Its address is the parameter "URL WEBSERVICE FOTOS"; it is used when the
''' parameter "USA WEBSERVICE FOTOS" is 1.
''' </summary>
Public Class ClsFoto

    Public Shared Function UsaWebService() As Boolean
        Return Val(parametro.GetValor("USA WEBSERVICE FOTOS", "0", "Indica si guarda los comprobantes OT/PRESUPUESTO/RECIBO en el webService")) = 1
    End Function

    Private Shared Function Direccion(fotoId As Integer) As String
        Dim url As String = parametro.GetValor("URL WEBSERVICE FOTOS", "http://127.0.0.1:8091/", "Dirección del servicio web de fotos")
        Return url.TrimEnd("/"c) & "/fotos/" & fotoId
    End Function

    ''' <summary>Uploads the foto's bytes under its id (the row must be saved first).</summary>
    Public Shared Sub SetWsFoto(f As foto)
        If f.id = 0 Then Throw New ArgumentException("La foto debe estar guardada antes de subirla al servicio web.")
        Using wc As New WebClient
            wc.UploadData(Direccion(f.id), "PUT", If(f.foto, New Byte() {}))
        End Using
    End Sub

    ''' <summary>The stored bytes of the foto id, or Nothing where the service has none.</summary>
    Private Shared Function Descargar(fotoId As Integer) As Byte()
        Using wc As New WebClient
            Try
                Return wc.DownloadData(Direccion(fotoId))
            Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse AndAlso DirectCast(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound
                Return Nothing
            End Try
        End Using
    End Function

    ''' <summary>Fills fotoReal (and foto, where empty) with the full bytes: from the service when it is used, else from the row.</summary>
    Public Shared Sub GetWsFotoReal(f As foto)
        If UsaWebService() AndAlso f.id > 0 Then
            Dim datos = Descargar(f.id)
            If datos IsNot Nothing Then
                f.fotoReal = datos
                If f.foto Is Nothing OrElse f.foto.Length = 0 Then f.foto = datos
            End If
        ElseIf f.foto IsNot Nothing Then
            f.fotoReal = f.foto
        End If
    End Sub

    ''' <summary>Brings from the service the bytes of the saved photos of the list (only those without bytes, when soloFaltantes).</summary>
    Public Shared Sub GetWsFotos(lst As List(Of foto), soloFaltantes As Boolean)
        If lst Is Nothing OrElse Not UsaWebService() Then Return
        For Each f In lst.Where(Function(x) x.id > 0 AndAlso (Not soloFaltantes OrElse x.foto Is Nothing OrElse x.foto.Length = 0))
            GetWsFotoReal(f)
        Next
    End Sub

End Class
