' Extends the base budget class with line editing, report printing or mailing, and tracking of
' budget characteristics. AgregarLinea and QuitarLinea both act on the inherited current line,
' PresupuestoLinea, and on Presupuesto.lstPresupuestoLinea, asking the user for quantities through
' modal dialogs. The printing methods choose a report from the point-of-sale setting or from a PDF
' kept through the web service. IngresarTipoReporte supplies the VAT display mode, and also the
' currency when dollar-cost products are present. Opening or finishing a characteristic saves a
' presupuesto_caracteristica, plus a comunicacion_linea when communications are enabled, inside
' one transaction; getHistorialPresupuesto rebuilds a communication view from those records.
Imports modComunicacion.ClsComunicacion
Imports modEntities
Imports modReportes.ClsReportes
Imports modVentas.frmPresupuesto
Imports modStock
Imports System.IO
Imports modReportes

Imports modImagenes.ClsImagenFoto
Imports modEntities.cfg_Configuracion
Imports modStock.ClsProductoCantidad
Imports modEntities.ClsMain
Imports modEntities.ClsEnumerados
Imports modEntities.ClsVariablesSesion
Imports modReportes.ClsPDFPrinter
Imports System.Drawing.Printing


''' <summary>
''' Shares its name with its base, modVentas.ClsPresupuesto. Presupuesto and PresupuestoLinea are
''' used throughout but are not declared in this class.
''' </summary>
Public Class ClsPresupuesto
    Inherits modVentas.ClsPresupuesto
    ''' <summary>
    ''' No method here fills this list; CargarOTRecientes returns a list that a caller can store in
    ''' it.
    ''' </summary>
    Public Property lstOtRecientes As List(Of orden)

    Function sePuedeFacturar()
        Return True
    End Function

    ''' <summary>Busca un trabajo en el precio en base al código de barras de la etiqueta del producto físico.</summary>
    ''' <param name="texto">El código de barras a buscar.</param>
    Function getTrabajoPrecio(texto As String) As trabajo_precio
        ' Whitespace-only input returns Nothing without running a query.
        If texto.Trim.Length > 0 Then
            Dim listTrabajoPrecio As List(Of trabajo_precio) = trabajo_precio.FillListByFilter(getConn, texto:=texto)
            ' Only an unambiguous match is returned; zero matches or several matches both give
            ' Nothing.
            If listTrabajoPrecio.Count = 1 Then
                Return listTrabajoPrecio.First
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>Agrega una línea al presupuesto</summary>
    ''' <param name="tp">Trabajo a cargar. Si es nothing asume que es sólo producto.</param>
    ''' <param name="p">Producto a cargar. Si es nothing asume que es sólo trabajo.</param>   
    Overloads Sub AgregarLinea(Optional ByVal tp As trabajo_precio = Nothing, Optional ByVal p As producto = Nothing, Optional nroOrden As Integer = Nothing)
        ' Empty objects stand in for missing arguments so the id comparisons and assignments below
        ' have something to read; the later tp.id > 0 and p.id > 0 tests tell which side is real.
        If tp Is Nothing Then tp = New trabajo_precio
        If p Is Nothing Then p = New producto

        'ME FIJO A VER SI YA NO EXISTE UNA LINEA CARGADA IGUAL
        PresupuestoLinea = Nothing
        ' PresupuestoLinea has just been reset. A duplicate must match both ids and must not be
        ' marked "D", so a line fully removed by QuitarLinea is not found again.
        Dim lineaExistente As presupuesto_linea = Presupuesto.lstPresupuestoLinea.Find(Function(x) x.trabajo_precio_id = tp.id And x.producto_id = p.id And x.EstadoFila <> "D")

        ' Only a pending duplicate triggers the prompt; a non-pending duplicate falls through and
        ' a separate new line is added.
        If Not lineaExistente Is Nothing AndAlso lineaExistente.vPendiente Then
            ' IIf evaluates both branches, so both descriptions are read; the work description is
            ' shown when the line has a price id, otherwise the product description.
            Dim detProd As Object = IIf(lineaExistente.trabajo_precio_id > 0, lineaExistente.vTrabajoDescripcion, lineaExistente.vProductoDescripcion)
            Dim desc As Decimal = lineaExistente.vDescuentoUnitario
            Dim vDesc As String = ""
            ' The bonus text appears only for a non-zero unit discount and is formatted as
            ' currency in the current culture.
            If Not desc = 0 Then
                vDesc = $" (Bonif: {String.Format("{0:c}", desc)})"
            End If
            Dim f As New modFunciones.FrmConfirmar("Ya existe una línea cargada para: " & detProd & vDesc & ". ¿Desea incrementar en 1 su cantidad?", lineaExistente.cantidad & " " & lineaExistente.descripcion, MessageBoxButtons.YesNoCancel, MessageBoxDefaultButton.Button1, False, False)
            modEstilos.ClsEstilo.AplicarEstilo(f, ClsVariablesSesion.Instancia)

            ' Yes bumps the existing line and returns. Cancel returns with nothing added. No is
            ' not handled here, so it falls through and adds a second line with the same ids.
            Select Case f.ShowDialog()
                Case DialogResult.Yes
                    PresupuestoLinea = lineaExistente
                    PresupuestoLinea.cantidad += 1
                    ' descuento holds the line total, so it is rescaled: a unit discount of 5 with
                    ' the quantity going from 2 to 3 gives 15.
                    PresupuestoLinea.descuento = desc * PresupuestoLinea.cantidad
                    Exit Sub
                Case DialogResult.Cancel

                    Exit Sub
            End Select
        End If

        With PresupuestoLinea
            .trabajo_precio_id = tp.id
            .TrabajoPrecio = tp
            .producto_id = p.id
            .Producto = p

            ' Work lines take the work description; product-only lines take the product's original
            ' description.
            Dim detProd As Object = IIf(tp.id > 0, .vTrabajoDescripcion, .vDescripcionOriginal)
            .descripcion = detProd

            'Si la cantidad ya fue cargada (viene por parámetro el precio, posiblemente desde un listado de precio) no la vuelvo a pedir.
            If .cantidad = 0 Then
                ' Integer entry ("I") is the default. Decimal entry ("D") is allowed only for a
                ' pure product that is not stock-controlled, and only when decimal quantities are
                ' enabled.
                Dim decOCantIntLetraCarac As String = "I"
                If tp.id = 0 AndAlso Not p.es_producto_stk AndAlso UsaProductoCantidadDecimales Then
                    decOCantIntLetraCarac = "D"
                End If
                'Agregamos cantidad:
                Dim FrmIngcant As New modFunciones.FrmIngresar("Cantidad a agregar para: " & detProd & ".", "Cantidad", 1, decOCantIntLetraCarac, 0, True, True)
                modEstilos.ClsEstilo.AplicarEstilo(FrmIngcant, ClsVariablesSesion.Instancia)
                ' Cancelling here leaves without adding, although the ids and description set
                ' above stay on PresupuestoLinea.
                If FrmIngcant.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                ' The dialog returns the entered value in Tag, and it is converted implicitly to
                ' the quantity.
                .cantidad = FrmIngcant.Tag
            End If

            ' A work price takes precedence and brings its own currency. A product-only line uses
            ' the sale price with currency id 1. If neither id is real, price and currency are
            ' left as they are.
            If tp.id > 0 Then
                .moneda_id = tp.moneda_id
                .precio = tp.precio
            ElseIf p.id > 0 Then
                .moneda_id = 1
                .precio = p.vPrecioVta
            End If

            ' When no order number is passed, nroOrden is the Integer default of 0, and that value
            ' is stored.
            .setAdicional("nro_orden", nroOrden)

            ' Only the new-line path reaches this append; the increment path exits earlier.
            Presupuesto.lstPresupuestoLinea.Add(PresupuestoLinea)
        End With
    End Sub

    ''' <summary>Busca las ot de un vehiculo que esten a menos de 6 meses (parametrizable)</summary>
    Function CargarOTRecientes(vehiculoId As Integer) As List(Of orden)
        ' The setting comes back as text, defaulting to "6" months, and CInt converts it before
        ' the order query.
        Dim meses = parametro.GetValor("MESES ALERTA OT ANTERIORES", "6", "Mmeses anteriores a buscar las OT de un vehiculo cuando estan haciendo un presupuesto para avisar que tiene una OT")
        Return orden.FillListByVehiculoAnterioresA(vehiculoId, CInt(meses))
    End Function

    Function QuitarLinea() As Boolean
        ' Acts on the current PresupuestoLinea, which the caller must already have selected.
        Dim pl = PresupuestoLinea
        Dim detProd As Object = IIf(pl.trabajo_precio_id > 0, pl.vTrabajoDescripcion, pl.vProductoDescripcion)

        Dim cant As Decimal = 0
        ' Stock products and work lines ask through the shared getCantidad prompt. Other products
        ' use FrmIngresar, prefilled with the whole current quantity and decimal when that is
        ' enabled.
        If pl.Producto.es_producto_stk Or pl.trabajo_precio_id > 0 Then
            cant = modVentas.ClsFacturaVta.getCantidad(pl.cantidad, "Quitar", "Indique cuántas unidades de la línea desea quitar")
        Else
            Dim decOCantIntLetraCarac As String = "I"
            If UsaProductoCantidadDecimales Then
                decOCantIntLetraCarac = "D"
            End If
            Dim FrmIngcant As New modFunciones.FrmIngresar("Cantidad de líneas a quitar para: " & detProd & ".", "Cantidad", pl.cantidad, decOCantIntLetraCarac, 0, True, True)
            modEstilos.ClsEstilo.AplicarEstilo(FrmIngcant, ClsVariablesSesion.Instancia)
            ' A cancelled dialog leaves cant at 0, so the method returns False and nothing
            ' changes.
            If FrmIngcant.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                cant = FrmIngcant.Tag
            End If
        End If

        ' Example: removing 2 of 5 with a unit discount of 3 leaves quantity 3 and descuento 9.
        ' Reaching zero keeps the line in the list marked "D" rather than removing it.
        If cant > 0 Then
            With pl
                ' The unit discount is read before the quantity changes, so the new total is based
                ' on the per-unit value of the original line.
                Dim desc = PresupuestoLinea.vDescuentoUnitario
                PresupuestoLinea.cantidad -= cant
                PresupuestoLinea.descuento = desc * PresupuestoLinea.cantidad
                If .cantidad = 0 Then
                    .EstadoFila = "D"   'Si saco todos la línea entera
                End If
                Return True
            End With
        Else
            pl = Nothing
            Return False
        End If
    End Function


    Function SePuedeModificarLinea() As Boolean
        ' Lines that are no longer pending are locked; the message says they were already moved
        ' into a work order.
        If Not PresupuestoLinea.vPendiente Then
            MessageBox.Show("No se puede modificar la línea porque ya se la ha agregado a una orden de trabajo.")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads the report with the chosen VAT mode and passes it to the base class to produce and
    ''' upload the PDF, returning the resulting foto.
    ''' </summary>
    Protected Overloads Function SubirPDFPresupuesto(Optional ByVal tipoReporte As String = "IVA INCUIDO") As foto
        Dim repNortario = New rptPresupuestoNORTARIO(ClsVariablesSesion.Instancia)
        repNortario.CargarDatos(Presupuesto, Nothing, tipoReporte)
        Return MyBase.SubirPDFPresupuesto(repNortario)
    End Function

    ''' <summary>
    ''' Thin pass-throughs that expose the base class's protected PDF and mail helpers to this
    ''' class.
    ''' </summary>
    Protected Overloads Function ObtenerPDFPresupuesto() As foto
        Return MyBase.ObtenerPDFPresupuesto()
    End Function

    Protected Overloads Sub MostrarPDFPresupuesto(fot As foto)
        MyBase.MostrarPDFPresupuesto(fot)
    End Sub
    ''' <summary>
    ''' Follows one of three routes: a PDF stored through the web service, a report opened directly
    ''' in the viewer, or an e-mail of the report.
    ''' </summary>
    Sub ImprimirPresupuesto(Optional enviarPorMail As Boolean = False, Optional ByVal reImprimiendo As Boolean = False,
                 Optional ByVal imprimir As Boolean = True, Optional ByVal tipoReporte As String = "IVA INCLUIDO", Optional tipoMoneda As String = "PESOS")
        Dim FrmRep As New FrmConsultaReports
        Dim R = Nothing, fot As foto = Nothing
        If Not enviarPorMail Then

            ' The setting text is converted implicitly for the comparison with 1. When it is on, a
            ' first print uploads a new PDF and a reprint fetches the stored one.
            If 1 = parametro.GetValor("USA WEBSERVICE FOTOS", "0", "Indica si guarda los comprobantes OT/PRESUPUESTO/RECIBO en el webService") Then
                If Not reImprimiendo Then
                    fot = SubirPDFPresupuesto(tipoReporte)
                Else
                    fot = ObtenerPDFPresupuesto()
                End If
                ' If the fetch, or the first upload, yields nothing, one more upload is attempted.
                If fot Is Nothing Then
                    fot = SubirPDFPresupuesto(tipoReporte)
                End If

            Else
                Dim tipoReporteAUX = tipoReporte
                ' A reprint asks for the VAT mode again; a blank answer, as returned on cancel,
                ' aborts the whole print.
                If reImprimiendo Then

                    Dim ConTipoIva = ""
                    tipoReporteAUX = IngresarTipoReporte(Nothing, ConTipoIva)
                    If String.IsNullOrWhiteSpace(tipoReporteAUX) Then
                        Exit Sub
                    End If

                End If
                Dim repNortario As New rptPresupuestoNORTARIO(ClsVariablesSesion.Instancia)
                repNortario.CargarDatos(Presupuesto, Nothing, tipoReporteAUX) 'X AHORA NUNCA VUELTA AL AUTO.
                R = repNortario
            End If
            ' R is set only on the direct-report route and fot only on the web-service route, so
            ' at most one of the two is non-null here.
            If imprimir Then
                If R IsNot Nothing Then
                    FrmRep.ReportViewer1.Report = R
                    FrmRep.ReportViewer1.RefreshReport()
                    FrmRep.Show()
                ElseIf fot IsNot Nothing Then
                    ' Offered only on a reprint when a vehicle-state record is tied to this
                    ' budget. On Yes, the walk-around variant (second argument True) is rendered
                    ' to a new in-memory PDF and shown; this method does not upload it.
                    If reImprimiendo AndAlso Presupuesto.VehiculoEstadoPresupuesto.presupuesto_id > 0 Then
                        If MessageBox.Show("¿Desea visualizar la Vuelta Al Auto?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                            Dim repVAA = New rptPresupuestoNORTARIO(ClsVariablesSesion.Instancia)
                            repVAA.CargarDatos(Presupuesto, True, "IVA INCLUIDO")
                            Dim archNom As String = $"PRES-VUELTAAUTO {Presupuesto.nro_presupuesto}.pdf"
                            fot = New foto With {.EstadoFila = "N"}
                            fot.setAdicional("NOMBRE", archNom)
                            fot.setAdicional("PATH", PathAUtilizar)
                            ' The rendered bytes are copied into foto and fotoReal so the viewer
                            ' has content to display.
                            fot.vArchivoAGuardar = ReporteToPDFBytes(repVAA, archNom, False)
                            fot.foto = fot.vArchivoAGuardar
                            fot.fotoReal = fot.foto
                            fot.presupuesto_id = Presupuesto.id
                            MostrarPDFPresupuesto(fot)
                        Else
                            MostrarPDFPresupuesto(fot)
                        End If
                    Else
                        MostrarPDFPresupuesto(fot)
                    End If
                Else
                    MessageBox.Show("No se pudo generar el reporte del comprobante.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End If
            End If
        Else
            ' The mail route ignores reImprimiendo and imprimir and always renders with the given
            ' tipoReporte.
            Dim resp = MessageBox.Show("¿Está seguro de que desea enviar el comprobante por mail?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)
            If resp = DialogResult.Yes Then
                Dim lstReportes As New List(Of Telerik.Reporting.Report)
                Dim repNortario As New rptPresupuestoNORTARIO(ClsVariablesSesion.Instancia)
                repNortario.CargarDatos(Presupuesto, tipoReporte:=tipoReporte)   'X AHORA NUNCA VUELTA AL AUTO.
                lstReportes.Add(repNortario)
                Dim enviado As Boolean
                ' The mail-sent characteristic is recorded only when enviado is True after this
                ' call.
                modEntidad.ClsCampaniaComunicacion.EnviarPlantilla(Presupuesto.entidad_id, "PRESUPUESTO", lstReportes, enviado)
                If enviado Then
                    ActualizarCaracteristicaEnvioMail(Presupuesto.id)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses the report from the point of sale's configured name. A blank setting uses the simple
    ''' report and asks for the VAT mode and currency.
    ''' </summary>
    Sub ImprimirPresupuestoEquipo(ByRef frmSender As Form, Optional enviarPorMail As Boolean = False, Optional ByVal mostrarImportes As Boolean = True)
        Dim FrmRep As New FrmConsultaReports
        ' This flag matters only to the configured branch, where just one report type uses it.
        Dim preguntaTipoIVA = Param_PREGUNTA_IVA_EN_COMPROBANTE_PRESUPUESTO

        Dim R = Nothing
        Dim ptoConfig As String = Presupuesto.PuntoVenta.vComprobantePresupuestoAdic

        If String.IsNullOrWhiteSpace(ptoConfig) Then
            R = New rptPresupuestoSimpleClimaNuevo()

            Dim ConTipoIva = ""
            Dim ConTipoMoneda = ""

            ' ConTipoMoneda is filled through the ByRef argument. A cancelled dialog leaves it
            ' blank and returns a blank VAT mode, and the report is still loaded.
            ConTipoIva = IngresarTipoReporte(Presupuesto, ConTipoMoneda)

            R.CargarDatos(Presupuesto, ConTipoIva, ConTipoMoneda)
        Else


            R = getReportePresupuesto(ptoConfig, preguntaTipoIVA)

        End If
        If R IsNot Nothing Then
            If Not enviarPorMail Then
                ' The viewer becomes a child of the sender's MDI parent, so it opens inside the
                ' same container.
                FrmRep.MdiParent = frmSender.MdiParent
                With FrmRep
                    .ReportViewer1.Report = R
                    .ReportViewer1.RefreshReport()
                    .Show()
                End With

            Else
                Dim resp = MessageBox.Show("¿Está seguro de que desea enviar el comprobante por mail?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)
                If resp = DialogResult.Yes Then
                    Dim lstReportes As New List(Of Telerik.Reporting.Report)
                    lstReportes.Add(R)
                    Dim enviado As Boolean
                    modEntidad.ClsCampaniaComunicacion.EnviarPlantilla(Presupuesto.entidad_id, "PRESUPUESTO", lstReportes, enviado)
                    If enviado Then
                        ActualizarCaracteristicaEnvioMail(Presupuesto.id)
                    End If

                End If
            End If

        Else
            MessageBox.Show("No se pudo generar el reporte del comprobante.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If


    End Sub

    ''' <summary>
    ''' Maps a configured name to a report class; any unrecognised name falls back to the generic
    ''' rptPresupuesto. The return type is Object because the reports are of different types.
    ''' </summary>
    Private Function getReportePresupuesto(ByVal nombrePresupuestoConfigurado As String, Optional ByVal preguntaTipoIVA As Boolean = False) As Object
        Select Case nombrePresupuestoConfigurado
            Case "PRESUPUESTO BRIVILIX"
                Dim repBrivilix = New subReportePresupuestoBrivilix()
                repBrivilix.CargarDatos(Presupuesto)
                Return repBrivilix
            Case "PRESUPUESTO EME"
                Dim repEme = New rptPresupuestoEME()
                Dim ConTipoIva = ""
                ' Only this option makes the VAT question depend on preguntaTipoIVA; the others
                ' either use a fixed mode or always ask.
                If preguntaTipoIVA Then
                    Dim ConTipoMoneda = ""
                    ConTipoIva = IngresarTipoReporte(Nothing, ConTipoMoneda)
                End If
                repEme.CargarDatos(Presupuesto, ConTipoIva)
                Return repEme
            Case "PRESUPUESTO NORTARIO"
                Dim repNortario = New rptPresupuestoNORTARIO(ClsVariablesSesion.Instancia)
                repNortario.CargarDatos(Presupuesto, Vueltalauto:=False, tipoReporte:="IVA INCLUIDO")   'X AHORA NUNCA VUELTA AL AUTO.
                Return repNortario
            Case "PRESUPUESTO SIMPLE CLIMA"
                Dim repSimpleClima = New rptPresupuestoSimpleClimaNuevo()

                Dim ConTipoIva = ""
                Dim ConTipoMoneda = ""

                ConTipoIva = IngresarTipoReporte(Presupuesto, ConTipoMoneda)

                repSimpleClima.CargarDatos(Presupuesto, ConTipoIva, ConTipoMoneda)
                Return repSimpleClima
            Case Else
                Dim repot = New rptPresupuesto
                repot.CargarDatos(Presupuesto, False)
                Return repot
        End Select
    End Function
    Protected Overloads Sub ActualizarCaracteristicaEnvioMail(PresupuestoId As Integer)
        MyBase.ActualizarCaracteristicaEnvioMail(PresupuestoId)
    End Sub
    ''' <summary>
    ''' The setting is a comma-separated list of rubro ids. With "12,abc,30", "abc" is skipped, and
    ''' a product whose rubro is 30 or has 12 among its parent rubros returns True. An empty setting
    ''' returns False.
    ''' </summary>
    Shared Function ProductoModificable(ByVal Producto As producto) As Boolean
        Dim Rubros = parametro.GetValor("RUBROS PRODUCTOS MODIFICABLES", "", "Los productos que pertenezcan a estos rubros (o sus hijos) podrán modificarse su descripción y precio en un presupuesto. Separados por comas.", modEntities.ClsEnumerados.Acceso.Publico, "SISTEMA")
        If Rubros.Trim.Length > 0 Then
            Dim cListAux() As String = Rubros.Split(",")
            For i As Integer = 0 To cListAux.Length - 1
                If IsNumeric(cListAux(i)) Then
                    If Producto.rubro_id = cListAux(i) OrElse Producto.Rubro.RubrosPadres.Exists(Function(x) x.id = cListAux(i)) Then
                        Return True
                    End If
                End If
            Next

        End If

        Return False
    End Function

    ''' <summary>
    ''' Closes a characteristic: it asks for a reason, then stamps the end time, the user and the
    ''' observation. With persistir False only the object changes and True is returned without a
    ''' message. Otherwise the change is saved in a transaction.
    ''' </summary>
    Function FinalizarCaracteristicaPresupuesto(ByVal presupuestoCaracteristica As presupuesto_caracteristica, Optional texto As String = "Indique el motivo", Optional persistir As Boolean = True) As Boolean

        Dim f As Form = New modFunciones.FrmIngresar(texto, presupuestoCaracteristica.Caracteristica.descripcion, "", "V", 0, True, True)
        modEstilos.ClsEstilo.AplicarEstilo(f, ClsVariablesSesion.Instancia)
        If f.ShowDialog = DialogResult.OK Then
            With presupuestoCaracteristica
                .fin = FechaHora
                .usuario_fin_id = ClsVariablesSesion.Instancia.Usuario.id
                .observacion_fin = f.Tag
                If persistir Then

                    Dim cl As New comunicacion_linea

                    ' When the setting is off, cl keeps its initial comunicacion_id, and the
                    ' insert below runs only when that id is above zero.
                    If CBool(parametro.GetValor("USA COMUNICACIONES", "0", "Si el sistema utiliza o no comunicaciones en los procesos.", modEntities.ClsEnumerados.Acceso.Publico, "INTERNO")) Then
                        cl.comunicacion_id = .Presupuesto.Comunicacion_linea.comunicacion_id
                        cl.entidad_id = .usuario_fin_id
                        cl.fechahora = .fin
                        ' The motive is looked up as "FINALIZA " plus the characteristic type,
                        ' under the PRESUPUESTO motive; a type T gives "FINALIZA T".
                        cl.motivo_id = motivo.getMotivoId("FINALIZA " & .Caracteristica.tipo, motivo.getMotivoId("PRESUPUESTO", 0, ""), "INTERNA")
                        cl.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                        cl.valoracion = "MUY BUENA"
                        cl.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                        cl.observaciones = "*" & .Caracteristica.descripcion.Trim & "*" & vbNewLine & vbNewLine & "Detalle: " & .observacion_fin.Trim
                    End If
                    Dim rta = False
                    ' The update and the communication insert share one transaction. Any exception
                    ' rolls both back, shows the error, and the method then returns False.
                    IniciarTrn()
                    Try
                        .Update(getConn, gettrn)
                        If cl.comunicacion_id > 0 Then cl.Insert(getConn, gettrn)
                        gettrn.Commit()
                        rta = True
                    Catch ex As Exception
                        gettrn.Rollback()
                        MessageBox.Show("Ha ocurrido un error." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                    If rta Then
                        MessageBox.Show("Los datos se han guardado correctamente.", "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Return True
                    End If
                Else
                    Return True
                End If
            End With

        End If
        Return False
    End Function
    ''' <summary>
    ''' Counterpart that opens a characteristic. It always persists, inserts a new record rather
    ''' than updating one, and names the motive by the type alone.
    ''' </summary>
    Public Function PersistirPresupuestoSituacion(Caracteristica As caracteristica, Optional texto As String = "Indique el motivo") As Boolean
        Dim f As Form = New modFunciones.FrmIngresar(texto, Caracteristica.descripcion, "", "V", 0, True, True)
        modEstilos.ClsEstilo.AplicarEstilo(f, ClsVariablesSesion.Instancia)
        If f.ShowDialog = DialogResult.OK Then
            Dim presupCaract As New presupuesto_caracteristica
            With presupCaract
                .caracteristica_id = Caracteristica.id
                .presupuesto_id = Presupuesto.id
                .inicio = FechaHora
                .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                .observacion_inicio = f.Tag

                Dim cl As New comunicacion_linea

                If CBool(parametro.GetValor("USA COMUNICACIONES", "0", "Si el sistema utiliza o no comunicaciones en los procesos.", modEntities.ClsEnumerados.Acceso.Publico, "INTERNO")) Then
                    cl.comunicacion_id = .Presupuesto.Comunicacion_linea.comunicacion_id
                    cl.entidad_id = .usuario_inicio_id
                    cl.fechahora = .inicio
                    cl.motivo_id = motivo.getMotivoId(.Caracteristica.tipo, motivo.getMotivoId("PRESUPUESTO", 0, ""), "INTERNA")
                    cl.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                    cl.valoracion = "MUY BUENA"
                    cl.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                    cl.observaciones = "*" & .Caracteristica.descripcion.Trim & "*" & vbNewLine & vbNewLine & "Detalle: " & .observacion_inicio.Trim
                End If
                Dim rta = False
                IniciarTrn()
                Try
                    .Insert(getConn, gettrn)
                    If cl.comunicacion_id > 0 Then cl.Insert(getConn, gettrn)
                    gettrn.Commit()
                    rta = True
                Catch ex As Exception
                    gettrn.Rollback()
                    MessageBox.Show("Ha ocurrido un error." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
                If rta Then
                    MessageBox.Show("Los datos se han guardado correctamente.", "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return True
                End If

            End With
        End If
        Return False
    End Function

    ''' <summary>
    ''' Passes the date range straight to the presupuesto query; the local list is never filled.
    ''' </summary>
    Function BuscarPresupuestosConCaracteristicas(desde As DateTime, hasta As DateTime) As List(Of presupuesto)

        Dim rta As New List(Of presupuesto)

        Return Presupuesto.FillListConCaracteristicas(desde, hasta)
    End Function

    ''' <summary>
    ''' Builds a comunicacion that is not saved. Each characteristic becomes a start line, plus an
    ''' end line prefixed "FIN: " when it was finished; the subject is the vehicle if present,
    ''' otherwise the equipment.
    ''' </summary>
    Function getHistorialPresupuesto(Pres As presupuesto) As comunicacion
        With Pres
            Dim com As New modEntities.comunicacion
            com.Entidad = .Cliente.Entidad
            com.fecha_hora = .fechahora
            If Not .Vehiculo Is Nothing AndAlso .vehiculo_id > 0 Then
                com.Comunicacion_cat.descripcion = .vVehiculo
            ElseIf Not .Equipo Is Nothing AndAlso .equipo_id > 0 Then
                com.Comunicacion_cat.descripcion = .vEquipo
            End If

            ' These shared lists are emptied and rebuilt from this budget alone, so other code
            ' reading them afterwards sees only this budget's synthetic motives.
            modEntities.ClsEnumerados.Instancia.Motivos.Clear()
            modEntities.ClsEnumerados.Instancia.lstMotivoPertenece.Clear()

            For Each pc In Pres.lst_PresupuestoCaracteristica

                Dim cl As New comunicacion_linea
                With cl
                    .fechahora = pc.inicio
                    .Usuario = pc.UsuarioInicio
                    .Motivo.descripcion = pc.Caracteristica.descripcion
                    .Motivo.pertenece = pc.Caracteristica.tipo
                    ' The motive id is the list count before any add, plus one. The first new
                    ' description gets 1 and the next gets 2. A description already in the list is
                    ' not added again, and its line takes that motive's id.
                    .Motivo.id = modEntities.ClsEnumerados.Instancia.Motivos.Count + 1
                    If Not modEntities.ClsEnumerados.Instancia.Motivos.Exists(Function(x) x.descripcion = cl.Motivo.descripcion) Then _
                        modEntities.ClsEnumerados.Instancia.Motivos.Add(cl.Motivo)
                    .Motivo.id = modEntities.ClsEnumerados.Instancia.Motivos.Find(Function(x) x.descripcion = cl.Motivo.descripcion).id
                    If Not modEntities.ClsEnumerados.Instancia.lstMotivoPertenece.Exists(Function(x) x = cl.Motivo.pertenece) Then _
                       modEntities.ClsEnumerados.Instancia.lstMotivoPertenece.Add(cl.Motivo.pertenece)
                    .observaciones = pc.observacion_inicio
                End With

                com.lst_ComunicacionLinea.Add(cl)

                ' An end line is added only when a finishing user is recorded.
                If pc.usuario_fin_id > 0 Then
                    cl = New comunicacion_linea
                    With cl
                        .fechahora = pc.fin
                        .Usuario = pc.UsuarioFin
                        .Motivo.descripcion = "FIN: " & pc.Caracteristica.descripcion
                        .Motivo.pertenece = pc.Caracteristica.tipo
                        ' Example: A started and finished, then B started, gives the ids A=1,
                        ' "FIN: A"=2 and B=3.
                        .Motivo.id = modEntities.ClsEnumerados.Instancia.Motivos.Count + 1
                        If Not modEntities.ClsEnumerados.Instancia.Motivos.Exists(Function(x) x.descripcion = cl.Motivo.descripcion) Then _
                        modEntities.ClsEnumerados.Instancia.Motivos.Add(cl.Motivo)
                        .Motivo.id = modEntities.ClsEnumerados.Instancia.Motivos.Find(Function(x) x.descripcion = cl.Motivo.descripcion).id
                        If Not modEntities.ClsEnumerados.Instancia.lstMotivoPertenece.Exists(Function(x) x = cl.Motivo.pertenece) Then _
                       modEntities.ClsEnumerados.Instancia.lstMotivoPertenece.Add(cl.Motivo.pertenece)
                        .observaciones = pc.observacion_fin
                    End With

                    com.lst_ComunicacionLinea.Add(cl)
                End If

            Next

            Return com
        End With
    End Function


    ''' <summary>
    ''' Returns one of three VAT mode texts. The default selection comes from the configuration
    ''' value, and tipoMoneda is assigned only on the dollar path.
    ''' </summary>
    Public Shared Function IngresarTipoReporte(Optional Presupuesto As presupuesto = Nothing, Optional ByRef tipoMoneda As String = "") As String
        Dim rta As New List(Of modFunciones.FuncUtiles.datoEntero)
        Dim retorno As New modFunciones.FuncUtiles.datoEntero

        rta.Add(New modFunciones.FuncUtiles.datoEntero() With {.id = 0, .valor = "IVA INCLUIDO"})
        rta.Add(New modFunciones.FuncUtiles.datoEntero() With {.id = 1, .valor = "IVA DISCRIMINADO"})
        rta.Add(New modFunciones.FuncUtiles.datoEntero() With {.id = 2, .valor = "SIN IVA"})
        Dim ParamIvaIncluidoEnComprobante As Integer = cfg_Configuracion.Param_IVA_DEFECTO_EN_COMPROBANTE_PRESUPUESTO
        Dim tieneDolares As Boolean
        If Presupuesto IsNot Nothing Then
            tieneDolares = TienePreciosEnDolares(Presupuesto)
        End If
        ' The dollar path runs only when a budget is passed and it has dollar-cost products. It
        ' shows a two-list dialog with PESO, plus the dollar currency when one named DOLAR exists;
        ' cancel returns "".
        If tieneDolares Then
            Dim monedas As New List(Of modFunciones.FuncUtiles.datoEntero)
            monedas.Add(New modFunciones.FuncUtiles.datoEntero() With {.id = 1, .valor = "PESO"})
            Dim mone = modEntities.ClsEnumerados.Instancia.lst_Moneda.Find(Function(x) x.nombre.ToUpper = "DOLAR")
            If mone IsNot Nothing Then
                monedas.Add(New modFunciones.FuncUtiles.datoEntero() With {.id = 2, .valor = mone.vNombreMonedaCotizacion})
            End If

            Dim LFIng As New modFunciones.FrmIngresarDoble("Imprimir Presupuesto", "Imprimir Presupuesto", "Precios en", rta, "id", "valor", monedas, "id", "valor", ParamIvaIncluidoEnComprobante, "1")
            modEstilos.ClsEstilo.AplicarEstilo(LFIng, ClsVariablesSesion.Instancia)

            If LFIng.ShowDialog = DialogResult.OK Then
                ' A selected currency id of 2 maps to "DOLAR"; any other selection maps to "PESO".
                If monedas.Find(Function(x) x.id = LFIng.SelectedValueLista2).id = 2 Then
                    tipoMoneda = "DOLAR"
                Else
                    tipoMoneda = "PESO"
                End If

                retorno = rta.Find(Function(x) x.id = LFIng.SelectedValue)
                Return retorno.valor
            Else
                Return ""
            End If
        End If

        ' Single-list path, which leaves tipoMoneda untouched. On cancel, the valor of the blank
        ' datoEntero created at the top is returned, which callers test with IsNullOrWhiteSpace.
        Dim Frm As Form = New modFunciones.FrmIngresar("Seleccione el Tipo de Reporte", "Imprimir Presupuesto", rta, "id", "valor", ParamIvaIncluidoEnComprobante)
        modEstilos.ClsEstilo.AplicarEstilo(Frm, ClsVariablesSesion.Instancia)

        If Frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            'tipo de comprobante
            retorno = CType(Frm.Tag, modFunciones.FuncUtiles.datoEntero)
        End If

        Return retorno.valor
    End Function

    ''' <summary>
    ''' Returns True at the first line that has a real product with dollar costs. Work-only lines
    ''' are ignored, and lines marked "D" are not excluded.
    ''' </summary>
    Public Shared Function TienePreciosEnDolares(ByRef Presupuesto As presupuesto) As Boolean
        If Presupuesto.lstPresupuestoLinea.Exists(Function(x) x.producto_id > 0 AndAlso x.Producto.vTieneCostosEnDolares) Then
            Return True
        End If
        Return False

    End Function

End Class
