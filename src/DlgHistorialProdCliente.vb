' Shows a client's product history in two grids, one from orders and one from invoices, so the
' user can pick a single product. On load each grid is bound to its own BindingSource, which is
' filled by service queries that take the excluded-product list and the spare-parts flag. A
' double-click, or Enter and Aceptar on the visible tab, validates the current row's product. If
' it passes, the dialog stores the product in Tag and closes with OK. Escape or Cancelar closes
' with Cancel.
Imports System.ComponentModel
Imports modEntities
Public Class DlgHistorialProdCliente

    Private Cls As New ClsServicios

    ''' <summary>
    ''' The double-click handlers read the chosen row through each BindingSource's Position, not
    ''' through the grid event arguments.
    ''' </summary>
    Private bgsProductoOrden As New BindingSource
    Private bgsProductoFactura As New BindingSource
    ''' <summary>
    ''' Lista de productos que no se tomarán en cuenta.
    ''' </summary>
    Private blackList As New List(Of producto_stk)

    Private repuestos As Boolean

    ''' <summary>
    ''' Set only when the pick comes from the orders grid; an invoice pick leaves it as it was.
    ''' </summary>
    Friend OrdenProductoSeleccionado As orden_producto_stk


    Public Sub New(ByVal cli As cliente,
                    Optional ByVal black_List As List(Of producto_stk) = Nothing,
                    Optional ByVal incluirRepuestos As Boolean = True)
        InitializeComponent()
        Me.Cls.Cliente = cli
        dgvProdOrdenes.AutoGenerateColumns = False
        dgvProdFacturas.AutoGenerateColumns = False
        ' May be Nothing, since that is the default, and is passed on to both queries unchanged.
        blackList = black_List
        ' Passed to both queries to say whether spare parts are included.
        repuestos = incluirRepuestos
    End Sub

    Private Sub DlgOrdenesCliente_Load(sender As System.Object,
                                        e As System.EventArgs) Handles MyBase.Load
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        Me.Text = "Órdenes y Facturas del Cliente: " & Cls.Cliente.AyN
        ' Grids are bound first, so filling the sources afterwards shows the rows at once.
        dgvProdOrdenes.DataSource = bgsProductoOrden
        dgvProdFacturas.DataSource = bgsProductoFactura
        bgsProductoOrden.DataSource = Cls.FindProductosOrdenCliente(blackList, repuestos)
        bgsProductoFactura.DataSource = Cls.FindProductoFacturaCliente(blackList, repuestos)
    End Sub

    Private Sub dgvProdOrdenes_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvProdOrdenes.CellDoubleClick
        ' btnAceptar_Click also calls this handler with Nothing arguments, so it relies only on
        ' the selection and Position.
        If dgvProdOrdenes.SelectedRows.Count = 1 Then
            Dim item As orden_producto_stk = bgsProductoOrden.Item(bgsProductoOrden.Position)
            ' If validation fails the dialog stays open and nothing is recorded.
            If Cls.ValidarProductoParaOrden(item.Producto_stk) Then
                OrdenProductoSeleccionado = bgsProductoOrden.Item(bgsProductoOrden.Position)
                ' The caller reads the chosen product from Tag after an OK result.
                Me.Tag = item.Producto_stk
                Me.DialogResult = Windows.Forms.DialogResult.OK

                Me.Close()
            End If
            item = Nothing
        End If
    End Sub

    Private Sub dgvProdFacturas_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvProdFacturas.CellDoubleClick
        If dgvProdFacturas.SelectedRows.Count = 1 Then
            Dim item As factura_linea = bgsProductoFactura.Item(bgsProductoFactura.Position)
            If Cls.ValidarProductoParaOrden(item.Producto_stk) Then
                Me.Tag = item.Producto_stk
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
            item = Nothing
        End If
    End Sub

    Private Sub cmsOrden_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsOrden.Opening
        ' Disables the menu when there is no current row, so btnVerOrden never casts an empty row.
        cmsOrden.Enabled = dgvProdOrdenes.CurrentRow IsNot Nothing
    End Sub

    Private Sub btnVerOrden_Click(sender As System.Object, e As System.EventArgs) Handles btnVerOrden.Click
        ' Opens the row's order modally, and Using disposes the form once it closes.
        Using frm = modPermisos.ClsPermisos.loadForm(New FrmOrden(CType(dgvProdOrdenes.CurrentRow.DataBoundItem, orden_producto_stk).Orden, True), True)
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub DlgHistorialProdCliente_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(Windows.Forms.Keys.Escape) Then
            btnCancelar_Click(Nothing, Nothing)
        ElseIf e.KeyChar = ChrW(Windows.Forms.Keys.Return) Then
            btnAceptar_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptar.Click
        ' Acts only on the grid of the tab in view, and only if that grid has a current row.
        If tabHistorial.SelectedTab Is tpgOrdenes And dgvProdOrdenes.CurrentRow IsNot Nothing Then

            dgvProdOrdenes_CellDoubleClick(Nothing, Nothing)

        ElseIf tabHistorial.SelectedTab Is tpgFacturas And dgvProdFacturas.CurrentRow IsNot Nothing Then

            dgvProdFacturas_CellDoubleClick(Nothing, Nothing)

        End If
    End Sub

    Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
        ' Cancel leaves Tag and OrdenProductoSeleccionado untouched.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
