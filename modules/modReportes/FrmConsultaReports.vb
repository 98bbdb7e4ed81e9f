''' <summary>Shows a report in the viewer, whose buttons print it or save it as PDF.</summary>
Public Class FrmConsultaReports
    Inherits Form

    Public ReadOnly ReportViewer1 As New Telerik.ReportViewer.WinForms.ReportViewer With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Reportes"
        Size = New Size(820, 640)
        Controls.Add(ReportViewer1)
    End Sub
End Class
