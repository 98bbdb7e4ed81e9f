''' <summary>
''' Lets the user distribute an order's unassigned work items and materials among its shipment
''' lines, then rewrites the shipment and pending reception rows to match. The constructor hands the
''' order to the shared ClsServicios instance and, when a supplier is given, asks it to create a new
''' shipment or reception. The Load handler binds the unassigned lists, and DibujarEnvios then
''' builds one panel with two lists per shipment line. Only after that are the drag-and-drop
''' managers built, over every list not tagged RECIBIDO. On Aceptar, each panel's list contents
''' become orden_extraordinaria rows marked "D", "N" or "", mirrored into an unsaved received line
''' when one exists, and the edited order is returned through Tag with DialogResult OK.
''' </summary>
Public Class FrmEnvioOrden
    ''' <summary>
    ''' Shared service object. It holds the order, the shipment line, and the extraordinaria row
    ''' being processed, and every handler reads or overwrites this state.
    ''' </summary>
    Dim cls As New ClsServicios
    ''' <summary>
    ''' Built at the end of Load over the work-item lists that are not tagged RECIBIDO. Lists
    ''' created later are not covered.
    ''' </summary>
    Dim ddTrabajos As RadItemDragDropManager
    Dim ddMateriales As RadItemDragDropManager

#Region "Métodos"
    ''' <summary>
    ''' The order is stored before the optional creation call, so CrearNuevoEnvioRecep can work on
    ''' it. Without a supplier, no new shipment or reception is created and nuevoEst is ignored.
    ''' </summary>
    Public Sub New(ord As modEntities.orden, Optional proveedor As modEntities.proveedor = Nothing, Optional nuevoEst As String = "ENVIADA")
        InitializeComponent()
        cls.Orden = ord
        If proveedor IsNot Nothing Then
            cls.CrearNuevoEnvioRecep(proveedor, nuevoEst)
        End If
    End Sub
#End Region

#Region "Eventos"
    Private Sub FrmEnvioOrden_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        With cls.Orden
            ' The order number is appended, so the designer text acts as a prefix.
            Me.Text &= .nro_orden
            Me.gbxOrden.Text &= .nro_orden

            ' Datos del encabezado
            Me.txtDetalleOrden.Text = .v_Productos

            ' Los trabajos que van a las Recepciones Roja y Blanca
            ' los Trabajos Extraordinarios no como Trabajos Sin Asignar 
            ' en el envío
            Dim lstTrab As IEnumerable(Of modEntities.orden_trabajo)
            lstTrabajos = New List(Of modEntities.orden_trabajo)
            ' A work item counts as unassigned only if no non-deleted row in
            ' v_lstOrdenExtraordinaria points at it. A row already marked "D" frees its item
            ' again.
            lstTrab = Linq.Enumerable.Where(.lst_OrdenTrabajo,
                                Function(ot As modEntities.orden_trabajo)
                                    Return cls.Orden.v_lstOrdenExtraordinaria.Find(Function(x) x.EstadoFila <> "D" And x.orden_trabajo_id = ot.id) Is Nothing
                                End Function)
            ' Count runs the query once and ToList runs it again. When nothing matches, the empty
            ' list created above stays bound.
            If lstTrab.Count > 0 Then
                lstTrabajos = lstTrab.ToList
            End If

            Me.rlcTrabajos.ValueMember = "id"
            Me.rlcTrabajos.DisplayMember = "v_trabajoObservacion"
            ' DataSource is set last, after the member names, so the items are shown with the
            ' intended display field from the start.
            Me.rlcTrabajos.DataSource = lstTrabajos

            ' Igual materiales
            Dim lstMater As IEnumerable(Of modEntities.orden_material)
            lstMateriales = New List(Of modEntities.orden_material)
            lstMater = Linq.Enumerable.Where(.lst_OrdenMaterial,
                                Function(om As modEntities.orden_material)
                                    ' Same rule as for work items, matched on orden_material_id
                                    ' instead of orden_trabajo_id.
                                    Return cls.Orden.v_lstOrdenExtraordinaria.Find(Function(x) x.EstadoFila <> "D" And x.orden_material_id = om.id) Is Nothing
                                End Function)
            If lstMater.Count > 0 Then
                lstMateriales = lstMater.ToList
            End If

            Me.rlcMateriales.ValueMember = "id"
            Me.rlcMateriales.DisplayMember = "v_materialImporte"
            Me.rlcMateriales.DataSource = lstMateriales
        End With

        ' Luego dibujo los Envíos que ya existen, en loop
        lstControlesTrab.Add(Me.rlcTrabajos)
        ' The unassigned lists go in first, so the drag managers cover them together with every
        ' shipment list that DibujarEnvios appends next.
        lstControlesMat.Add(Me.rlcMateriales)
        ' Dibujo los Envíos
        DibujarEnvios()

        ' Luego de dibujar genero los DragDropManager
        ddTrabajos = New RadItemDragDropManager(lstControlesTrab.FindAll(
                                                Function(x)
                                                    ' A Nothing Tag, as on the unassigned lists,
                                                    ' compares as not equal to "RECIBIDO", so those
                                                    ' lists stay draggable. Received shipments are left
                                                    ' out.
                                                    Return x.Tag <> "RECIBIDO"
                                                End Function))
        ddMateriales = New RadItemDragDropManager(lstControlesMat.FindAll(
                                                  Function(x)
                                                      Return x.Tag <> "RECIBIDO"
                                                  End Function))
    End Sub
