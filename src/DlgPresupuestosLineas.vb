' Shows the quotes loaded by Cls.CargarPresupuestosPendientes for a vehicle, an equipo or a
' client, and returns the user's choice through Tag with DialogResult OK. The constructors put the
' client, vehicle or equipo and the mode flags into Cls. Load binds dgvPresupuestos to
' Cls.lst_Presupuesto and dgvPresupuestoLinea to Cls.lstPresupuestoLinea through bgsLineas. In
' multiple-selection mode, ticking a quote copies its lines into the shared line list, and Aceptar
' returns the ticked lines. In single mode, the current quote's own lines are shown, and Aceptar
' returns that quote.
Imports modEntities
Imports modEstilos

Public Class DlgPresupuestosLineas

    ''' <summary>
    ''' Shared state for every handler: client, vehicle or equipo, the quote list, the working line
    ''' list and the line under the cursor.
    ''' </summary>
    Private Cls As New ClsPresupuesto
    Private bgsLineas As New BindingSource
    ''' <summary>
    ''' When False, Load hides the price, discount and subtotal columns and the total label.
    ''' </summary>
    Private mostrarCostos As Boolean = True
    ''' <summary>
    ''' Decides both the grid layout and what Aceptar returns: checked lines when True, one quote
    ''' when False.
    ''' </summary>
    Private seleccionMultiple As Boolean = True
    ''' <summary>
    ''' When True, Load keeps only quotes whose Tramite_linea id is zero.
    ''' </summary>
    Private excluirTramites As Boolean = False


    Sub New(ByVal Vehiculo As modEntities.vehiculo, ByVal Cliente As modEntities.cliente,
            Optional ByVal lstBlack As List(Of presupuesto_linea) = Nothing, Optional ByVal mostrarCostos As Boolean = True)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Cliente = Cliente
        Cls.Vehiculo = Vehiculo
        Cls.lstBlackPresupLinea = lstBlack
        Me.mostrarCostos = mostrarCostos


    End Sub
    Sub New(ByVal Equipo As modEntities.equipo, ByVal Cliente As modEntities.cliente,
            Optional ByVal lstBlack As List(Of presupuesto_linea) = Nothing, Optional ByVal mostrarCostos As Boolean = True)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Cliente = Cliente
        Cls.Equipo = Equipo
        Cls.lstBlackPresupLinea = lstBlack
        Me.mostrarCostos = mostrarCostos


    End Sub
    Sub New(ByVal Cliente As modEntities.cliente, Optional ByVal seleccionMultiple As Boolean = True, Optional ByVal excluirTramite As Boolean = False)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Cliente = Cliente
        mostrarCostos = mostrarCostos
        Me.seleccionMultiple = seleccionMultiple
        excluirTramites = excluirTramite

    End Sub
    Private Sub DlgPresupuestosLineas_Load(sender As Object, e As EventArgs) Handles Me.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        AdecuarEstilos()
        dgvPresupuestos.AutoGenerateColumns = False
        dgvPresupuestoLinea.AutoGenerateColumns = False
        ' bgsLineas is bound to the grid before it gets its list, so the handler added next also
        ' sees the first assignment.
        dgvPresupuestoLinea.DataSource = bgsLineas
        ' The total follows every reset of the lines; Mono raises no DataBindingComplete for one.
        AddHandler bgsLineas.ListChanged, Sub() dgvPresupuestoLinea_DataBindingComplete(dgvPresupuestoLinea, Nothing)
        ' Assigning the data source raises ListChanged, which fills lblTotal for the first time.
        bgsLineas.DataSource = Cls.lstPresupuestoLinea


        colPresTotal.Visible = mostrarCostos
        colImporte.Visible = mostrarCostos
        colDescuento.Visible = mostrarCostos
        colSubTotal.Visible = mostrarCostos
        lblTitTotal.Visible = mostrarCostos
        lblTotal.Visible = mostrarCostos

        Cls.CargarPresupuestosPendientes()
        If excluirTramites Then
            ' Every quote must have a non-null Tramite_linea here, or the filter throws.
            Cls.lst_Presupuesto = Cls.lst_Presupuesto.FindAll(Function(x) x.Tramite_linea.id = 0).ToList
        End If
        dgvPresupuestos.DataSource = Cls.lst_Presupuesto

        If Cls.Vehiculo.id > 0 Then
            lblVehiculo.Text = Cls.Vehiculo.vChapaMarcaModelo
        Else
            'está agregando un presupuesto para el Cliente
            lblVehiculo.Text = Cls.Cliente.ApeyNom
            lblTitulo.Text = "Agregar Prespuesto de Cliente: "
        End If

        ' Equipo is tested after Vehiculo, so an equipo label and title win. The client's name is
        ' shown only when neither id is above zero.
        If Cls.Equipo.id > 0 Then
            lblVehiculo.Text = Cls.Equipo.vCodigoMarcaModelo
            lblTitulo.Text = "Agregar Presupuestos del Equipo:"
        ElseIf Not Cls.Vehiculo.id > 0 Then
            'está agregando un presupuesto para el Cliente
            lblVehiculo.Text = Cls.Cliente.ApeyNom
            lblTitulo.Text = "Agregar Prespuesto de Cliente: "
        End If

        ' Load hides colLinCheck only here, so Aceptar later reads its visibility as the mode
        ' flag.
        If Not seleccionMultiple Then
            colPresCheck.Visible = False
            colLinCheck.Visible = False
            lklPresTodos.Visible = False
            lklPresNinguno.Visible = False
            lklLinTodas.Visible = False
            lklLinNinguna.Visible = False
            lblDetalle.Text = "Detalle"
        End If

        If seleccionMultiple Then
            ' Passing lklPresTodos as the sender ticks every quote on opening, so the line grid
            ' starts with all their lines checked.
            lklPres_LinkClicked(lklPresTodos, Nothing)
        End If

    End Sub

    Private Sub AdecuarEstilos()
        ClsEstilo.AplicarPropiedad(lblActivos, "ForeColor", "colorResaltado")
        ClsEstilo.AplicarPropiedad(lblDetalle, "ForeColor", "colorResaltado2")
        ClsEstilo.AplicarPropiedad(lblVehiculo, "ForeColor", "colorResaltado2")
        ClsEstilo.AplicarPropiedad(lblTotal, "ForeColor", "SEMAFORO_VERDE")
    End Sub

    Private Sub DlgPresupuestosLineas_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F5 and F10 are keyboard shortcuts for Aceptar and Cancelar.
        Select Case e.KeyCode
            Case Keys.F5
                btnAceptar_Click(Nothing, Nothing)
            Case Keys.F10
                btnCancelar_Click(Nothing, Nothing)

        End Select
    End Sub

    ''' <summary>
    ''' With no valor the cell toggles, and an empty cell counts as unticked: Nothing becomes True
    ''' and True becomes False. The new state then adds or removes that quote's lines.
    ''' </summary>
    Private Sub MarcarPresupuesto(ByVal rowIndex As Integer, ByVal colIndex As Integer, Optional ByVal valor As Boolean? = Nothing)

        If Not valor.HasValue Then
            If dgvPresupuestos.Rows(rowIndex).Cells(colIndex).Value Is Nothing Then
                valor = True
            Else
                valor = Not dgvPresupuestos.Rows(rowIndex).Cells(colIndex).Value

            End If
        End If

        dgvPresupuestos.Rows(rowIndex).Cells(colIndex).Value = valor

        AgregarQuitarLineas(dgvPresupuestos.Rows(rowIndex).DataBoundItem, valor.Value)
    End Sub
    Private Sub dgvPresupuestos_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPresupuestos.CellContentClick
        If e.ColumnIndex = colPresCheck.Index Then
            ' Only clicks on the tick column change a quote's selection.
            MarcarPresupuesto(e.RowIndex, e.ColumnIndex)
        End If

    End Sub

    Private Sub lklPres_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklPresTodos.LinkClicked, lklPresNinguno.LinkClicked
        For Each fila As DataGridViewRow In dgvPresupuestos.Rows
            MarcarPresupuesto(fila.Index, colPresCheck.Index, sender Is lklPresTodos)
        Next

    End Sub

    ''' <summary>
    ''' Lines are matched on the pair id and presupuesto_id, because line ids alone may repeat
    ''' across quotes.
    ''' </summary>
    Private Sub AgregarQuitarLineas(ByVal Presup As presupuesto, ByVal agregar As Boolean)

        If Not Presup Is Nothing Then

            If agregar Then
                For Each lin In Presup.lstPresupuestoLinea
                    If Not Cls.lstPresupuestoLinea.Exists(Function(x) (x.id = lin.id) And (x.presupuesto_id = lin.presupuesto_id)) Then
                        Cls.lstPresupuestoLinea.Add(lin)
                    End If
                    ' Even a line already in the list is re-checked, so ticking its quote again
                    ' undoes earlier per-line unticks.
                    Dim lineaExiste = Cls.lstPresupuestoLinea.Find(Function(x) (x.id = lin.id) And (x.presupuesto_id = lin.presupuesto_id))
                    If Not lineaExiste Is Nothing Then lineaExiste.vCheck = True
                Next
            Else
                ' Removal drops every line of the quote, checked or not. ToList copies the matches
                ' first, because removing from the list being enumerated would throw.
                For Each linea In Cls.lstPresupuestoLinea.Where(Function(lin) lin.presupuesto_id = Presup.id).ToList
                    Cls.lstPresupuestoLinea.Remove(linea)
                Next
            End If

            ' A List(Of T) raises no change notifications, so the grid only refreshes here. This
            ' also raises ListChanged, which recomputes the total.
            bgsLineas.ResetBindings(False)
        End If

    End Sub

    Private Sub dgvPresupuestoLinea_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPresupuestoLinea.CellContentClick
        If e.ColumnIndex = colLinCheck.Index Then
            ' The line toggled is the one SelectionChanged last stored in Cls.PresupuestoLinea.
            Cls.PresupuestoLinea.vCheck = Not Cls.PresupuestoLinea.vCheck
            bgsLineas.ResetBindings(False)
        End If
    End Sub

    Private Sub lklLin_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklLinTodas.LinkClicked, lklLinNinguna.LinkClicked
        For Each presupl In Cls.lstPresupuestoLinea
            presupl.vCheck = sender Is lklLinTodas
        Next
        ' Changing vCheck on the items raises no notification, so the reset is what redraws the
        ' checkboxes and the total.
        bgsLineas.ResetBindings(False)
    End Sub

    Private Sub dgvPresupuestoLinea_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvPresupuestoLinea.DataBindingComplete
        ' Only multiple mode sums here; single mode sets its own total when the quote changes.
        ' Example: checked lines of 100 and 50 plus an unchecked line of 30 show 150 as currency
        ' in the current culture.
        If seleccionMultiple Then
            lblTotal.Text = String.Format("{0:c}", Cls.lstPresupuestoLinea.FindAll(Function(x) x.vCheck).Sum(Function(x) x.vTotalLinea))
        End If
    End Sub

    Private Sub dgvPresupuestoLinea_SelectionChanged(sender As Object, e As EventArgs) Handles dgvPresupuestoLinea.SelectionChanged
        If Not dgvPresupuestoLinea.CurrentRow Is Nothing Then
            ' Keeps Cls.PresupuestoLinea in step with the grid's current row for the tick toggle.
            Cls.PresupuestoLinea = dgvPresupuestoLinea.CurrentRow.DataBoundItem
        Else
            Cls.PresupuestoLinea = Nothing
        End If
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        If Me.ValidateChildren Then
            Dim lstLineas As New List(Of presupuesto_linea)
            Dim Presup As New presupuesto
            ' The column's visibility stands for multiple mode, as Load hides it only when
            ' seleccionMultiple is False.
            If colLinCheck.Visible Then
                lstLineas = Cls.lstPresupuestoLinea.FindAll(Function(x) x.vCheck)
            ElseIf dgvPresupuestos.CurrentRow IsNot Nothing Then
                Presup = dgvPresupuestos.CurrentRow.DataBoundItem
            End If

            If colLinCheck.Visible Then
                ' With no line checked, the dialog stays open and nothing is returned.
                If lstLineas.Count > 0 Then
                    Me.Tag = lstLineas
                    DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            Else
                'si el objeto es válido sale del formulario
                If Not Presup Is Nothing AndAlso Presup.id <> 0 Then
                    Me.Tag = Presup
                    DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If

        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' DialogResult is left unset, so a modal caller sees Cancel.
        Me.Close()
    End Sub

    Private Sub dgvPresupuestos_SelectionChanged(sender As Object, e As EventArgs) Handles dgvPresupuestos.SelectionChanged
        ' Only single mode follows the current quote; in multiple mode the lines come from the
        ' ticks.
        If Not seleccionMultiple Then
            If Not dgvPresupuestos.CurrentRow Is Nothing Then
                ' The grid now shares the quote's own line list, and the total covers every line,
                ' since there are no checkboxes in this mode.
                Cls.lstPresupuestoLinea = CType(dgvPresupuestos.CurrentRow.DataBoundItem, presupuesto).lstPresupuestoLinea
                lblTotal.Text = String.Format("{0:c}", Cls.lstPresupuestoLinea.Sum(Function(x) x.vTotalLinea))

            Else
                Cls.Presupuesto = Nothing
                Cls.lstPresupuestoLinea = Nothing
                ' A fixed text is shown here instead of a culture-formatted zero.
                lblTotal.Text = "$0.00"
            End If
            ' Rebinding raises ListChanged, but the DataBindingComplete total is skipped in this
            ' mode, so the label keeps the value set above.
            bgsLineas.DataSource = Cls.lstPresupuestoLinea
        End If
    End Sub
End Class
