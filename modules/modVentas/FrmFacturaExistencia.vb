''' <summary>A line of the sales document being edited.</summary>
Public Class LineaVenta
    ''' <summary>
    ''' Starts empty, and Validar rejects a line whose description is blank or whitespace, so every
    ''' line must be given one before saving.
    ''' </summary>
    Public Property descripcion As String = ""
    ''' <summary>
    ''' Starts at 1, and Validar rejects any line with a quantity of zero or less.
    ''' </summary>
    Public Property cantidad As Decimal = 1
    Public Property precio As Decimal
    ''' <summary>
    ''' An amount subtracted from the line, not a percentage. btnPromocion_Click converts a
    ''' percentage promotion into an amount before storing it here.
    ''' </summary>
    Public Property descuento As Decimal
    Public Property producto_id As Integer
    Public Property trabajo_precio_id As Integer
    Public Property orden_id As Integer
    ''' <summary>
    ''' Defaults to 1 unless the constructors copy a different value from a quote line.
    ''' </summary>
    Public Property moneda_id As Integer = 1
    ''' <summary>The quote line it edits, when it comes from one.</summary>
    Public Property PresupuestoLinea As presupuesto_linea

    Public ReadOnly Property Total As Decimal
        Get
            ' For example, a quantity of 2 at a price of 50 with a discount of 10 gives 2 × 50 −
            ' 10 = 90.
            Return cantidad * precio - descuento
        End Get
    End Property
End Class

