' Lets the user pick one of a client's stock products, or create a new product, and hands the
' chosen producto_stk back through Tag with DialogResult OK. The constructor stores the client on
' Cls. Load then binds the grid and fills it from Cls.lstProductosStkCliente. Double-click, Enter
' and the accept button all end in btnAceptar_Click. btnNuevo_Click instead builds a new
' producto_stk from the product returned by FrmProducto.
Imports modEntities
Imports modFunciones
Imports modPermisos
Imports modEstilos
Imports modStock
Imports modRecursos

Public Class FrmProductoCliente
    Private Cls As New ClsOrdenProducto

    Public Sub New(ByVal unCliente As cliente)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Must be set before Load, because BuscarProductos loads the product list through Cls.
        Cls.Cliente = unCliente

    End Sub

    Private Sub FrmProductoCliente_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The finder is attached to the grid before the data is loaded, so it works on
        ' dgvProductos from the first search.
        gridFinderBuscador.Grilla = dgvProductos
        AdecuarEstilos()
        BuscarProductos()


    End Sub
    Private Sub AdecuarEstilos()
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        btnNuevo.Image = My.Resources.Resources.add
        gridFinderBuscador.mostrarSiempre(True)
        gridFinderBuscador.Visible = True
    End Sub

    Private Sub BuscarProductos()

        Cls.CargarProductosCliente()
        ' The list is wrapped in a SortList before binding, so the grid gets a fresh sortable view
        ' each time it is refreshed.
        dgvProductos.DataSource = New SortList(Of producto_stk)(Cls.lstProductosStkCliente)

    End Sub

    Private Sub dgvProductos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvProductos.CellDoubleClick
        btnAceptar_Click(Nothing, Nothing)
    End Sub

    Private Sub dgvProductos_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvProductos.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Stops the grid's default Enter move to the next row, so CurrentRow is still the row
            ' the user chose when accept reads it.
            e.SuppressKeyPress = True
            btnAceptar_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptar.Click
        ' With no current row the dialog stays open and nothing is returned.
        If dgvProductos.CurrentRow Is Nothing Then Exit Sub
        ' The caller reads the selected producto_stk from Tag once the dialog returns OK.
        Me.Tag = dgvProductos.CurrentRow.DataBoundItem
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNuevo.Click

        Dim frm As Form = modPermisos.ClsPermisos.loadMForm(New FrmProducto(ClsVariablesSesion.Instancia, True, False, Name, True))
        ' Clearing MdiParent lets the form be shown modally, because an MDI child cannot be shown
        ' with ShowDialog.
        frm.MdiParent = Nothing
        If (frm.ShowDialog = DialogResult.OK) Then
            Cls.Orden_producto_stk = Cls.Orden.vProductoCliente
            ' The order line is marked "D" only when its product has a rubro_id greater than 0.
            If Cls.Orden_producto_stk.Producto_stk.Producto.rubro_id > 0 Then Cls.Orden_producto_stk.EstadoFila = "D"c
            Dim producto As producto
            ' On OK, FrmProducto leaves the new producto in its Tag.
            producto = DirectCast(frm.Tag, producto)
            producto.externo = True
            Dim producto_stk As New producto_stk
            producto_stk.Producto = producto
            ' The wrapper is marked "N" and copies its data from the product, so the caller
            ' receives it as a new row.
            producto_stk.EstadoFila = "N"c
            producto_stk.DatosFromProducto()
            Me.Tag = producto_stk
            DialogResult = DialogResult.OK
            Me.Close()
        End If
        ' Runs whether or not the result was OK, because a form shown with ShowDialog is not
        ' disposed when it closes.
        frm.Dispose()

    End Sub

End Class
