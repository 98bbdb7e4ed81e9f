' Decorates each row of the orders grid once binding has finished. Each bound order gets icon
' strips and tooltips for its characteristics and promotions, plus due-date colours on the order
' and workshop date cells. When the ST column is visible, its tooltip tells where the order was
' sent to or received from. `PintarOrdenes` is then called per row, while a progress bar on
' `FrmPB` advances one step per row. `Pro`, `lbl` and `FrmPB` must already be set up before
' binding starts, because this handler only advances, resets and closes them.
#Region "Librerias"
Imports System.Data.SqlClient
Imports System.Linq.Expressions
Imports System.Net.Security
Imports System.Security.Cryptography
Imports modComunicacion.clsComunicacion
Imports modComunicacion.clsEmisorWeb
Imports modEntities
Imports modEntities.orden_linea
Imports modEntities.orden_material
Imports modEntities.presupuesto_detalle
Imports modEntities.producto_area
Imports modEntities.sucursales
Imports modEntities.transferencia_stk
Imports modEstilos
Imports modFunciones
Imports modFunciones.Enumeradores
Imports modFunciones.FuncEntidad
Imports modFunciones.FuncStrings
Imports modFunciones.FuncUtiles
Imports modFunciones.GlobalClassConexion
Imports modPermisos
Imports modRecursos
Imports modVentas
Imports modWebServices.clsWebServiceOrden
Imports modWebServices.clsWebServices
Imports modWebServices.clsWebServicesDatosFacturacion
Imports modWebServices.clsWebServicesPaisLocalidadProvincia
Imports modWebServices.clsWebServicesUpd
Imports modWebServices.clsWebServicesWSMovil
Imports modWebServices.ModWebServicesOBJ
Imports modWebServices.WS_WebServiceSCMovil

