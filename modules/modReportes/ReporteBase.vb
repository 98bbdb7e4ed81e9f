''' <summary>
''' Base of the module's reports: the session's branch on top, then lines with the fields of the
''' report's row ("{Fields.nro_orden}") and tables with one line per item of a list.
''' </summary>
Public MustInherit Class ReporteBase
    Inherits Telerik.Reporting.Report

    Protected ReadOnly Sesion As ClsVariablesSesion
    Protected Const Ancho As Integer = 78

    Protected Sub New(sesion As ClsVariablesSesion)
        Me.Sesion = If(sesion, ClsVariablesSesion.Instancia)
    End Sub

    ''' <summary>Starts the report again on datos: its title line and the branch that prints it.</summary>
    Protected Sub Iniciar(datos As Object, titulo As String, nombreDocumento As String)
        Items.Clear()
        DataSource = datos
        DocumentName = nombreDocumento
        Dim suc = Sesion?.Sucursal
        If suc IsNot Nothing Then
            Dim tel = suc.Entidad?.telefono
            Linea(String.Join("   ", {suc.nombre, suc.Entidad?.direccion, If(String.IsNullOrEmpty(tel), "", "Tel. " & tel)}.Where(Function(t) Not String.IsNullOrEmpty(t))))
        End If
        Linea(titulo, New String("="c, Ancho))
    End Sub

    Protected Sub Linea(ParamArray textos() As String)
        For Each t In textos
            Items.Add(New Telerik.Reporting.TextBox With {.Value = t})
        Next
    End Sub

    Protected Sub Separador()
        Linea(New String("-"c, Ancho))
    End Sub

    ''' <summary>A table: its title (unless Nothing), then formatoFila once per item; nothing when empty.</summary>
    Protected Sub Tabla(titulo As String, filas As IEnumerable, formatoFila As String)
        Dim sr As New Telerik.Reporting.Report With {.DataSource = filas.Cast(Of Object).ToList()}
        If sr.DataSource.Count = 0 Then Return
        If titulo IsNot Nothing Then sr.Items.Add(New Telerik.Reporting.TextBox With {.Value = titulo})
        Dim detalle As New Telerik.Reporting.DetailSection
        detalle.Items.Add(New Telerik.Reporting.TextBox With {.Value = formatoFila})
        sr.Items.Add(detalle)
        Items.Add(New Telerik.Reporting.SubReport With {.ReportSource = New Telerik.Reporting.InstanceReportSource With {.ReportDocument = sr}})
    End Sub
End Class
