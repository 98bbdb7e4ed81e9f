''' <summary>What the photo screens share: a foto's bytes, whether they are a PDF, a thumbnail, opening a copy.</summary>
Friend Module Utiles

    ''' <summary>The full bytes where they were brought (fotoReal), else the row's.</summary>
    Friend Function Bytes(f As foto) As Byte()
        If f.fotoReal IsNot Nothing AndAlso f.fotoReal.Length > 0 Then Return f.fotoReal
        Return f.foto
    End Function

    Friend Function EsPdf(datos As Byte()) As Boolean
        Return datos IsNot Nothing AndAlso datos.Length > 4 AndAlso Text.Encoding.ASCII.GetString(datos, 0, 4) = "%PDF"
    End Function

    ''' <summary>The picture of the bytes, or a drawn card with the text (for PDFs and what is not a picture).</summary>
    Friend Function Imagen(datos As Byte(), Optional ancho As Integer = 96) As Image
        If datos IsNot Nothing AndAlso Not EsPdf(datos) Then
            Try
                Return Image.FromStream(New MemoryStream(datos))
            Catch ex As ArgumentException
            End Try
        End If
        Dim bmp As New Bitmap(ancho, ancho)
        Using g = Graphics.FromImage(bmp), fuente As New Font(FontFamily.GenericSansSerif, ancho \ 5, FontStyle.Bold)
            g.Clear(Color.WhiteSmoke)
            g.DrawRectangle(Pens.Gray, 0, 0, ancho - 1, ancho - 1)
            Dim texto = If(EsPdf(datos), "PDF", "?")
            Dim medida = g.MeasureString(texto, fuente)
            g.DrawString(texto, fuente, Brushes.DarkRed, (ancho - medida.Width) / 2, (ancho - medida.Height) / 2)
        End Using
        Return bmp
    End Function

    ''' <summary>A new foto (state "N") from a file, to be kept in PathAUtilizar under its name.</summary>
    Friend Function FotoDeArchivo(ruta As String, observacion As String) As foto
        Dim datos = File.ReadAllBytes(ruta)
        Dim f As New foto With {.foto = datos, .fotoReal = datos, .vArchivoAGuardar = datos, .observacion = observacion, .EstadoFila = "N"}
        f.setAdicional("NOMBRE", Path.GetFileName(ruta))
        f.setAdicional("PATH", ClsImagenFoto.PathAUtilizar)
        Return f
    End Function

    Friend Function Filtro(soloPdf As Boolean) As String
        If soloPdf Then Return "Documentos PDF|*.pdf"
        Return "Imágenes y PDF|*.jpg;*.jpeg;*.png;*.bmp;*.gif;*.pdf|Todos los archivos|*.*"
    End Function

    ''' <summary>Writes the bytes to a temporary file and opens it with the system's program.</summary>
    Friend Sub AbrirCopia(datos As Byte(), nombre As String)
        Dim ruta = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & If(EsPdf(datos), ".pdf", ".jpg"))
        File.WriteAllBytes(ruta, datos)
        Process.Start(ruta)
    End Sub

    Friend Sub GuardarComo(datos As Byte(), dueño As IWin32Window)
        Using dlg As New SaveFileDialog With {.Filter = If(EsPdf(datos), "PDF|*.pdf", "Imagen|*.jpg;*.png;*.bmp|Todos|*.*")}
            If dlg.ShowDialog(dueño) = DialogResult.OK Then File.WriteAllBytes(dlg.FileName, datos)
        End Using
    End Sub

End Module
