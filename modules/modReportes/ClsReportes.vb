''' <summary>Reports to PDF bytes and straight to a printer.</summary>
Public Class ClsReportes

    ''' <summary>The report as a PDF; with guardarArchivo the bytes are also written to nombre in the temp folder.</summary>
    Public Shared Function ReporteToPDFBytes(reporte As Telerik.Reporting.Report, nombre As String, guardarArchivo As Boolean) As Byte()
        Dim fuente As New Telerik.Reporting.InstanceReportSource With {.ReportDocument = reporte}
        Dim bytes = New Telerik.Reporting.Processing.ReportProcessor().RenderReport("PDF", fuente, Nothing).DocumentBytes
        If guardarArchivo Then IO.File.WriteAllBytes(IO.Path.Combine(IO.Path.GetTempPath(), nombre), bytes)
        Return bytes
    End Function

    ''' <summary>Prints the report on the named printer, without preview; an unknown printer is an error.</summary>
    Public Shared Sub ImprimirDirecto(reporte As Telerik.Reporting.Report, impresora As String, copias As Integer)
        Dim ajustes As New PrinterSettings With {.PrinterName = impresora, .Copies = CShort(Math.Max(1, copias))}
        If Not ajustes.IsValid Then Throw New InvalidPrinterException(ajustes)
        Dim fuente As New Telerik.Reporting.InstanceReportSource With {.ReportDocument = reporte}
        Call New Telerik.Reporting.Processing.ReportProcessor().PrintReport(fuente, ajustes)
    End Sub
End Class
