''' <summary>
''' Saves the photos (and PDFs) of orders and quotes: the foto rows and, where a foto carries a
''' file to keep (vArchivoAGuardar with the extras "PATH" and "NOMBRE"), that file in the folder;
''' with the photo web service on ("USA WEBSERVICE FOTOS" = 1) the bytes go to the service, not
''' into the row.
''' </summary>
Public Class ClsImagenFoto
    Inherits ClsMain

    Private Shared _PermiteImagen As Boolean

    ''' <summary>Whether the photo screens accept pictures besides PDF documents (set before opening them).</summary>
    Public Property PermiteImagen As Boolean
        Get
            Return _PermiteImagen
        End Get
        Set(value As Boolean)
            _PermiteImagen = value
        End Set
    End Property

    Public ReadOnly Property usaWSFotos As Boolean
        Get
            Return ClsFoto.UsaWebService()
        End Get
    End Property

    ''' <summary>The folder where the files of photos and vouchers are kept (parameter "CARPETA FOTOS").</summary>
    Public Shared ReadOnly Property PathAUtilizar As String
        Get
            Dim carpeta As String = parametro.GetValor("CARPETA FOTOS", Path.Combine(Path.GetTempPath(), "modServicios", "fotos"), "Carpeta donde se guardan los archivos de fotos y comprobantes")
            Directory.CreateDirectory(carpeta)
            Return carpeta
        End Get
    End Property

    ''' <summary>
    ''' Writes the marked photos of the list on the session's transaction: "N" inserted, "U"
    ''' updated, "D" deleted (and dropped from the list). False where any of them fails.
    ''' </summary>
    Public Function PersistirFotos(lst As List(Of foto)) As Boolean
        If lst Is Nothing Then Return True
        Dim ws = usaWSFotos
        Try
            For Each f In lst.ToList
                Select Case f.EstadoFila
                    Case "N", "U"
                        Dim bytes = f.foto
                        If ws Then f.foto = Nothing
                        f.InsertUpdate(getConn, gettrn)
                        f.foto = bytes
                        If ws AndAlso bytes IsNot Nothing Then ClsFoto.SetWsFoto(f)
                        GuardarArchivo(f)
                    Case "D"
                        If f.id > 0 Then f.Delete(getConn, gettrn)
                        lst.Remove(f)
                End Select
                f.EstadoFila = ""
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Sub GuardarArchivo(f As foto)
        Dim carpeta = CStr(f.getAdicional("PATH"))
        Dim nombre = CStr(f.getAdicional("NOMBRE"))
        If f.vArchivoAGuardar Is Nothing OrElse String.IsNullOrEmpty(carpeta) OrElse String.IsNullOrEmpty(nombre) Then Return
        Directory.CreateDirectory(carpeta)
        File.WriteAllBytes(Path.Combine(carpeta, nombre), f.vArchivoAGuardar)
    End Sub

End Class