#End Region
Partial Public Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every completed binding of `dgvOrdenes`, so all cell values, tooltips and styles are
    ''' written again on each rebinding. Each row's `DataBoundItem` must be a `modEntities.orden`,
    ''' or the `CType` cast fails.
    ''' </summary>
    Private Sub dgvOrdenes_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvOrdenes.DataBindingComplete
        'Cargar imágenes a celdas del dgv
        'Colores de la fila

        For Each rowDataGrid As DataGridViewRow In dgvOrdenes.Rows() 'For each
            Dim orden As modEntities.orden = CType(rowDataGrid.DataBoundItem, modEntities.orden)

            ' The `vacio` resource is set first as a placeholder, so the two characteristic cells
            ' show an image even when the order has no characteristic with an image or colour.
            rowDataGrid.Cells(colOrdCaracteristica.Index).Value = My.Resources.vacio
            rowDataGrid.Cells(colOrdCaracteristica.Index).ToolTipText = ""
            rowDataGrid.Cells(colOrdCaracteristicaAutomatica.Index).Value = My.Resources.vacio
            rowDataGrid.Cells(colOrdCaracteristicaAutomatica.Index).ToolTipText = ""

            'Características manuales
            Dim caracteristicas_manuales As Bitmap = UnirImagenes(orden.lst_OrdenCaracteristica.FindAll(Function(x) x.fin = #1/1/1900# And x.Caracteristica.vTieneImagenOColor And Not x.Caracteristica.vEsCaracteristicaRelacionada).Select(Function(x) x.Caracteristica.vImagen(True, True)).ToList, 1)
            'Caracteristicas Automáticas
            Dim caracteristicas_automaticas As Bitmap = UnirImagenes(orden.lst_OrdenCaracteristica.FindAll(Function(x) x.fin = #1/1/1900# And x.Caracteristica.vTieneImagenOColor And x.Caracteristica.vEsCaracteristicaRelacionada).Select(Function(x) x.Caracteristica.vImagen(True, True)).ToList, 1)
            'Tooltips - Características manuales
            For Each caracteristica_orden_manual As orden_caracteristica In orden.lst_OrdenCaracteristica.FindAll(Function(x) (x.fin = #1/1/1900# Or x.Caracteristica.tipo = "SUSPENSION ORDEN") AndAlso Not x.Caracteristica.vEsCaracteristicaRelacionada)
                ' Both this loop and the automatic one take every active characteristic (`fin`
                ' still at 1/1/1900). They also take any "SUSPENSION ORDEN" characteristic even
                ' after it ended, so the tooltip can list past suspensions that the icon strip
                ' above omits. `vEsCaracteristicaRelacionada` decides which of the two columns an
                ' entry goes to.
                rowDataGrid.Cells(colOrdCaracteristica.Index).ToolTipText += caracteristica_orden_manual.inicio & " " & caracteristica_orden_manual.Caracteristica.descripcion

                ' Only characteristics whose `vPrefijoTipo` is "ORDEN." append their start
                ' observation, and only when it is not blank. An example line is "inicio
                ' descripcion - observacion".
                If caracteristica_orden_manual.Caracteristica.vPrefijoTipo = "ORDEN." And Not String.IsNullOrWhiteSpace(caracteristica_orden_manual.observacion_inicio) Then
                    rowDataGrid.Cells(colOrdCaracteristica.Index).ToolTipText += " - " & caracteristica_orden_manual.observacion_inicio
                End If
                ' Every entry ends with a newline, including the last, so the tooltip has a
                ' trailing line break.
                rowDataGrid.Cells(colOrdCaracteristica.Index).ToolTipText += vbNewLine
            Next
            ' The placeholder is replaced only when `UnirImagenes` returned a merged bitmap.
            If caracteristicas_manuales IsNot Nothing Then rowDataGrid.Cells(colOrdCaracteristica.Index).Value = caracteristicas_manuales

            'Tooltips - Características automáticas
            For Each caracteristica_orden_automática As orden_caracteristica In orden.lst_OrdenCaracteristica.FindAll(Function(x) (x.fin = #1/1/1900# Or x.Caracteristica.tipo = "SUSPENSION ORDEN") AndAlso x.Caracteristica.vEsCaracteristicaRelacionada)
                ' Same rules as the manual column, applied to related characteristics only.
                rowDataGrid.Cells(colOrdCaracteristicaAutomatica.Index).ToolTipText += caracteristica_orden_automática.inicio & " " & caracteristica_orden_automática.Caracteristica.descripcion
                If caracteristica_orden_automática.Caracteristica.vPrefijoTipo = "ORDEN." And Not String.IsNullOrWhiteSpace(caracteristica_orden_automática.observacion_inicio) Then
                    rowDataGrid.Cells(colOrdCaracteristicaAutomatica.Index).ToolTipText += " - " & caracteristica_orden_automática.observacion_inicio
                End If

                rowDataGrid.Cells(colOrdCaracteristicaAutomatica.Index).ToolTipText += vbNewLine
            Next

            'Insertar caracteristicas automáticas
            If caracteristicas_automaticas IsNot Nothing Then rowDataGrid.Cells(colOrdCaracteristicaAutomatica.Index).Value = caracteristicas_automaticas
            '---------------------------------------------------

            'colOrdPromoCli
            'colOrdPromoTaller

            Dim L_Img_PromoTaller As New List(Of Image)
            ' Each list collects at most one icon per promotion type, in the fixed order
            ' guarantee, discount, cancellation; that order sets the order of icons in the merged
            ' image.
            Dim L_Img_PromoCli As New List(Of Image)
            'Promociones -> Taller
            rowDataGrid.Cells(colOrdPromoTaller.Index).Value = My.Resources.vacio
            rowDataGrid.Cells(colOrdPromoTaller.Index).ToolTipText = ""
            ' `Exists` only checks whether any work line carries the supplier-side promotion of
            ' that type, so ten matching lines still add a single icon and a single tooltip line.
            If orden.lst_OrdenTrabajo.Exists(Function(x) x.PromocionLineaProveedor.Promocion.tipo = "GARANTIA") Then
                L_Img_PromoTaller.Add(My.Resources.garantia_prov)
                rowDataGrid.Cells(colOrdPromoTaller.Index).ToolTipText += "Garantía Taller" + vbNewLine
            End If
            If orden.lst_OrdenTrabajo.Exists(Function(x) x.PromocionLineaProveedor.Promocion.tipo = "NORMAL") Then
                L_Img_PromoTaller.Add(My.Resources.descuento_prov)
                rowDataGrid.Cells(colOrdPromoTaller.Index).ToolTipText += "Descuento Taller" + vbNewLine
            End If
            If orden.lst_OrdenTrabajo.Exists(Function(x) x.PromocionLineaProveedor.Promocion.tipo = "ANULACION") Then
                L_Img_PromoTaller.Add(My.Resources.anulacion_prov)
                rowDataGrid.Cells(colOrdPromoTaller.Index).ToolTipText += "Anulación Taller"
            End If
            ' With no promotion found, the `vacio` placeholder set above remains.
            If L_Img_PromoTaller.Count > 0 Then rowDataGrid.Cells(colOrdPromoTaller.Index).Value = UnirImagenes(L_Img_PromoTaller, 1)

            rowDataGrid.Cells(colOrdPromoCli.Index).Value = My.Resources.vacio
            rowDataGrid.Cells(colOrdPromoCli.Index).ToolTipText = ""
            ' The client side counts a type as present if it appears on any work line (client
            ' promotion) or on any material, fornitura or stock product line. For example, a
            ' material line with "GARANTIA" and a work line with "NORMAL" give the icons
            ' `garantia_cli` then `descuento_cli`, with tooltip "Garantía Cliente", newline,
            ' "Descuento Cliente", newline.
            If orden.lst_OrdenTrabajo.Exists(Function(x) x.PromocionLineaCliente.Promocion.tipo = "GARANTIA") _
                OrElse orden.lst_OrdenMaterial.Exists(Function(x) x.PromocionLinea.Promocion.tipo = "GARANTIA") _
                    OrElse orden.lst_OrdenFornitura.Exists(Function(x) x.PromocionLinea.Promocion.tipo = "GARANTIA") _
                        OrElse orden.lst_OrdenProducto_stk.Exists(Function(x) x.PromocionLinea.Promocion.tipo = "GARANTIA") Then
                L_Img_PromoCli.Add(My.Resources.garantia_cli)
                rowDataGrid.Cells(colOrdPromoCli.Index).ToolTipText += "Garantía Cliente" + vbNewLine
            End If
            If orden.lst_OrdenTrabajo.Exists(Function(x) x.PromocionLineaCliente.Promocion.tipo = "NORMAL") _
                OrElse orden.lst_OrdenMaterial.Exists(Function(x) x.PromocionLinea.Promocion.tipo = "NORMAL") _
                    OrElse orden.lst_OrdenFornitura.Exists(Function(x) x.PromocionLinea.Promocion.tipo = "NORMAL") _
                        OrElse orden.lst_OrdenProducto_stk.Exists(Function(x) x.PromocionLinea.Promocion.tipo = "NORMAL") Then
                L_Img_PromoCli.Add(My.Resources.descuento_cli)
                rowDataGrid.Cells(colOrdPromoCli.Index).ToolTipText += "Descuento Cliente" + vbNewLine
            End If
            If orden.lst_OrdenTrabajo.Exists(Function(x) x.PromocionLineaCliente.Promocion.tipo = "ANULACION") _
                OrElse orden.lst_OrdenMaterial.Exists(Function(x) x.PromocionLinea.Promocion.tipo = "ANULACION") _
                    OrElse orden.lst_OrdenFornitura.Exists(Function(x) x.PromocionLinea.Promocion.tipo = "ANULACION") _
                        OrElse orden.lst_OrdenProducto_stk.Exists(Function(x) x.PromocionLinea.Promocion.tipo = "ANULACION") Then
                L_Img_PromoCli.Add(My.Resources.anulacion_cli)
                rowDataGrid.Cells(colOrdPromoCli.Index).ToolTipText += "Anulación Cliente"
            End If
            'Promociones -> Cliente
            If L_Img_PromoCli.Count > 0 Then rowDataGrid.Cells(colOrdPromoCli.Index).Value = UnirImagenes(L_Img_PromoCli, 1)

            'Columnas sin imágenes
            '---------Columna FechaOrden -> CELDA FECHA ORDEN
            'Columna de la fecha de recepcion de la orden y dias de vencimiento:

            'Cuando vencen -> vencimiento cliente
            'Se cambia el color de las celdas de la fecha de orden, fecha de taller y dias para vencer cliente.
            rowDataGrid.Cells(FechaOrden.Index).ToolTipText = ""
            rowDataGrid.Cells(FechaTaller.Index).ToolTipText = ""
            ' The timestamp of the last line is formatted with "g", the culture's short date plus
            ' short time.
            rowDataGrid.Cells(colOrdDiasEnEstado.Index).ToolTipText = orden.vDiasEnEstadoActual & " días en estado " & orden.v_Estado & " (" & orden.vUltimaLinea.fechahora.ToString("g") & ")"
            rowDataGrid.Cells(colOrdDiasParaVencerCli.Index).ToolTipText = orden.vMensajeDiasParaVencerCli
            ' Overdue is tested before "about to expire", so an order that is both gets the
            ' overdue colour. The colour comes from the matching characteristic's `color` via
            ' `ClsEstilo.getColor`. Selection colours are set to the same value so the marking
            ' stays visible on a selected row. When neither condition holds, no style is set here.
            If orden.vVencidaCliente Then
                rowDataGrid.Cells(FechaOrden.Index).Style.BackColor = ClsEstilo.getColor(orden.vCaracteristicaVencidaCli.color)
                rowDataGrid.Cells(FechaOrden.Index).Style.SelectionBackColor = ClsEstilo.getColor(orden.vCaracteristicaVencidaCli.color)
                rowDataGrid.Cells(FechaOrden.Index).ToolTipText = "El compromiso con el cliente ha vencido"
                rowDataGrid.Cells(colOrdDiasParaVencerCli.Index).Style.ForeColor = ClsEstilo.getColor(orden.vCaracteristicaVencidaCli.color)
                rowDataGrid.Cells(colOrdDiasParaVencerCli.Index).Style.SelectionForeColor = ClsEstilo.getColor(orden.vCaracteristicaVencidaCli.color)

            ElseIf orden.vVenceCliente Then
                rowDataGrid.Cells(FechaOrden.Index).Style.BackColor = ClsEstilo.getColor(orden.vCaracteristicaVenceCli.color)
                rowDataGrid.Cells(FechaOrden.Index).Style.SelectionBackColor = ClsEstilo.getColor(orden.vCaracteristicaVenceCli.color)
                rowDataGrid.Cells(FechaOrden.Index).ToolTipText = "El compromiso con el cliente está próximo a vencer"
                rowDataGrid.Cells(colOrdDiasParaVencerCli.Index).Style.ForeColor = ClsEstilo.getColor(orden.vCaracteristicaVenceCli.color)
                rowDataGrid.Cells(colOrdDiasParaVencerCli.Index).Style.SelectionForeColor = ClsEstilo.getColor(orden.vCaracteristicaVenceCli.color)

            End If
            ' The workshop check is independent of the client check above, so a row can show both
            ' colourings at once, on different cells.
            If orden.vVencidaTaller Then
                rowDataGrid.Cells(FechaTaller.Index).Style.BackColor = ClsEstilo.getColor(orden.vCaracteristicaVencidaTaller.color)
                rowDataGrid.Cells(FechaTaller.Index).Style.SelectionBackColor = ClsEstilo.getColor(orden.vCaracteristicaVencidaTaller.color)
                rowDataGrid.Cells(FechaTaller.Index).ToolTipText = "El compromiso con el taller ha vencido"
            ElseIf orden.vVenceTaller Then
                rowDataGrid.Cells(FechaTaller.Index).Style.BackColor = ClsEstilo.getColor(orden.vCaracteristicaVenceTaller.color)
                rowDataGrid.Cells(FechaTaller.Index).Style.SelectionBackColor = ClsEstilo.getColor(orden.vCaracteristicaVenceTaller.color)
                rowDataGrid.Cells(FechaTaller.Index).ToolTipText = "El compromiso con el taller está próximo a vencer"
            End If

            ' "T" rows name the supplier from `v_proveedorLegajo`, and "S" rows name a branch. The
            ' state is compared upper-cased, so "Enviada" and "ENVIADA" both match. A state
            ' containing neither "ENVIADA" nor "RECIBIDA" leaves the tooltip as it was.
            If rowDataGrid.Cells(colST.Index).Visible Then
                If rowDataGrid.Cells(colST.Index).Value = "T" AndAlso orden.vUltimaLinea.estado.ToUpper.Contains("ENVIADA") Then
                    rowDataGrid.Cells(colST.Index).ToolTipText = $"Enviada a {orden.vUltimaLinea.v_proveedorLegajo}"
                ElseIf rowDataGrid.Cells(colST.Index).Value = "S" AndAlso orden.vUltimaLinea.estado.ToUpper.Contains("ENVIADA") Then
                    rowDataGrid.Cells(colST.Index).ToolTipText = $"Enviada a {orden.vUltimaLinea.vSucursalDestino}"
                ElseIf rowDataGrid.Cells(colST.Index).Value = "T" AndAlso orden.vUltimaLinea.estado.ToUpper.Contains("RECIBIDA") Then
                    rowDataGrid.Cells(colST.Index).ToolTipText = $"Recibida de {orden.vUltimaLinea.v_proveedorLegajo}"
                ElseIf rowDataGrid.Cells(colST.Index).Value = "S" AndAlso orden.vUltimaLinea.estado.ToUpper.Contains("RECIBIDA") Then
                    ' Received orders name the origin branch's `descripcion`, while sent orders
                    ' use `vSucursalDestino`.
                    rowDataGrid.Cells(colST.Index).ToolTipText = $"Recibida de {orden.vUltimaLinea.SucursalOrigen.descripcion}"
                End If
            End If

            ' `PintarOrdenes` receives only the row, and the local order reference is cleared
            ' before that call.
            orden = Nothing
            PintarOrdenes(rowDataGrid)

            ' This label is rewritten on every iteration with the same total row count.
            lblOrdCant.Text = "# " & dgvOrdenes.RowCount
            ' `Pro.Maximum` must be at least the number of rows, because setting
            ' `ProgressBar.Value` above `Maximum` raises `ArgumentOutOfRangeException`. The
            ' percentage is `Value*100/Maximum`, rounded; with `Maximum` 40, after 10 rows it
            ' shows "25%".
            With Pro
                .Value += 1
                lbl.Text = Math.Round((Pro.Value * 100) / Pro.Maximum).ToString & "%"
                ' `Refresh` repaints the progress form during the loop, since the loop runs on the
                ' UI thread and would otherwise not let it redraw.
                FrmPB.Refresh()
            End With
        Next

        ' The progress bar is reset and `FrmPB` closed after the loop. This also happens when the
        ' grid has no rows, so the form is closed even if no row was processed.
        Pro.Value = 0
        FrmPB.Close()
    End Sub

End Class
