' Stand-in for Telerik Reporting (Telerik.Reporting, Telerik.Reporting.Processing): a plain
' renderer. A report is a list of items laid out as text lines from the report's own data: a
' TextBox's Value is literal text with embedded fields "{Fields.a.b}" (with an optional .NET
' alignment and format, "{Fields.importe,10:N2}") or an expression "=Fields.a.b"; a DetailSection
' repeats its items for each row of the report's DataSource; a SubReport lays out another report.
' The lines go to the viewer, to a PDF written here, or to a printer.
Namespace Telerik.Reporting

    Public MustInherit Class ReportItemBase
        Public Property Name As String

        Friend MustOverride Sub Componer(fila As Object, lineas As List(Of String))
    End Class

    Public Class TextBox
        Inherits ReportItemBase

        Public Property Value As String = ""

        Friend Overrides Sub Componer(fila As Object, lineas As List(Of String))
            lineas.AddRange(Evaluar(Value, fila).Replace(vbCr, "").Split(CChar(vbLf)))
        End Sub

        Private Shared Function Evaluar(texto As String, fila As Object) As String
            If texto.StartsWith("=Fields.") Then Return Convert.ToString(Campo(fila, texto.Substring(8)))
            Return Regex.Replace(texto, "\{Fields\.([\w.]+)([^}]*)\}",
                                 Function(m) String.Format("{0" & m.Groups(2).Value & "}", Campo(fila, m.Groups(1).Value)))
        End Function

        ''' <summary>Follows a path of property names from the row; a missing name is an error.</summary>
        Private Shared Function Campo(fila As Object, ruta As String) As Object
            For Each nombre In ruta.Split("."c)
                If fila Is Nothing Then Return Nothing
                Dim p = TypeDescriptor.GetProperties(fila).Find(nombre, True)
                If p Is Nothing Then Throw New ArgumentException("El campo '" & nombre & "' no existe en " & fila.GetType().Name)
                fila = p.GetValue(fila)
            Next
            Return fila
        End Function
    End Class

    Public Class DetailSection
        Inherits ReportItemBase

        Public ReadOnly Property Items As New List(Of ReportItemBase)

        Friend Overrides Sub Componer(fila As Object, lineas As List(Of String))
            For Each it In Items
                it.Componer(fila, lineas)
            Next
        End Sub
    End Class

    Public Class SubReport
        Inherits ReportItemBase

        Public Property ReportSource As ReportSource

        Friend Overrides Sub Componer(fila As Object, lineas As List(Of String))
            ' The nested report is laid out from its own DataSource and the parent row is ignored,
            ' and only an InstanceReportSource is handled, while Telerik accepts other report
            ' sources and can pass the parent's data to a subreport through its parameters.
            lineas.AddRange(DirectCast(ReportSource, InstanceReportSource).ReportDocument.ComponerLineas())
        End Sub
    End Class

    ''' <summary>
    ''' Items stack as text lines in list order, with no positions or sizes, whereas Telerik places
    ''' each report item by its location and size inside report sections.
    ''' </summary>
    Public Class Report
        Inherits ReportItemBase

        Public Property DataSource As Object
        Public Property DocumentName As String = ""
        Public ReadOnly Property Items As New List(Of ReportItemBase)

        ''' <summary>
        ''' Items outside a DetailSection are laid out once, against the first row; a DetailSection
        ''' once per row. A DataSource that is not a list is one row.
        ''' </summary>
        Friend Overrides Sub Componer(fila As Object, lineas As List(Of String))
            Dim filas As New List(Of Object)
            If TypeOf DataSource Is IEnumerable AndAlso Not TypeOf DataSource Is String Then
                filas.AddRange(DirectCast(DataSource, IEnumerable).Cast(Of Object))
            Else
                filas.Add(DataSource)
            End If
            For Each it In Items
                If TypeOf it Is DetailSection Then
                    filas.ForEach(Sub(f) it.Componer(f, lineas))
                Else
                    it.Componer(filas.FirstOrDefault(), lineas)
                End If
            Next
        End Sub

        Friend Function ComponerLineas() As List(Of String)
            Dim lineas As New List(Of String)
            Componer(Nothing, lineas)
            Return lineas
        End Function
    End Class

    Public MustInherit Class ReportSource
    End Class

    Public Class InstanceReportSource
        Inherits ReportSource

        Public Property ReportDocument As Report
    End Class
End Namespace

Namespace Telerik.Reporting.Processing

    Public Class RenderingResult
        Public Property DocumentBytes As Byte()
        Public Property DocumentName As String
        Public Property Extension As String
        Public Property MimeType As String
    End Class

    Public Class ReportProcessor
        Private Const LineasPorPagina As Integer = 62
        Private Const Columnas As Integer = 85

        ''' <summary>Only "PDF": A4 pages of Courier 10 text lines, long lines wrapped.</summary>
        Public Function RenderReport(format As String, reportSource As ReportSource, deviceInfo As Hashtable) As RenderingResult
            ' Only "PDF" is accepted here, and deviceInfo is never read, unlike Telerik's
            ' ReportProcessor, which renders several other formats and applies the rendering
            ' settings passed in that table.
            If Not String.Equals(format, "PDF", StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException("Formato no soportado: " & format)
            Dim rpt = DirectCast(reportSource, InstanceReportSource).ReportDocument
            Return New RenderingResult With {.DocumentBytes = EscribirPdf(Paginas(rpt)), .DocumentName = rpt.DocumentName,
                                             .Extension = "pdf", .MimeType = "application/pdf"}
        End Function

        ''' <summary>Prints the report's lines on the settings' printer, as many copies as they say.</summary>
        Public Sub PrintReport(reportSource As ReportSource, printerSettings As PrinterSettings)
            Dim rpt = DirectCast(reportSource, InstanceReportSource).ReportDocument
            Dim lineas = rpt.ComponerLineas()
            Dim siguiente = 0
            Using doc As New PrintDocument With {.PrinterSettings = printerSettings, .DocumentName = rpt.DocumentName},
                  fuente As New Font(FontFamily.GenericMonospace, 9)
                AddHandler doc.BeginPrint, Sub() siguiente = 0
                AddHandler doc.PrintPage,
                    Sub(s, e)
                        Dim y = e.MarginBounds.Top
                        Do While siguiente < lineas.Count AndAlso y + fuente.Height <= e.MarginBounds.Bottom
                            e.Graphics.DrawString(lineas(siguiente), fuente, Brushes.Black, e.MarginBounds.Left, y)
                            y += fuente.Height
                            siguiente += 1
                        Loop
                        e.HasMorePages = siguiente < lineas.Count
                    End Sub
                doc.Print()
            End Using
        End Sub

        Private Shared Function Paginas(rpt As Report) As List(Of List(Of String))
            Dim partidas As New List(Of String)
            For Each l In rpt.ComponerLineas()
                Do
                    partidas.Add(l.Substring(0, Math.Min(Columnas, l.Length)))
                    l = l.Substring(Math.Min(Columnas, l.Length))
                Loop While l.Length > 0
            Next
            Dim pags As New List(Of List(Of String))
            For i = 0 To Math.Max(partidas.Count - 1, 0) Step LineasPorPagina
                pags.Add(partidas.Skip(i).Take(LineasPorPagina).ToList())
            Next
            Return pags
        End Function

        ''' <summary>A PDF 1.4: catalog, page tree, font, then a content stream and a page per page.</summary>
        Private Shared Function EscribirPdf(pags As List(Of List(Of String))) As Byte()
            Dim ansi = Encoding.GetEncoding(1252)
            Dim ms As New MemoryStream
            Dim offsets As New List(Of Long)
            Dim escribir = Sub(t As String) ms.Write(ansi.GetBytes(t), 0, ansi.GetByteCount(t))
            Dim objeto = Sub(t As String)
                             offsets.Add(ms.Position)
                             escribir(offsets.Count & " 0 obj" & vbLf & t & vbLf & "endobj" & vbLf)
                         End Sub
            escribir("%PDF-1.4" & vbLf)
            Dim kids = String.Join(" ", Enumerable.Range(0, pags.Count).Select(Function(i) (5 + 2 * i) & " 0 R"))
            objeto("<< /Type /Catalog /Pages 2 0 R >>")
            objeto("<< /Type /Pages /Kids [" & kids & "] /Count " & pags.Count & " >>")
            objeto("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>")
            For Each pag In pags
                Dim sb As New StringBuilder("BT /F1 10 Tf 12 TL 40 800 Td" & vbLf)
                For Each l In pag
                    sb.Append("(" & l.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*" & vbLf)
                Next
                sb.Append("ET")
                objeto("<< /Length " & ansi.GetByteCount(sb.ToString()) & " >>" & vbLf & "stream" & vbLf & sb.ToString() & vbLf & "endstream")
                objeto("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & offsets.Count & " 0 R >>")
            Next
            Dim xref = ms.Position
            escribir("xref" & vbLf & "0 " & (offsets.Count + 1) & vbLf & "0000000000 65535 f" & vbCrLf)
            offsets.ForEach(Sub(o) escribir(o.ToString("D10") & " 00000 n" & vbCrLf))
            escribir("trailer" & vbLf & "<< /Size " & (offsets.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            Return ms.ToArray()
        End Function
    End Class
End Namespace

Namespace Telerik.ReportViewer.WinForms

    ''' <summary>Shows the report's lines, with buttons to print it and to save it as PDF.</summary>
    Public Class ReportViewer
        Inherits UserControl

        Private ReadOnly texto As New System.Windows.Forms.TextBox With {.Multiline = True, .ReadOnly = True, .WordWrap = False,
            .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}

        Public Property Report As Telerik.Reporting.Report

        Public Sub New()
            Dim barra As New ToolStrip With {.Dock = DockStyle.Top}
            barra.Items.Add("Imprimir", Nothing, Sub() Imprimir())
            barra.Items.Add("Guardar PDF", Nothing, Sub() GuardarPdf())
            Controls.Add(texto)
            Controls.Add(barra)
        End Sub

        Public Sub RefreshReport()
            texto.Lines = If(Report Is Nothing, {}, Report.ComponerLineas().ToArray())
        End Sub

        Private Sub Imprimir()
            Using dlg As New PrintDialog With {.UseEXDialog = True}
                If Report IsNot Nothing AndAlso dlg.ShowDialog(Me) = DialogResult.OK Then
                    Dim src As New Telerik.Reporting.InstanceReportSource With {.ReportDocument = Report}
                    Call New Telerik.Reporting.Processing.ReportProcessor().PrintReport(src, dlg.PrinterSettings)
                End If
            End Using
        End Sub

        Private Sub GuardarPdf()
            Using dlg As New SaveFileDialog With {.Filter = "PDF|*.pdf", .FileName = Report?.DocumentName & ".pdf"}
                If Report IsNot Nothing AndAlso dlg.ShowDialog(Me) = DialogResult.OK Then
                    Dim src As New Telerik.Reporting.InstanceReportSource With {.ReportDocument = Report}
                    File.WriteAllBytes(dlg.FileName, New Telerik.Reporting.Processing.ReportProcessor().RenderReport("PDF", src, Nothing).DocumentBytes)
                End If
            End Using
        End Sub
    End Class
End Namespace
