''' <summary>
''' Helpers the screens share: number padding, combo widths, images, numeric keys, progress
''' windows, the printer choice and the export of a grid to a spreadsheet file.
''' </summary>
Public Module FuncUtiles

    ''' <summary>A choice with a whole-number key, for combos (ValueMember "id", DisplayMember "valor").</summary>
    Public Class datoEntero
        Public Property id As Integer
        Public Property valor As String = ""
    End Class

    ''' <summary>A choice with a text key, for combos (ValueMember "id", DisplayMember "valor").</summary>
    Public Class datoCadena
        Public Property id As String = ""
        Public Property valor As String = ""

        Public Sub New(id As String, valor As String)
            Me.id = id
            Me.valor = valor
        End Sub
    End Class

    ''' <summary>Now, to the second (the session's clock).</summary>
    Public ReadOnly Property FechaHora As Date
        Get
            Return ClsMain.FechaHora
        End Get
    End Property

    ''' <summary>The value as text filled with caracter up to largo: on the left, or on the right when aIzquierda is False.</summary>
    Public Function CerosAIzq(valor As Object, largo As Integer, Optional caracter As String = "0", Optional aIzquierda As Boolean = True) As String
        Dim texto = If(valor Is Nothing, "", valor.ToString.Trim)
        Dim relleno = If(String.IsNullOrEmpty(caracter), "0"c, caracter(0))
        Return If(aIzquierda, texto.PadLeft(largo, relleno), texto.PadRight(largo, relleno))
    End Function

    Private Function AnchoTexto(texto As String, fuente As Font) As Integer
        Return TextRenderer.MeasureText(If(texto, ""), fuente).Width + SystemInformation.VerticalScrollBarWidth + 4
    End Function

    ''' <summary>Widens the combo's drop-down to its longest item.</summary>
    Public Sub cbxAjustaAncho(cbx As ComboBox)
        Dim ancho = cbx.Width
        For Each item In cbx.Items
            ancho = Math.Max(ancho, AnchoTexto(cbx.GetItemText(item), cbx.Font))
        Next
        cbx.DropDownWidth = ancho
    End Sub

    ''' <summary>Widens the drop-down of a drop-down list (RadDropDownList and kin) to its longest item.</summary>
    Public Sub cbxAjustaAnchoLista(lista As Object)
        Dim ancho As Integer = lista.Width
        For Each item In lista.Items
            ancho = Math.Max(ancho, AnchoTexto(CStr(item.Text), lista.Font))
        Next
        lista.DropDownListElement.DropDownWidth = ancho
    End Sub

    ''' <summary>The image stored in the bytes, or Nothing when there are none.</summary>
    Public Function Bytes2Image(bytes As Byte()) As Image
        If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
        Using ms As New IO.MemoryStream(bytes), img = Image.FromStream(ms)
            Return New Bitmap(img)
        End Using
    End Function

    ''' <summary>
    ''' The amount in the cost code the staff read and customers do not: two decimals, each digit
    ''' shifted to a letter (0 → D … 9 → M), the separator kept. 1500.56 gives "EIDD,IJ".
    ''' </summary>
    Public Function codJulioCesar(importe As Decimal) As String
        Return String.Concat(importe.ToString("0.00").Select(Function(c) If(Char.IsDigit(c), ChrW(AscW("D"c) + AscW(c) - AscW("0"c)), c)))
    End Function

    ''' <summary>
    ''' KeyPress filter of a numeric box: the key when it keeps the text a number with at most
    ''' decimales decimals (either "." or "," gives the decimal separator; "-" only first and only
    ''' when negativos), else Chr(0), which types nothing.
    ''' </summary>
    Public Function contDecimal(caja As Object, tecla As Char, negativos As Boolean, decimales As Integer) As Char
        If Char.IsControl(tecla) Then Return tecla
        Dim txt = TryCast(caja, TextBoxBase)
        Dim pos = If(txt Is Nothing, 0, txt.SelectionStart)
        Dim texto = If(txt Is Nothing, "", txt.Text.Remove(pos, txt.SelectionLength))
        Dim sep = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator(0)
        Dim iSep = texto.IndexOf(sep)
        If tecla = "."c OrElse tecla = ","c Then
            If decimales > 0 AndAlso iSep < 0 AndAlso texto.Length - pos <= decimales Then Return sep
        ElseIf tecla = "-"c Then
            If negativos AndAlso pos = 0 AndAlso Not texto.StartsWith("-") Then Return tecla
        ElseIf Char.IsDigit(tecla) Then
            If iSep < 0 OrElse pos <= iSep OrElse texto.Length - iSep - 1 < decimales Then Return tecla
        End If
        Return ChrW(0)
    End Function

    ''' <summary>The images side by side, separacion pixels apart (an empty 1×1 image when there are none).</summary>
    Public Function UnirImagenes(imagenes As IEnumerable, separacion As Integer) As Bitmap
        Dim lst = imagenes.OfType(Of Image).ToList
        If lst.Count = 0 Then Return New Bitmap(1, 1)
        Dim resultado As New Bitmap(lst.Sum(Function(i) i.Width) + separacion * (lst.Count - 1), lst.Max(Function(i) i.Height))
        Using g = Graphics.FromImage(resultado)
            Dim x = 0
            For Each img In lst
                g.DrawImage(img, x, (resultado.Height - img.Height) \ 2, img.Width, img.Height)
                x += img.Width + separacion
            Next
        End Using
        Return resultado
    End Function

    ''' <summary>A small window holding the label over the progress bar (not yet shown).</summary>
    Public Function FormularioProgreso(barra As ProgressBar, etiqueta As Label) As Form
        Dim f As New Form With {.Text = "Procesando...", .FormBorderStyle = FormBorderStyle.FixedToolWindow, .ControlBox = False,
            .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(380, 62), .ShowInTaskbar = False, .TopMost = True}
        etiqueta.SetBounds(10, 8, 360, 18)
        barra.SetBounds(10, 30, 360, 22)
        f.Controls.Add(etiqueta)
        f.Controls.Add(barra)
        Return f
    End Function

    ''' <summary>Shows a moving progress window from any thread (on the program's window thread) and returns it.</summary>
    Public Function CargarBarraDeProgreso() As Form
        Dim f As Form = Nothing
        Dim mostrar = Sub()
                          f = FormularioProgreso(New ProgressBar With {.Style = ProgressBarStyle.Marquee}, New Label With {.Text = "Procesando, aguarde por favor..."})
                          f.Show()
                      End Sub
        Dim principal = Application.OpenForms.Cast(Of Form).FirstOrDefault
        If principal IsNot Nothing AndAlso principal.InvokeRequired Then principal.Invoke(mostrar) Else mostrar()
        Return f
    End Function

    ''' <summary>Closes a window opened by CargarBarraDeProgreso, from any thread.</summary>
    Public Sub CerrarBarraDeProgreso(f As Form)
        If f Is Nothing OrElse f.IsDisposed Then Return
        If f.InvokeRequired Then f.Invoke(New MethodInvoker(AddressOf f.Close)) Else f.Close()
    End Sub

    ''' <summary>Lets the user choose a printer; returns its name, or the one given when cancelled.</summary>
    Public Function ConfigurarImpresora(impresora As String) As String
        Using dlg As New PrintDialog With {.UseEXDialog = True}
            If Not String.IsNullOrEmpty(impresora) Then dlg.PrinterSettings.PrinterName = impresora
            If dlg.ShowDialog() = DialogResult.OK Then Return dlg.PrinterSettings.PrinterName
        End Using
        Return impresora
    End Function

    ''' <summary>Asks for a file and writes the grid's visible columns and rows to it as a spreadsheet.</summary>
    Public Sub DataGridView2Excel(grilla As DataGridView, Optional nombre As String = "", Optional hoja As String = "", Optional titulo As String = "")
        Using dlg As New SaveFileDialog With {.Filter = "Hoja de cálculo XML 2003 (*.xml)|*.xml", .DefaultExt = "xml",
                                              .FileName = If(String.IsNullOrEmpty(nombre), "Exportacion", nombre) & ".xml"}
            If dlg.ShowDialog() <> DialogResult.OK Then Return
            GuardarGrillaExcel(grilla, dlg.FileName, hoja, titulo)
            MessageBox.Show("Se generó el archivo " & dlg.FileName, "Exportar", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the grid's visible text columns (in display order, headers first, after the title
    ''' when there is one) and visible rows to the file as a SpreadsheetML 2003 workbook, which
    ''' Excel and LibreOffice open. Numbers are written as numbers, everything else as shown.
    ''' </summary>
    Public Sub GuardarGrillaExcel(grilla As DataGridView, ruta As String, Optional hoja As String = "", Optional titulo As String = "")
        Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        Dim columnas = grilla.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible AndAlso Not TypeOf c Is DataGridViewImageColumn).OrderBy(Function(c) c.DisplayIndex).ToList
        Dim celda = Function(valor As Object, estilo As String)
                        Dim numero = TypeOf valor Is Decimal OrElse TypeOf valor Is Double OrElse TypeOf valor Is Single OrElse
                                     TypeOf valor Is Integer OrElse TypeOf valor Is Long OrElse TypeOf valor Is Short OrElse TypeOf valor Is Byte
                        Dim texto = If(numero, Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture), Convert.ToString(valor))
                        Dim c As New XElement(ss + "Cell", New XElement(ss + "Data", New XAttribute(ss + "Type", If(numero, "Number", "String")), texto))
                        If estilo IsNot Nothing Then c.Add(New XAttribute(ss + "StyleID", estilo))
                        Return c
                    End Function
        Dim tabla As New XElement(ss + "Table")
        If Not String.IsNullOrEmpty(titulo) Then tabla.Add(New XElement(ss + "Row", celda(titulo, "t")))
        tabla.Add(New XElement(ss + "Row", columnas.Select(Function(c) celda(c.HeaderText, "t"))))
        For Each fila As DataGridViewRow In grilla.Rows
            If fila.IsNewRow OrElse Not fila.Visible Then Continue For
            tabla.Add(New XElement(ss + "Row", columnas.Select(Function(c)
                                                                   Dim v = fila.Cells(c.Index).Value
                                                                   Return celda(If(TypeOf v Is ValueType AndAlso Not TypeOf v Is Date AndAlso Not TypeOf v Is Boolean, v, fila.Cells(c.Index).FormattedValue), Nothing)
                                                               End Function)))
        Next
        Dim nombreHoja = Text.RegularExpressions.Regex.Replace(If(String.IsNullOrEmpty(hoja), "Hoja1", hoja), "[\[\]:*?/\\]", "")
        Dim libro As New XDocument(New XProcessingInstruction("mso-application", "progid=""Excel.Sheet"""),
            New XElement(ss + "Workbook", New XAttribute(XNamespace.Xmlns + "ss", ss), New XAttribute("xmlns", ss.NamespaceName),
                New XElement(ss + "Styles", New XElement(ss + "Style", New XAttribute(ss + "ID", "t"), New XElement(ss + "Font", New XAttribute(ss + "Bold", "1")))),
                New XElement(ss + "Worksheet", New XAttribute(ss + "Name", Left(nombreHoja, 31)), tabla)))
        libro.Save(ruta)
    End Sub

End Module
