''' <summary>
''' The inventories of an area between two dates and the differences of the one selected (by
''' product/state and by deposit); starts deposit and group inventories, opens a count, and records
''' the situation and the solution of a difference under the permissions named by strAuto*.
''' </summary>
Public Class FrmDiferenciasInventarios
    Inherits Form

    ''' <summary>
    ''' The shared inventory object. MostrarDiferencias sets its InventarioDeposito, which
    ''' btnAbrir_Click and InstanciarFormInventario then rely on.
    ''' </summary>
    Protected Cls As New ClsInventario
    Protected misInventarios As Boolean
    ''' <summary>
    ''' The area passed to both the search and the generation of inventories. The Protected string
    ''' fields let a derived form reuse this screen for another area.
    ''' </summary>
    Protected inventarioPertenece As String = "STOCK"
    ''' <summary>
    ''' A comma-separated list of difference types. MostrarDiferencias splits it, so a derived form
    ''' can show several types in one grid.
    ''' </summary>
    Protected tiposDiferenciasProd As String = "STOCK CANTIDAD"
    Protected tiposDiferenciasDep As String = "STOCK DEPOSITO"
    Protected tipoDiferenciaCant As String = "STOCK CANTIDAD"
    ''' <summary>
    ''' This permission and the four below are checked through Autorizado before creating, opening
    ''' or annotating inventories.
    ''' </summary>
    Protected strAutoINVENTARIO_AGIL As String = "REALIZAR INVENTARIO AGIL"
    Protected strAutoAGREGAR_SITUACION As String = "AGREGAR SITUACION INVENTARIO"
    Protected strAutoINFORMAR_SOLUCION As String = "INFORMAR SOLUCION INVENTARIO"
    Protected strAutoMODIFICAR_SITUACION As String = "MODIFICAR SITUACION INVENTARIO"
    Protected strAutoMODIFICAR_SOLUCION As String = "MODIFICAR SOLUCION INVENTARIO"
    ''' <summary>
    ''' This message is shown when a group inventory is requested while the list still holds an
    ''' ABIERTO count.
    ''' </summary>
    Protected strRefrescarDep As String = "Antes de realizar el inventario, refresque los depósitos que faltan inventariar"

    Protected dtpDesde As New DateTimePicker With {.Left = 60, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Protected dtpHasta As New DateTimePicker With {.Left = 240, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Protected WithEvents btnBuscar As New Button With {.Text = "Buscar", .Left = 370, .Top = 8}
    Protected WithEvents btnNuevoInvDepositos As New Button With {.Text = "Nuevo inventario", .Left = 460, .Top = 8, .Width = 120}
    Protected WithEvents btnNuevoInvGrupo As New Button With {.Text = "Inventario de grupo", .Left = 585, .Top = 8, .Width = 130}
    Protected WithEvents dgvInventarios As New DataGridView With {.Left = 12, .Top = 40, .Width = 860, .Height = 180, .ReadOnly = True, .AllowUserToAddRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AutoGenerateColumns = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected WithEvents btnAbrir As New Button With {.Text = "Abrir inventario", .Left = 12, .Top = 225, .Width = 120}
    Protected WithEvents btnSituacion As New Button With {.Text = "Situación", .Left = 140, .Top = 225}
    Protected WithEvents btnSolucion As New Button With {.Text = "Solución", .Left = 225, .Top = 225}
    Protected dgvDifProd As New DataGridView With {.Left = 12, .Top = 255, .Width = 425, .Height = 220, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected dgvDifDep As New DataGridView With {.Left = 447, .Top = 255, .Width = 425, .Height = 220, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Protected colProdProducto As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Holds the difference grid that last received focus, so Situación and Solución act on it.
    ''' Before either grid is entered, btnSituacion_Click falls back to the product grid.
    ''' </summary>
    Private ultimaGrilla As DataGridView

    Public Sub New(misInventarios As Boolean)
        Me.misInventarios = misInventarios
        Text = If(misInventarios, "Mis Inventarios", "Inventarios")
        Size = New Size(900, 530)
        ' The search range defaults to the last month, ending at the picker's default value of
        ' today.
        dtpDesde.Value = Date.Today.AddMonths(-1)
        Controls.AddRange({New Label With {.Text = "Desde", .Left = 12, .Top = 13, .Width = 45}, dtpDesde, New Label With {.Text = "Hasta", .Left = 190, .Top = 13, .Width = 45}, dtpHasta,
                           btnBuscar, btnNuevoInvDepositos, btnNuevoInvGrupo, dgvInventarios, btnAbrir, btnSituacion, btnSolucion, dgvDifProd, dgvDifDep})
        Col(dgvInventarios, "vDeposito", "Depósito") : Col(dgvInventarios, "fechahora", "Fecha") : Col(dgvInventarios, "estado", "Estado")
        Col(dgvInventarios, "vCantidad", "Contados").DefaultCellStyle.Format = "0.##"
        For Each g In {dgvDifProd, dgvDifDep}
            Dim c = Col(g, "vProducto", "Producto")
            If g Is dgvDifProd Then colProdProducto = c
            Col(g, "tipo", "Tipo") : Col(g, "vDeposito", "Depósito sistema") : Col(g, "sistema", "Sistema") : Col(g, "fisico", "Físico")
            Col(g, "situacion", "Situación") : Col(g, "solucion", "Solución")
            ' Each Enter event records which difference grid is active for btnSituacion_Click.
            AddHandler g.Enter, Sub(s, e) ultimaGrilla = CType(s, DataGridView)
        Next
    End Sub

    Private Function Col(g As DataGridView, prop As String, titulo As String) As DataGridViewTextBoxColumn
        Dim c As New DataGridViewTextBoxColumn With {.DataPropertyName = prop, .HeaderText = titulo, .Name = "col" & g.Name & prop}
        g.Columns.Add(c)
        Return c
    End Function

    ''' <summary>Lists the area's deposit counts between the dates (the usuario's own when misInventarios).</summary>
    Protected Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        ' With misInventarios the list is limited to the current user's counts.
        Dim lst = Cls.CargarInventariosDeposito(inventarioPertenece, dtpDesde.Value, dtpHasta.Value, misInventarios)
        dgvInventarios.DataSource = lst.Select(Function(i) New FilaInventario(i)).ToList
        ' Reloading replaces the rows, so the differences and Cls.InventarioDeposito are refreshed
        ' from the new current row.
        MostrarDiferencias()
    End Sub

    Private Sub MostrarDiferencias()
        ' With no current row the id is 0 and InventarioDeposito is Nothing, so both difference
        ' grids load for id 0.
        Dim id = If(dgvInventarios.CurrentRow Is Nothing, 0, CType(dgvInventarios.CurrentRow.DataBoundItem, FilaInventario).Inventario.id)
        Cls.InventarioDeposito = If(dgvInventarios.CurrentRow Is Nothing, Nothing, CType(dgvInventarios.CurrentRow.DataBoundItem, FilaInventario).Inventario)
        Dim conn = ClsVariablesSesion.Instancia.getConn
        ' A single type such as "STOCK CANTIDAD" splits into a one-item list, while "A,B" would
        ' give two.
        dgvDifProd.DataSource = inventario_diferencia.FillListByInventarioDeposito(id, tiposDiferenciasProd.Split(","c).ToList, conn)
        dgvDifDep.DataSource = inventario_diferencia.FillListByInventarioDeposito(id, tiposDiferenciasDep.Split(","c).ToList, conn)
    End Sub

    Private Sub dgvInventarios_SelectionChanged(sender As Object, e As EventArgs) Handles dgvInventarios.SelectionChanged
        ' Any change of selection reloads both difference grids and moves Cls.InventarioDeposito
        ' to the new row.
        MostrarDiferencias()
    End Sub

    Private Function Autorizado(permiso As String) As Boolean
        ' Without the permission the user is told its name, and the caller stops.
        If ClsVariablesSesion.Instancia.Usuario.vTienePermiso(permiso) Then Return True
        MessageBox.Show("No tiene permiso para: " & permiso, "Atención")
        Return False
    End Function

    ''' <summary>A new inventory of one deposit chosen from the sucursal's.</summary>
    Protected Overridable Sub btnNuevoInvDepositos_Click(sender As Object, e As EventArgs) Handles btnNuevoInvDepositos.Click
        If Not Autorizado(strAutoINVENTARIO_AGIL) Then Return
        Using dlg As New FrmGrupoInventarioServ(True, False) With {.Text = "Depósito a inventariar"}
            If dlg.ShowDialog() = DialogResult.OK Then
                ' Only the first deposit the dialog returns is used, and the new inventory is kept
                ' in Cls.Inventario before the list is reloaded.
                Cls.Inventario = Cls.GenerarInventarioDeGrupo(CType(dlg.Tag, List(Of deposito)).Take(1).ToList, True, Nothing, inventarioPertenece)
                btnBuscar_Click(Nothing, Nothing)
            End If
        End Using
    End Sub

    ''' <summary>A new inventory of a group of deposits.</summary>
    Protected Overridable Sub btnNuevoInvGrupo_Click(sender As Object, e As EventArgs) Handles btnNuevoInvGrupo.Click
        If Not Autorizado(strAutoINVENTARIO_AGIL) Then Return
        ' A group inventory is refused while any listed count is still ABIERTO. Before any search
        ' the list is Nothing, the check yields Nothing, and If treats that as False.
        If CType(dgvInventarios.DataSource, List(Of FilaInventario))?.Exists(Function(f) f.estado = "ABIERTO") Then
            MessageBox.Show(strRefrescarDep, "Atención")
            Return
        End If
        Using dlg As New FrmGrupoInventarioServ(False, True)
            If dlg.ShowDialog() = DialogResult.OK Then
                ' The dialog's Tag is passed on as it stands, the group of deposits chosen.
                Cls.Inventario = Cls.GenerarInventarioDeGrupo(dlg.Tag, True, Nothing, inventarioPertenece)
                btnBuscar_Click(Nothing, Nothing)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' A derived form can override this to open its own count form. The base version opens the
    ''' count selected through Cls.InventarioDeposito.
    ''' </summary>
    Protected Overridable Function InstanciarFormInventario() As Form
        Return New FrmInventarioDeposito(Cls.InventarioDeposito)
    End Function

    Private Sub btnAbrir_Click(sender As Object, e As EventArgs) Handles btnAbrir.Click, dgvInventarios.CellDoubleClick
        If dgvInventarios.CurrentRow Is Nothing Then Return
        ' Open counts need the inventory permission. Counts in any other state open without a
        ' check.
        If Cls.InventarioDeposito.estado = "ABIERTO" AndAlso Not Autorizado(strAutoINVENTARIO_AGIL) Then Return
        Using f = InstanciarFormInventario()
            f.ShowDialog()
        End Using
        ' The list is reloaded after the count form closes, so changes made there show up.
        btnBuscar_Click(Nothing, Nothing)
    End Sub

    ''' <summary>Records the situation (or the solution) of the selected difference; changing one already recorded needs the MODIFICAR permission.</summary>
    Private Sub btnSituacion_Click(sender As Object, e As EventArgs) Handles btnSituacion.Click, btnSolucion.Click
        Dim g = If(ultimaGrilla, dgvDifProd)
        If g.CurrentRow Is Nothing Then
            MessageBox.Show("Seleccione una diferencia.", "Atención")
            Return
        End If
        Dim d = CType(g.CurrentRow.DataBoundItem, inventario_diferencia)
        ' The Solución button shares this handler, and the sender decides which of the two texts
        ' is edited.
        Dim solucion = sender Is btnSolucion
        Dim actual = If(solucion, d.solucion, d.situacion)
        ' An empty current text needs the INFORMAR or AGREGAR permission, and any text already
        ' recorded needs the matching MODIFICAR one.
        Dim permiso = If(solucion, If(actual = "", strAutoINFORMAR_SOLUCION, strAutoMODIFICAR_SOLUCION), If(actual = "", strAutoAGREGAR_SITUACION, strAutoMODIFICAR_SITUACION))
        If Not Autorizado(permiso) Then Return
        Dim texto = FrmTexto.Pedir(If(solucion, "Solución", "Situación"), "Indique " & If(solucion, "la solución:", "la situación:"), actual)
        ' Nothing means the text dialog was cancelled, so nothing is recorded.
        If texto Is Nothing Then Return
        Cls.RegistrarSituacion(d, texto, solucion)
        ' The grid is only repainted from its bound items, not reloaded, so the selection and the
        ' other rows stay as they are.
        g.Refresh()
    End Sub

    ''' <summary>A deposit count as a row of the list.</summary>
    Public Class FilaInventario
        Public Property Inventario As inventario_deposito
        Public Property vDeposito As String
        Public Property fechahora As Date
        Public Property estado As String
        Public Property vCantidad As Decimal
        Public Sub New(i As inventario_deposito)
            Inventario = i
            vDeposito = i.Deposito.nombre
            fechahora = i.fecha_hora
            estado = i.estado
            ' Contados is the sum of the physical counts of all the products in this deposit
            ' count.
            vCantidad = i.lst_InventarioDepositoProducto.Sum(Function(x) x.fisico)
        End Sub
    End Class

End Class