#End Region

#Region "Principales"
    ''' <summary>
    ''' Every list control taking part in drag-and-drop, plus the lists btnAceptar searches by
    ''' parent panel.
    ''' </summary>
    Dim lstControlesTrab As New List(Of Telerik.WinControls.RadControl)
    Dim lstControlesMat As New List(Of Telerik.WinControls.RadControl)
    ''' <summary>
    ''' Hold what Load binds to the unassigned lists. The same-named locals inside DibujarEnvios
    ''' shadow these fields and never touch them.
    ''' </summary>
    Dim lstTrabajos As New List(Of modEntities.orden_trabajo)
    Dim lstMateriales As New List(Of modEntities.orden_material)
    Private Sub DibujarEnvios()
        ' Layout in pixels. Example: panel width = 176 + 209 + 13*3 = 424 and height = 102 + 13*2
        ' = 128. Each panel advances top by 128 + 13 = 141, so panels start at 10, 151, 292 and so
        ' on.
        Dim top As Integer = 10
        Dim margenCtrls As Integer = 13
        Dim widthCtrls As Integer = 209
        Dim widtCtrlsMat As Integer = 176
        Dim heigthCtrl As Integer = 102
        ' Clearing removes the previous panels and labels from the container. It does not remove
        ' entries from lstControlesTrab or lstControlesMat.
        pnlEnvios.Controls.Clear()
        For Each ln As modEntities.orden_linea In cls.Orden.v_lstOrdenLineaEnvios
            Dim pnlEnvio As New Panel
            With pnlEnvio
                ' The "pnlEnvio" prefix is what btnAceptar matches to tell panels from labels.
                .Name = "pnlEnvio" & ln.id.ToString
                .BorderStyle = BorderStyle.FixedSingle
                .Width = widtCtrlsMat + widthCtrls + margenCtrls * 3
                .Height = heigthCtrl + margenCtrls * 2
                .Parent = pnlEnvios
                ' 13 / 2 is a Double, 6.5. The implicit conversion to Integer rounds half to even,
                ' giving x = 6.
                .Location = New Point(margenCtrls / 2, top)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                ' The shipment line stored here is read back in btnAceptar as cls.OrdenLinea.
                .Tag = ln
            End With
            Dim lblEnvio As New Label
            With lblEnvio
                .Name = "lblEnvio" & ln.id.ToString
                ' The label's parent is the outer container, not the panel. With BringToFront and
                ' the y offset below, it sits over the panel's top border.
                .Parent = pnlEnvios
                .BringToFront()
                .Text = ln.Proveedor.fnombre & " - " & ln.fechahora.Date
                .ForeColor = ColorTranslator.FromOle(RGB(240, 204, 0))
                ' With top = 10, y = 10 - 6.5 = 3.5, which rounds to 4, straddling the border at y
                ' = 10.
                .Location = New Point(margenCtrls, top - margenCtrls / 2)
                .AutoSize = True
            End With

            ' Me fijo si la Línea está recibida
            Dim recibido As Boolean = False
            ' A shipment counts as received when some reception from the same supplier with estado
            ' RECIBIDA is later than the shipment's timestamp. The And operators evaluate all
            ' three conditions.
            Dim lr = cls.Orden.v_lstRecepciones.Find(Function(x)
                                                         Return x.fechahora > ln.fechahora And
                                                                  x.estado = "RECIBIDA" And
                                                                x.proveedor_id = ln.proveedor_id
                                                     End Function)
            ' A matching reception always marks the label. Only a saved reception (id > 0) locks
            ' the lists, so an unsaved one leaves them draggable.
            If lr IsNot Nothing Then
                If lr.id > 0 Then
                    recibido = True
                End If
                lblEnvio.Text &= " (RECIBIDO)"
            End If

            ' Dibujo la Línea nueva
            rlcLista = New Telerik.WinControls.UI.RadListControl
            With rlcLista
                .Name = "rlcTrabajosEnvio" & ln.id.ToString
                .Parent = pnlEnvio
                ' The list sits at (13, 13), leaving a 13-pixel margin inside the panel.
                .Size = New Size(widthCtrls, heigthCtrl)
                .Location = New Point(margenCtrls, margenCtrls)
                .FitItemsToSize = False
                .AutoScroll = True


                Dim lstTrabajos As New List(Of modEntities.orden_trabajo)
                Dim lstTrab As IEnumerable(Of modEntities.orden_trabajo)
                ' Shows only non-deleted rows of this line that reference a work item, projected
                ' to the work item itself.
                lstTrab = Linq.Enumerable.Select(Linq.Enumerable.Where(ln.lst_orden_extraordinaria,
                                                          Function(oe As modEntities.orden_extraordinaria)
                                                              Return oe.EstadoFila <> "D" And oe.orden_trabajo_id > 0
                                                          End Function),
                                                 Function(oe As modEntities.orden_extraordinaria)
                                                     Return oe.Orden_trabajo
                                                 End Function)
                If lstTrab.Count > 0 Then
                    lstTrabajos = lstTrab.ToList
                End If

                .ValueMember = "id"
                .DisplayMember = "v_trabajoObservacionCosto"
                .DataSource = lstTrabajos

                ' Each item's Tag carries its bound entity. btnAceptar casts itm.Tag to
                ' orden_trabajo to read the id.
                For Each itm As Telerik.WinControls.UI.RadListDataItem In rlcLista.Items
                    itm.Tag = itm.DataBoundItem
                Next
                ' The RECIBIDO tag keeps this list out of the drag managers built at the end of
                ' Load.
                If recibido Then
                    .Tag = "RECIBIDO"
                End If
                lstControlesTrab.Add(rlcLista)

                .Anchor = AnchorStyles.Left Or AnchorStyles.Right
            End With

            ' Dibujo los Materiales Nuevos
            rlcLista = New Telerik.WinControls.UI.RadListControl
            With rlcLista
                .Name = "rlcMaterialesEnvio" & ln.id.ToString
                .Parent = pnlEnvio
                .Size = New Size(widtCtrlsMat, heigthCtrl)
                ' x = 209 + 13*2 = 235, so the list ends at 235 + 176 = 411, leaving 13 pixels
                ' before the panel's right edge at 424.
                .Location = New Point(widthCtrls + margenCtrls * 2, margenCtrls)
                .FitItemsToSize = False
                .AutoScroll = True


                Dim lstMateriales As New List(Of modEntities.orden_material)
                Dim lstMat As IEnumerable(Of modEntities.orden_material)
                ' Same filter as for work items, keyed on orden_material_id and projected to
                ' Orden_material.
                lstMat = Linq.Enumerable.Select(Linq.Enumerable.Where(ln.lst_orden_extraordinaria,
                                                          Function(oe As modEntities.orden_extraordinaria)
                                                              Return oe.EstadoFila <> "D" And oe.orden_material_id > 0
                                                          End Function),
                                                 Function(oe As modEntities.orden_extraordinaria)
                                                     Return oe.Orden_material
                                                 End Function)
                If lstMat.Count > 0 Then
                    lstMateriales = lstMat.ToList
                End If

                .ValueMember = "id"
                .DisplayMember = "v_MaterialPerteneceCosto"
                .DataSource = lstMateriales

                ' Items carry their orden_material entity in Tag for btnAceptar.
                For Each itm As Telerik.WinControls.UI.RadListDataItem In rlcLista.Items
                    itm.Tag = itm.DataBoundItem
                Next
                If recibido Then
                    .Tag = "RECIBIDO"
                End If
                lstControlesMat.Add(rlcLista)

                .Anchor = AnchorStyles.Right
            End With
            ' Each panel is placed below the previous one with a 13-pixel gap.
            top += pnlEnvio.Height + margenCtrls
        Next
    End Sub

    ''' <summary>
    ''' Processes the panels in container order and mutates the entities in place. An early Return
    ''' leaves the changes already made to earlier panels in memory and leaves the form open,
    ''' because DialogResult is not set.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' 1) RECORRO CADA PANEL
        For Each ctrl As Control In pnlEnvios.Controls
            ' 2) CONSERVO LA LINEA
            If ctrl.Name.Substring(0, 8) = "pnlEnvio" Then
                ' Tag holds the orden_linea set in DibujarEnvios. From here on, cls.OrdenLinea is
                ' the line being rewritten.
                Me.cls.OrdenLinea = ctrl.Tag
                ' Los elimino todos y luego actualizo el Extra

                For Each rlc As modEntities.orden_extraordinaria In cls.OrdenLinea.lst_orden_extraordinaria
                    ' Every existing row is marked deleted first. Only rows found again for an
                    ' item in this panel's lists are revived below, so anything dragged out stays
                    ' "D".
                    rlc.EstadoFila = "D"
                Next
                ' y guardo las que existan de la Recep Blanca
                Dim linBla = cls.Orden.lst_OrdenLinea.Find(Function(x)
                                                               Return x.estado = "RECIBIDA" And
                                                                  x.id = 0
                                                           End Function)
                If linBla IsNot Nothing Then
                    For Each oe As modEntities.orden_extraordinaria In linBla.lst_orden_extraordinaria
                        oe.EstadoFila = "D"
                    Next
                End If

                ' Holds whichever list belongs to the current panel, first work items, then
                ' materials.
                Dim rtc As Telerik.WinControls.UI.RadListControl

                ' Los trabajos
                ' 2) CONSERVO TODOS LOS TRABAJOS
                rtc = lstControlesTrab.Find(Function(x)
                                                ' Each panel's list is found through its Parent,
                                                ' which DibujarEnvios set to that panel.
                                                Return x.Parent Is ctrl
                                            End Function)
                If rtc IsNot Nothing Then
                    ' Cleared so nothing from a previous panel carries over into this list's loop.
                    Me.cls.OrdenExtraordinaria = Nothing
                    For Each itm As Telerik.WinControls.UI.RadListDataItem In rtc.Items
                        ' 3) CONSERVO EL OE QUE CONTIENE EL TRABAJO DE LA RECEPCION ROJA
                        Me.cls.OrdenExtraordinaria = Me.cls.OrdenLinea.lst_orden_extraordinaria.Find(Function(x)
                                                                                                         Return x.orden_trabajo_id = CType(itm.Tag, modEntities.orden_trabajo).id
                                                                                                     End Function)
                        ' A non-zero work-item id means the row already belongs to this line. An
                        ' unsaved row becomes "N" (new), and a saved row becomes "" (unchanged),
                        ' which undoes the "D" set above.
                        If Me.cls.OrdenExtraordinaria.orden_trabajo_id > 0 Then
                            If Me.cls.OrdenExtraordinaria.id = 0 Then
                                Me.cls.OrdenExtraordinaria.EstadoFila = "N"
                            Else
                                Me.cls.OrdenExtraordinaria.EstadoFila = ""
                            End If
                        Else
                            ' A row with orden_trabajo_id 0 is treated as not yet on the line. It
                            ' is filled in, marked new and added.
                            Me.cls.OrdenExtraordinaria.orden_linea_id = Me.cls.OrdenLinea.id
                            Me.cls.OrdenExtraordinaria.Orden_linea = Me.cls.OrdenLinea
                            Me.cls.OrdenExtraordinaria.orden_trabajo_id = CType(itm.Tag, modEntities.orden_trabajo).id
                            Me.cls.OrdenExtraordinaria.EstadoFila = "N"
                            Me.cls.OrdenLinea.lst_orden_extraordinaria.Add(Me.cls.OrdenExtraordinaria)
                        End If

                        ' Actualizo el de la Recep Blanca (sólo si corresponde)
                        ' AHORA LOS TANQUEO TODOS EL Find devuelve SIEMPRE UNO
                        If itm.Tag IsNot "RECIBIDO" AndAlso
                           linBla IsNot Nothing Then
                            ' Stores the shipment row's final state before cls.OrdenExtraordinaria
                            ' is repointed to the reception row.
                            Dim char_bla As String = Me.cls.OrdenExtraordinaria.EstadoFila
                            Me.cls.OrdenExtraordinaria = linBla.lst_orden_extraordinaria.Find(Function(x)
                                                                                                  Return x.orden_trabajo_id = CType(itm.Tag, modEntities.orden_trabajo).id
                                                                                              End Function)

                            ' As with the shipment line, a zero id means the reception line has no
                            ' row for this item yet, so one is attached and added.
                            If Me.cls.OrdenExtraordinaria.orden_trabajo_id = 0 Then
                                Me.cls.OrdenExtraordinaria.Orden_linea = linBla
                                Me.cls.OrdenExtraordinaria.orden_trabajo_id = CType(itm.Tag, modEntities.orden_trabajo).id
                                linBla.lst_orden_extraordinaria.Add(Me.cls.OrdenExtraordinaria)
                            End If
                            ' The reception row copies the shipment row's state; an unsaved one copying an unchanged row is new.
                            Me.cls.OrdenExtraordinaria.EstadoFila = If(Me.cls.OrdenExtraordinaria.id = 0 AndAlso char_bla = "", "N", char_bla)
                        End If
                    Next
                End If

                ' Los materiales
                ' 2) CONSERVO TODOS LOS MATERIALES
                rtc = lstControlesMat.Find(Function(x)
                                               Return x.Parent Is ctrl
                                           End Function)
                If rtc IsNot Nothing Then
                    Me.cls.OrdenExtraordinaria = Nothing
                    ' Same revive-or-create pass as for work items, matched on orden_material_id
                    ' and casting itm.Tag to orden_material.
                    For Each itm As Telerik.WinControls.UI.RadListDataItem In rtc.Items
                        ' 3) CONSERVO EL OE QUE CONTIENE EL Material DE LA RECEPCION ROJA
                        Me.cls.OrdenExtraordinaria = Me.cls.OrdenLinea.lst_orden_extraordinaria.Find(Function(x)
                                                                                                         Return x.orden_material_id = CType(itm.Tag, modEntities.orden_material).id
                                                                                                     End Function)
                        ' A saved row revives as "" and an unsaved one as "N". Example: a row with
                        ' id 7 becomes "", a row with id 0 becomes "N".
                        If Me.cls.OrdenExtraordinaria.orden_material_id > 0 Then
                            If Me.cls.OrdenExtraordinaria.id = 0 Then
                                Me.cls.OrdenExtraordinaria.EstadoFila = "N"
                            Else
                                Me.cls.OrdenExtraordinaria.EstadoFila = ""
                            End If
                        Else
                            Me.cls.OrdenExtraordinaria.orden_linea_id = Me.cls.OrdenLinea.id
                            Me.cls.OrdenExtraordinaria.Orden_linea = Me.cls.OrdenLinea
                            Me.cls.OrdenExtraordinaria.orden_material_id = CType(itm.Tag, modEntities.orden_material).id
                            Me.cls.OrdenExtraordinaria.EstadoFila = "N"
                            Me.cls.OrdenLinea.lst_orden_extraordinaria.Add(Me.cls.OrdenExtraordinaria)
                        End If

                        ' Actualizo el de la Recep Blanca (sólo si corresponde)
                        ' PARA QUE SIEMPRE ENCUENTRE EL REGISTRO DEL MATERIAL
                        If itm.Tag IsNot "RECIBIDO" AndAlso
                           linBla IsNot Nothing Then
                            ' The shipment row's state is copied to the matching reception row
                            ' below.
                            Dim char_bla As String = Me.cls.OrdenExtraordinaria.EstadoFila
                            Me.cls.OrdenExtraordinaria = linBla.lst_orden_extraordinaria.Find(Function(x)
                                                                                                  Return x.orden_material_id = CType(itm.Tag, modEntities.orden_material).id
                                                                                              End Function)

                            If Me.cls.OrdenExtraordinaria.orden_material_id = 0 Then
                                Me.cls.OrdenExtraordinaria.Orden_linea = linBla
                                Me.cls.OrdenExtraordinaria.orden_material_id = CType(itm.Tag, modEntities.orden_material).id
                                linBla.lst_orden_extraordinaria.Add(Me.cls.OrdenExtraordinaria)
                            End If
                            ' Example: a shipment row with state "" and an unsaved reception row
                            ' give "N". A saved reception row with id 9 gets "". A shipment row
                            ' with state "N" passes "N" on in either case.
                            Me.cls.OrdenExtraordinaria.EstadoFila = If(Me.cls.OrdenExtraordinaria.id = 0 AndAlso char_bla = "", "N", char_bla)
                        End If
                    Next
                End If

                ' PARA QUE NO HAYA ENVIOS VACIOS DEL PROVEEDOR
                If cls.OrdenLinea.id = 0 OrElse linBla Is Nothing Then
                    ' This check applies to an unsaved shipment line, or to any line when no
                    ' pending reception exists. It requires at least one row not marked "D" after
                    ' the rewrite.
                    If Not cls.OrdenLinea.lst_orden_extraordinaria.Exists(Function(x)
                                                                              Return x.EstadoFila <> "D"
                                                                          End Function) Then
                        MessageBox.Show("No pueden hacer envíos vacíos.", "Atención")
                        Return
                    End If
                End If

                ' PARA QUE NO HAYA RECEPCIONES VACIAS DEL PROVEEDOR
                If linBla IsNot Nothing Then
                    ' This check runs only when the pending reception line is unsaved. It tests
                    ' the current shipment line's rows for at least one that is not deleted.
                    If linBla.id = 0 Then
                        If Not cls.OrdenLinea.lst_orden_extraordinaria.Exists(Function(x)
                                                                                  Return x.EstadoFila <> "D"
                                                                              End Function) Then
                            MessageBox.Show("No pueden hacer recepciones vacías.", "Atención")
                            Return
                        End If
                    End If
                End If

            End If
        Next
        ' The caller gets the edited order from Tag. Setting DialogResult closes a modal form.
        Me.Tag = cls.Orden
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' No is the default button, so pressing Enter keeps the form open. Closing discards
        ' nothing from the entities, since they are only changed in btnAceptar.
        If MessageBox.Show("¿Está seguro que desea cancelar? No se guardarán los datos de los envíos.", "Confirmación", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Me.Close()
        End If
    End Sub
#End Region

End Class