''' <summary>
''' The sales document editor: a new, modified or duplicated quote (PRESUPUESTO), a pre-invoice
''' (PREFACTURA) of one or several orders or of a quote, for their client or another, and a deposit
''' (seña) of orders. Shows the client and the lines, lets the user add products or free lines,
''' change and remove them, and Guardar saves the presupuesto or the factura with its lines in one
''' transaction; Tag returns what was saved.
''' </summary>
Public Class FrmFacturaExistencia
    Inherits Form

    Public ReadOnly Property Tipo As String
    Public ReadOnly Property EsSenia As Boolean
    Public Property Presupuesto As presupuesto
    Public Property Entidad As entidad
    ''' <summary>
    ''' The grid is bound to this list. Its ListChanged handler recalculates lblTotal, so changes to
    ''' the lines must go through this list or through ResetItem.
    ''' </summary>
    Public ReadOnly Property Lineas As New ComponentModel.BindingList(Of LineaVenta)
    Private ordenes As New List(Of orden)
    ''' <summary>
    ''' Stored quote lines the user removed. Guardar deletes them inside its transaction, before the
    ''' current lines are written.
    ''' </summary>
    Private quitadas As New List(Of presupuesto_linea)
    ''' <summary>
    ''' Set only by the constructor that builds a pre-invoice from a quote, and written into
    ''' factura.presupuesto_id. In every other case it stays 0.
    ''' </summary>
    Private presupuestoOrigenId As Integer

    Private lblCliente As New Label With {.Left = 12, .Top = 12, .Width = 560, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Private WithEvents btnCliente As New Button With {.Text = "Cliente...", .Left = 580, .Top = 7, .Width = 90}
    Private WithEvents dgvLineas As New DataGridView With {.Left = 12, .Top = 40, .Width = 660, .Height = 300, .AutoGenerateColumns = False,
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private txtObservaciones As New TextBox With {.Left = 12, .Top = 348, .Width = 420, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Private lblTotal As New Label With {.Left = 450, .Top = 350, .Width = 220, .TextAlign = ContentAlignment.MiddleRight, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Private pnlBotones As New FlowLayoutPanel With {.Left = 12, .Top = 378, .Width = 660, .Height = 34, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Private WithEvents btnProducto As New Button With {.Text = "Agregar producto", .Width = 115}
    Private WithEvents btnLinea As New Button With {.Text = "Agregar línea", .Width = 95}
    Private WithEvents btnQuitar As New Button With {.Text = "Quitar línea", .Width = 90}
    Private WithEvents btnPromocion As New Button With {.Text = "Descuento", .Width = 80}
    Private WithEvents btnGuardar As New Button With {.Text = "Guardar", .Width = 85}
    Private btnCancelar As New Button With {.Text = "Cancelar", .Width = 85, .DialogResult = DialogResult.Cancel}

    ''' <summary>A new quote (tipo PRESUPUESTO) for the entidad.</summary>
    Public Sub New(tipo As String, mostrarImportes As Boolean, soloLectura As Boolean, entidad As entidad, permiteCambiarCliente As Boolean,
                   vehiculo As vehiculo, observaciones As String, esSenia As Boolean)
        ' Runs the shared setup first. A read-only form turns into editable = False, which
        ' disables every button except Cancelar and makes every column read-only.
        Me.New(tipo, mostrarImportes, Not soloLectura)
        Me.Entidad = entidad
        Me.EsSenia = esSenia
        btnCliente.Visible = permiteCambiarCliente
        ' With no entidad the quote gets entidad_id 0. Validar then refuses to save until a client
        ' is chosen through btnCliente, which is only visible when permiteCambiarCliente is set.
        Presupuesto = New presupuesto With {.EstadoFila = "N", .entidad_id = If(entidad Is Nothing, 0, entidad.id), .vehiculo_id = If(vehiculo Is Nothing, 0, vehiculo.id)}
        txtObservaciones.Text = If(observaciones, "")
    End Sub

    ''' <summary>A quote given: modified, or saved as a new one (comoNuevo: one made from an order, a duplicate).</summary>
    Public Sub New(presupuesto As presupuesto, comoNuevo As Boolean, mostrarImportes As Boolean, soloLectura As Boolean)
        Me.New("PRESUPUESTO", mostrarImportes, Not soloLectura)
        Me.Presupuesto = presupuesto
        Entidad = EntidadDe(presupuesto.entidad_id)
        txtObservaciones.Text = presupuesto.observaciones
        ' Lines already marked "D" are left out of the editor.
        For Each pl In presupuesto.lstPresupuestoLinea.FindAll(Function(x) x.EstadoFila <> "D")
            ' With comoNuevo the editor works on a clone with id 0 and EstadoFila "N", so the
            ' original line object is left untouched. Because QuitarLinea needs an id above 0,
            ' removing a cloned line queues no deletion.
            If comoNuevo Then pl = CType(pl.Clone, presupuesto_linea) : pl.id = 0 : pl.EstadoFila = "N"
            Lineas.Add(New LineaVenta With {.descripcion = pl.descripcion, .cantidad = pl.cantidad, .precio = pl.precio, .descuento = pl.descuento,
                       .producto_id = pl.producto_id, .trabajo_precio_id = pl.trabajo_precio_id, .moneda_id = pl.moneda_id, .PresupuestoLinea = pl})
        Next
        If comoNuevo Then
            ' With id 0, Guardar takes the new-quote path: it assigns a new number, date, branch
            ' and user, and opens a new communication.
            presupuesto.id = 0
            presupuesto.EstadoFila = "N"
        End If
    End Sub

    ''' <summary>A pre-invoice (or, with esSenia, a deposit) of the orders, for cliente or else their client.</summary>
    Public Sub New(ordenes As List(Of orden), tipo As String, mostrarImportes As Boolean, permiteModificar As Boolean, cliente As entidad, esSenia As Boolean)
        Me.New(tipo, mostrarImportes, permiteModificar)
        Me.ordenes = ordenes
        Me.EsSenia = esSenia
        ' The cliente argument wins; otherwise the first order's client is used. With no orders
        ' and no cliente, Entidad is Nothing and Validar asks for a client.
        Entidad = If(cliente, If(ordenes.Count > 0, EntidadDe(ordenes(0).cliente_id), Nothing))
        ' For example, orders 15 and 16 give "15, 16", which is used both in the caption and in
        ' the deposit line's text.
        Dim nros = String.Join(", ", ordenes.Select(Function(o) CStr(o.nro_orden)))
        If esSenia Then
            Text = "Seña de órdenes " & nros
            ' The deposit line starts at price 0 and is tied only to the first order. Because
            ' Validar requires a positive total for anything other than a quote, the user has to
            ' enter an amount.
            Lineas.Add(New LineaVenta With {.descripcion = "SEÑA ORDEN " & nros, .orden_id = If(ordenes.Count > 0, ordenes(0).id, 0), .precio = 0})
        Else
            For Each o In ordenes
                ' Each order becomes one line at its total price. The orden_id lets Guardar write
                ' the factura_linea_orden link for that line.
                Lineas.Add(New LineaVenta With {.descripcion = "ORDEN NRO " & o.nro_orden, .orden_id = o.id, .precio = o.v_precioTotal})
            Next
        End If
    End Sub

    ''' <summary>A pre-invoice of the quote's pending lines, for entidad or else the quote's client.</summary>
    Public Sub New(presupuesto As presupuesto, mostrarImportes As Boolean, tipo As String, entidad As entidad)
        ' This pre-invoice is always editable.
        Me.New(tipo, mostrarImportes, True)
        presupuestoOrigenId = presupuesto.id
        Me.Entidad = If(entidad, EntidadDe(presupuesto.entidad_id))
        ' The shared constructor has already set the caption from Tipo, so the quote number is
        ' appended to it.
        Text &= " del presupuesto " & presupuesto.nro_presupuesto
        ' Only lines that are not deleted and are still pending are copied. They carry no
        ' PresupuestoLinea, so saving the factura never writes to the quote's lines.
        For Each pl In presupuesto.lstPresupuestoLinea.FindAll(Function(x) x.EstadoFila <> "D" AndAlso x.vPendiente)
            Lineas.Add(New LineaVenta With {.descripcion = pl.descripcion, .cantidad = pl.cantidad, .precio = pl.precio, .descuento = pl.descuento,
                       .producto_id = pl.producto_id, .trabajo_precio_id = pl.trabajo_precio_id, .moneda_id = pl.moneda_id})
        Next
    End Sub

    Private Shared Function EntidadDe(id As Integer) As entidad
        Dim e As New entidad
        ' Loads the entidad through the session connection.
        e.FillByentidad(id, ClsVariablesSesion.Instancia.getConn)
        Return e
    End Function

    ''' <summary>
    ''' Every public constructor calls this first to build the grid, buttons and total handler,
    ''' before it adds any lines.
    ''' </summary>
    Private Sub New(tipo As String, mostrarImportes As Boolean, editable As Boolean)
        ' Upper-casing the value lets the comparisons with "PRESUPUESTO" work whatever case the
        ' caller used.
        Me.Tipo = tipo.ToUpper
        Text = If(Me.Tipo = "PRESUPUESTO", "Presupuesto", "Prefactura")
        Size = New Size(700, 460)
        StartPosition = FormStartPosition.CenterParent
        ' Each tuple holds the bound property, the header text and the fill weight.
        Dim cols = {("descripcion", "Descripción", 250), ("cantidad", "Cantidad", 60), ("precio", "Precio", 80), ("descuento", "Descuento", 80), ("Total", "Total", 80)}
        For Each c In cols
            ' Total is a computed property, so its column is always read-only. The other columns
            ' are read-only only when the form is not editable.
            Dim col As New DataGridViewTextBoxColumn With {.DataPropertyName = c.Item1, .HeaderText = c.Item2, .FillWeight = c.Item3, .ReadOnly = c.Item1 = "Total" OrElse Not editable}
            ' Quantities use "0.##", so 2.50 shows as 2.5. Amounts use the currency format.
            If c.Item1 <> "descripcion" Then col.DefaultCellStyle.Format = If(c.Item1 = "cantidad", "0.##", "c")
            ' When amounts are hidden, only the description and quantity columns remain visible.
            col.Visible = mostrarImportes OrElse c.Item1 = "descripcion" OrElse c.Item1 = "cantidad"
            dgvLineas.Columns.Add(col)
        Next
        ' Lines are added only through the buttons, never through the grid's blank row.
        dgvLineas.AllowUserToAddRows = False
        dgvLineas.DataSource = Lineas
        lblTotal.Visible = mostrarImportes
        pnlBotones.Controls.AddRange({btnProducto, btnLinea, btnQuitar, btnPromocion, btnGuardar, btnCancelar})
        For Each b In {btnProducto, btnLinea, btnQuitar, btnPromocion, btnGuardar}
            b.Enabled = editable
        Next
        Controls.AddRange({lblCliente, btnCliente, dgvLineas, txtObservaciones, lblTotal, pnlBotones})
        CancelButton = btnCancelar
        ' The handler is attached before the constructors add lines, so each Add, Remove and
        ' ResetItem refreshes the total.
        AddHandler Lineas.ListChanged, Sub() lblTotal.Text = "Total: " & Lineas.Sum(Function(l) l.Total).ToString("c")
    End Sub

    Private Sub FrmFacturaExistencia_Load(sender As Object, e As EventArgs) Handles Me.Load
        MostrarCliente()
        ' This covers a document with no lines, where ListChanged has never fired and the label
        ' would otherwise stay empty.
        lblTotal.Text = "Total: " & Lineas.Sum(Function(l) l.Total).ToString("c")
    End Sub

    Private Sub MostrarCliente()
        ' An entidad with id 0 counts as no client, which matches the check in Validar.
        lblCliente.Text = "Cliente: " & If(Entidad Is Nothing OrElse Entidad.id = 0, "(sin indicar)", (Entidad.apellido & " " & Entidad.nombre).Trim & " " & Entidad.razon_social)
    End Sub

    Private Sub btnCliente_Click(sender As Object, e As EventArgs) Handles btnCliente.Click
        Using dlg As New modEntidad.DlgCliente
            If dlg.ShowDialog() = DialogResult.OK Then
                ' The dialog's Tag holds the chosen entidad. For a quote, Guardar copies its id
                ' into presupuesto.entidad_id.
                Entidad = CType(dlg.Tag, entidad)
                MostrarCliente()
            End If
        End Using
    End Sub

    Private Sub btnProducto_Click(sender As Object, e As EventArgs) Handles btnProducto.Click
        Using dlg As New DlgProductoExistencias(Nothing, True, "", False, Nothing, True, True, False, True, False, 0D, Nothing, False, False, Nothing, 0, True, False, "", False)
            If dlg.ShowDialog() <> DialogResult.OK Then Return
            ' Each selection in the dialog's Tag becomes its own line at the product's sale price.
            For Each pe As npProductoExistencia In CType(dlg.Tag, List(Of npProductoExistencia))
                ' The quantity is at least 1, so a selection with quantity 0 gives 1, while 3
                ' stays 3.
                Lineas.Add(New LineaVenta With {.descripcion = pe.Producto.descripcion, .producto_id = pe.producto_id, .precio = pe.Producto.vPrecioVta,
                           .cantidad = Math.Max(1D, pe.cantidad)})
            Next
        End Using
    End Sub

    Private Sub btnLinea_Click(sender As Object, e As EventArgs) Handles btnLinea.Click
        ' A free line is tied to an order only when exactly one order is being invoiced. With none
        ' or several, orden_id stays 0 and no factura_linea_orden is written for it.
        Lineas.Add(New LineaVenta With {.descripcion = "", .orden_id = If(ordenes.Count = 1, ordenes(0).id, 0)})
        ' Puts focus on the new last row's description cell and starts editing it, since a blank
        ' description would fail validation.
        dgvLineas.CurrentCell = dgvLineas.Rows(dgvLineas.Rows.Count - 1).Cells(0)
        dgvLineas.BeginEdit(True)
    End Sub

    Private Sub btnQuitar_Click(sender As Object, e As EventArgs) Handles btnQuitar.Click
        If dgvLineas.CurrentRow Is Nothing Then Return
        QuitarLinea(CType(dgvLineas.CurrentRow.DataBoundItem, LineaVenta))
    End Sub

    ''' <summary>Removes a line; a stored quote line is deleted on save.</summary>
    Public Sub QuitarLinea(l As LineaVenta)
        ' Only lines already stored (id above 0) need deleting. New or cloned lines simply leave
        ' the list.
        If l.PresupuestoLinea IsNot Nothing AndAlso l.PresupuestoLinea.id > 0 Then quitadas.Add(l.PresupuestoLinea)
        Lineas.Remove(l)
    End Sub

    Private Sub btnPromocion_Click(sender As Object, e As EventArgs) Handles btnPromocion.Click
        If dgvLineas.CurrentRow Is Nothing Then Return
        Dim l = CType(dgvLineas.CurrentRow.DataBoundItem, LineaVenta)
        ' Passes the line's current discount and its gross amount, quantity × price.
        Using dlg As New DlgPromocion("FACTURA CLIENTE", l.descuento, l.cantidad * l.precio, Nothing, True, True, Nothing, Nothing, Entidad, Nothing, True, Nothing, Nothing, False)
            If dlg.ShowDialog() = DialogResult.OK Then
                Dim p = CType(dlg.Tag, promocion_linea)
                ' For example, 2 × 50 = 100 with a PORCENTAJE of 10 gives a discount of 10. Any
                ' other tipo is taken as a fixed amount.
                l.descuento = If(p.tipo.ToUpper = "PORCENTAJE", l.cantidad * l.precio * p.descuento / 100, p.descuento)
                ' LineaVenta raises no change notifications, so ResetItem is what repaints the row
                ' and fires ListChanged to update the total.
                Lineas.ResetItem(Lineas.IndexOf(l))
            End If
        End Using
    End Sub

    Private Sub dgvLineas_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLineas.CellEndEdit
        ' The same is done after a cell edit, so a changed quantity or price updates the Total
        ' column and the label.
        Lineas.ResetItem(e.RowIndex)
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        ' Commits a cell still being edited, so Validar and Guardar see its value.
        dgvLineas.EndEdit()
        Try
            Dim guardado = Guardar()
            ' Nothing means Validar refused and has already shown the reason, so the form stays
            ' open.
            If guardado Is Nothing Then Return
            Tag = guardado
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            ' A failure inside the transaction keeps the form open with the user's edits still in
            ' place.
            MessageBox.Show("Ha ocurrido un error." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>Why the document cannot be saved, or "" when it can.</summary>
    Public Function Validar() As String
        If Entidad Is Nothing OrElse Entidad.id = 0 Then Return "Indique el cliente."
        If Lineas.Count = 0 Then Return "El comprobante no tiene líneas."
        If Lineas.Any(Function(l) String.IsNullOrWhiteSpace(l.descripcion) OrElse l.cantidad <= 0) Then Return "Hay líneas sin descripción o sin cantidad."
        ' A quote may total zero, but a pre-invoice or deposit may not. For example, 1 × 100 with
        ' a discount of 100 gives a total of 0 and is refused.
        If Tipo <> "PRESUPUESTO" AndAlso Lineas.Sum(Function(l) l.Total) <= 0 Then Return "El importe debe ser mayor que cero."
        Return ""
    End Function

    ''' <summary>
    ''' Saves the presupuesto (with its lines; removed lines are deleted) or the factura PREFACTURA/SEÑA
    ''' with its lines, in one transaction (the session's when one is open). Returns what was saved,
    ''' or Nothing (after telling why) when it cannot be saved.
    ''' </summary>
    Public Function Guardar() As EntidadBase
        Dim motivo = Validar()
        If motivo <> "" Then
            MessageBox.Show(motivo, "Atención")
            Return Nothing
        End If
        Dim ses = ClsVariablesSesion.Instancia
        ' Every statement below runs on this one connection with the transaction passed in.
        Dim conn = ses.getConn
        If Tipo = "PRESUPUESTO" Then
            Dim p = Presupuesto
            p.entidad_id = Entidad.id
            p.observaciones = txtObservaciones.Text.Trim
            ' Only new quotes are stamped with the date, branch and user; a modified quote keeps
            ' its stored ones.
            If p.id = 0 Then
                p.fechahora = ClsMain.FechaHora
                p.sucursal_id = ses.Sucursal.id
                p.usuario_id = ses.Usuario.id
            End If
            ClsTransaccion.Ejecutar(
                Sub(trn)
                    If p.id = 0 Then
                        ' The next number is the current maximum plus 1, taken inside the
                        ' transaction, so the first quote gets 1.
                        Using cmd As New MySqlCommand("SELECT IFNULL(MAX(nro_presupuesto), 0) + 1 FROM presupuesto", conn, trn)
                            p.nro_presupuesto = cmd.ExecuteScalar()
                        End Using
                        ' A new quote opens its communication with the client, where its situations are told.
                        Dim cat = ClsEnumerados.Instancia.lst_ComunicacionCat.Find(Function(c) c.descripcion = "PRESUPUESTO" AndAlso c.tipo = "CLIENTE")
                        ' If no matching category exists, comunicacion_cat_id is set to 0.
                        Dim com As New comunicacion With {.entidad_id = p.entidad_id, .fecha_hora = p.fechahora, .comunicacion_cat_id = If(cat Is Nothing, 0, cat.id)}
                        com.Insert(conn, trn)
                        Dim cl As New comunicacion_linea With {.comunicacion_id = com.id, .entidad_id = p.entidad_id, .fechahora = p.fechahora, .sucursal_id = p.sucursal_id,
                            .usuario_id = p.usuario_id, .motivo_id = modEntities.motivo.getMotivoId("PRESUPUESTO", 0), .observaciones = "Presupuesto Nro. " & p.nro_presupuesto}
                        ' The value returned by the insert is stored as the quote's link to this
                        ' communication line.
                        p.comunicacion_linea_id = cl.Insert(conn, trn)
                    End If
                    ' The quote is saved before its lines, because each line reads p.id just
                    ' below.
                    p.InsertUpdate(conn, trn)
                    ' Removed lines are deleted before the remaining ones are written.
                    For Each pl In quitadas
                        pl.Delete(conn, trn)
                    Next
                    Dim nuevas As New List(Of presupuesto_linea)
                    For Each l In Lineas
                        Dim pl = If(l.PresupuestoLinea, New presupuesto_linea)
                        pl.presupuesto_id = p.id : pl.descripcion = l.descripcion : pl.cantidad = l.cantidad : pl.precio = l.precio
                        pl.descuento = l.descuento : pl.producto_id = l.producto_id : pl.trabajo_precio_id = l.trabajo_precio_id : pl.moneda_id = l.moneda_id
                        pl.InsertUpdate(conn, trn)
                        pl.EstadoFila = ""
                        nuevas.Add(pl)
                    Next
                    ' Afterwards the quote's list holds only the lines just saved, so removed
                    ' lines no longer appear in it.
                    p.lstPresupuestoLinea = nuevas
                End Sub)
            ' This runs only after the transaction returns; if it throws, the quote keeps its
            ' previous EstadoFila.
            p.EstadoFila = ""
            Return p
        End If
        ' With EsSenia the factura is saved as SEÑA, otherwise as PREFACTURA. presupuesto_id is 0
        ' unless the document came from a quote.
        Dim f As New factura With {.tipo_factura = If(EsSenia, "SEÑA", "PREFACTURA"), .entidad_id = Entidad.id, .fecha_hora = ClsMain.FechaHora,
            .sucursal_id = ses.Sucursal.id, .usuario_id = ses.Usuario.id, .presupuesto_id = presupuestoOrigenId, .observaciones = txtObservaciones.Text.Trim}
        ClsTransaccion.Ejecutar(
            Sub(trn)
                ' The factura is inserted first so that f.id exists for each factura_linea.
                f.Insert(conn, trn)
                For Each l In Lineas
                    ' Only the description, quantity, price and discount of each line are written
                    ' to the factura line.
                    Dim fl As New factura_linea With {.factura_id = f.id, .descripcion = l.descripcion, .cantidad = l.cantidad, .precio = l.precio, .descuento = l.descuento}
                    fl.Insert(conn, trn)
                    ' A line is linked to an order only when it carries one.
                    If l.orden_id > 0 Then
                        Dim flo As New factura_linea_orden With {.factura_linea_id = fl.id, .orden_id = l.orden_id}
                        flo.Insert(conn, trn)
                    End If
                Next
            End Sub)
        Return f
    End Function

End Class
