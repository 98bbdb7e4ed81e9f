''' <summary>
''' A characteristic that can be set on orders, quotes and jobs (situations, indicators, quality
''' controls ...), by tipo. Its adicionales hold extra values such as "detalle" and "identificador".
''' </summary>
Partial Public Class caracteristica
    Inherits EntidadBase

    Public Property descripcion As String = ""
    Public Property tipo As String = ""
    Public Property grupo As String = ""
    Public Property orden As Integer
    Public Property color As String = ""
    Public Property imagen As Byte()
    ''' <summary>Days after which the characteristic is due (e.g. a shipment delay).</summary>
    Public Property recordatorio As Integer
    ''' <summary>Whether finishing it needs an extra authorisation.</summary>
    Public Property autorizacion As Boolean
    Public Property caracteristica_relacionada_id As Integer
    Public Property activa As Boolean = True

    ''' <summary>The key of the extra value that identifies a characteristic in code (e.g. "retorno").</summary>
    Public Shared ReadOnly Property vIdentificadorAdic As String
        Get
            Return "identificador"
        End Get
    End Property

    ''' <summary>The preset detail text of the characteristic (extra value "detalle").</summary>
    Public ReadOnly Property vDetalleAdic As String
        Get
            Return If(CStr(getAdicional("detalle")), "")
        End Get
    End Property

    ''' <summary>The part of tipo up to its first dot, dot included ("ORDEN." for "ORDEN.INDICADOR"); "" without a dot.</summary>
    Public ReadOnly Property vPrefijoTipo As String
        Get
            Dim i = tipo.IndexOf("."c)
            Return If(i < 0, "", tipo.Substring(0, i + 1))
        End Get
    End Property

    Public ReadOnly Property vTieneImagenOColor As Boolean
        Get
            Return (imagen IsNot Nothing AndAlso imagen.Length > 0) OrElse Not String.IsNullOrWhiteSpace(color)
        End Get
    End Property

    ''' <summary>Whether another characteristic names this one as its related one (it is set automatically).</summary>
    Public ReadOnly Property vEsCaracteristicaRelacionada As Boolean
        Get
            Return id > 0 AndAlso ClsEnumerados.Instancia.lstCaracteristica.Exists(Function(c) c.caracteristica_relacionada_id = id)
        End Get
    End Property

    Private _CaracteristicaRelacionada As caracteristica
    Public Property CaracteristicaRelacionada As caracteristica
        Get
            If _CaracteristicaRelacionada Is Nothing Then _CaracteristicaRelacionada = Uno(Of caracteristica)(caracteristica_relacionada_id)
            Return _CaracteristicaRelacionada
        End Get
        Set(value As caracteristica)
            _CaracteristicaRelacionada = value
            If value IsNot Nothing Then caracteristica_relacionada_id = value.id
        End Set
    End Property

    ''' <summary>
    ''' The characteristic's image for grids; without one, a 16x16 square of its color where
    ''' usarColor; without either, a blank 16x16 image where siempre, else Nothing.
    ''' </summary>
    Public Function vImagen(usarColor As Boolean, siempre As Boolean) As Image
        If imagen IsNot Nothing AndAlso imagen.Length > 0 Then
            Using ms As New IO.MemoryStream(imagen)
                Return New Bitmap(Image.FromStream(ms))
            End Using
        End If
        If Not usarColor OrElse String.IsNullOrWhiteSpace(color) Then Return If(siempre, New Bitmap(16, 16), Nothing)
        Dim bmp As New Bitmap(16, 16)
        Using g = Graphics.FromImage(bmp), pincel As New SolidBrush(ColorDe(color))
            g.FillRectangle(pincel, 0, 0, 16, 16)
        End Using
        Return bmp
    End Function

    ''' <summary>A color written as a name ("Red"), "#RRGGBB" or an ARGB number.</summary>
    Private Shared Function ColorDe(texto As String) As System.Drawing.Color
        Dim n As Integer
        If Integer.TryParse(texto.Trim, n) Then Return System.Drawing.Color.FromArgb(n Or &HFF000000)
        If texto.Trim.StartsWith("#") Then Return ColorTranslator.FromHtml(texto.Trim)
        Return System.Drawing.Color.FromName(texto.Trim)
    End Function

    ''' <summary>The id of the characteristic with that description and tipo; 0 where there is none.</summary>
    Public Shared Function getCaracteristicaId(descripcion As String, tipo As String) As Integer
        Return getCaracteristica(descripcion, tipo, False, False, False).id
    End Function

    ''' <summary>
    ''' The characteristic with that description and tipo (id 0 where there is none): only an active
    ''' one where soloActivas; from the cached list where desdeLista, else from the table; the
    ''' description matched with its case where distinguirMayusculas.
    ''' </summary>
    Public Shared Function getCaracteristica(descripcion As String, tipo As String, soloActivas As Boolean, desdeLista As Boolean, distinguirMayusculas As Boolean) As caracteristica
        Dim c As caracteristica
        If desdeLista Then
            Dim comp = If(distinguirMayusculas, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            c = ClsEnumerados.Instancia.lstCaracteristica.Find(Function(x) x.descripcion.Equals(descripcion, comp) AndAlso
                x.tipo.Equals(tipo, StringComparison.OrdinalIgnoreCase) AndAlso (x.activa OrElse Not soloActivas))
        Else
            Dim l = Lista(Of caracteristica)("WHERE t.descripcion = @p0 AND t.tipo = @p1 AND (t.activa = 1 OR @p2 = 0)" &
                If(distinguirMayusculas, " AND BINARY t.descripcion = @p0", "") & " ORDER BY t.id LIMIT 1", Conexion, descripcion, tipo, soloActivas)
            c = l.FirstOrDefault
        End If
        Return If(c, New caracteristica)
    End Function

    Public Sub FillBycaracteristica(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
