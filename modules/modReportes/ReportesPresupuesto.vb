''' <summary>
''' The quote: its lines with their totals, in pesos or converted to dollars, and the tax layout
''' chosen. The project variants below share this one plain layout.
''' </summary>
Public MustInherit Class RptPresupuestoBase
    Inherits ReporteBase

    ''' <summary>
    ''' A null sesion is handed to ReporteBase, which falls back to ClsVariablesSesion.Instancia for
    ''' the branch header.
    ''' </summary>
    Protected Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub

    ''' <summary>
    ''' Iniciar clears any earlier items first, so calling this again on the same report rebuilds it
    ''' rather than appending to it.
    ''' </summary>
    Protected Sub DatosPresupuesto(p As presupuesto, vueltaAuto As Boolean, tipoIva As String, tipoMoneda As String)
        Iniciar(p, "PRESUPUESTO Nº {Fields.nro_presupuesto}", "Presupuesto " & p.nro_presupuesto)
        Linea("Fecha: {Fields.fechahora:dd/MM/yyyy}     Cliente: {Fields.Cliente.ApeyNom}")
        If p.vehiculo_id > 0 Then
            Linea("Vehículo: {Fields.vVehiculo}")
        ElseIf p.equipo_id > 0 Then
            Linea("Equipo: {Fields.vEquipo}")
        End If
        ' The dollar currency is looked up only when tipoMoneda is "DOLAR", matching the
        ' upper-cased name. If no currency matches, dolar stays Nothing and amounts are shown in
        ' pesos, with no currency name after "Total".
        Dim dolar = If(tipoMoneda = "DOLAR", ClsEnumerados.Instancia.lst_Moneda.Find(Function(m) m.nombre.ToUpper = "DOLAR"), Nothing)
        ' Lines marked "D" are left out. Each row's importe is the line total, converted through
        ' CotizarDePeso when a dollar currency was found.
        Dim filas = p.lstPresupuestoLinea.Where(Function(l) l.EstadoFila <> "D").Select(
            Function(l) New With {l.cantidad, l.descripcion, .importe = If(dolar Is Nothing, l.vTotalLinea, dolar.CotizarDePeso(l.vTotalLinea))}).ToList()
        Separador()
        ' The header uses the same widths as the row format (7, 54 and 12), so the titles sit
        ' above their columns.
        Tabla(String.Format("{0,7}  {1,-54} {2,12}", "Cant.", "Descripción", "Importe"), filas, "{Fields.cantidad,7:N2}  {Fields.descripcion,-54} {Fields.importe,12:N2}")
        Separador()
        ' The total adds the rows' importe values, which are already converted, and right-aligns
        ' the text in Ancho - 2 = 76 characters. For example, rows of 100 and 250.5 give "Total:
        ' 350.50", padded on the left.
        Linea(String.Format("{0," & (Ancho - 2) & "}", "Total" & If(dolar Is Nothing, "", " " & dolar.nombre) & ": " & filas.Sum(Function(f) CDec(f.importe)).ToString("N2")))
        If Not String.IsNullOrEmpty(tipoIva) Then Linea("Precios: " & tipoIva)
        ' The walk-around is printed only when it is requested and the quote's
        ' VehiculoEstadoPresupuesto carries a presupuesto_id.
        If vueltaAuto AndAlso p.VehiculoEstadoPresupuesto.presupuesto_id > 0 Then
            Linea("Vuelta al auto del {Fields.VehiculoEstadoPresupuesto.Vehiculo_estado.fecha_hora:dd/MM/yyyy HH:mm}",
                  "  {Fields.VehiculoEstadoPresupuesto.Vehiculo_estado.observaciones}")
        End If
        Linea("Observaciones: {Fields.observaciones}")
    End Sub
End Class

Public Class rptPresupuesto
    Inherits RptPresupuestoBase

    Public Sub New()
        MyBase.New(Nothing)
    End Sub

    ''' <summary>
    ''' No tax text and no currency are passed, so the quote is in pesos and has no "Precios:" line.
    ''' </summary>
    Public Sub CargarDatos(p As presupuesto, vueltaAuto As Boolean)
        DatosPresupuesto(p, vueltaAuto, "", "")
    End Sub
End Class

Public Class rptPresupuestoEME
    Inherits RptPresupuestoBase

    Public Sub New()
        MyBase.New(Nothing)
    End Sub

    Public Sub CargarDatos(p As presupuesto, tipoIva As String)
        DatosPresupuesto(p, False, tipoIva, "")
    End Sub
End Class

Public Class rptPresupuestoNORTARIO
    Inherits RptPresupuestoBase

    Public Sub New(sesion As ClsVariablesSesion)
        MyBase.New(sesion)
    End Sub

    ''' <summary>
    ''' Unless the caller says otherwise, the tax line reads "Precios: IVA INCLUIDO".
    ''' </summary>
    Public Sub CargarDatos(p As presupuesto, Optional Vueltalauto As Boolean = False, Optional tipoReporte As String = "IVA INCLUIDO")
        DatosPresupuesto(p, Vueltalauto, tipoReporte, "")
    End Sub
End Class

Public Class rptPresupuestoSimpleClimaNuevo
    Inherits RptPresupuestoBase

    Public Sub New()
        MyBase.New(Nothing)
    End Sub

    ''' <summary>
    ''' Among these variants, only this one passes a currency, so only it can print in dollars.
    ''' </summary>
    Public Sub CargarDatos(p As presupuesto, tipoIva As String, tipoMoneda As String)
        DatosPresupuesto(p, False, tipoIva, tipoMoneda)
    End Sub
End Class

Public Class subReportePresupuestoBrivilix
    Inherits RptPresupuestoBase

    Public Sub New()
        MyBase.New(Nothing)
    End Sub

    Public Sub CargarDatos(p As presupuesto)
        DatosPresupuesto(p, False, "", "")
    End Sub
End Class
