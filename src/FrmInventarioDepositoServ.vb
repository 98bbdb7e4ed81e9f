' Adapts the stock deposit inventory form to service work orders, so each row is an order
' (orden_id) rather than a product. The constructor runs the base constructor with the entity,
' then InitializeComponent, then InicializarServicio, which relabels the form and hides the
' product-only controls. The overrides of the base form's hooks count distinct orders for the
' totals, and add or remove two buttons per row. Those buttons are named from the row's order
' fields. Their click handlers read the row back from the button's Tag to open the order or its
' dialog window.
Imports System.Math
Imports System.Windows.Forms
Imports Telerik.WinControls.UI

Public Class FrmInventarioDepositoServ
    Inherits modStock.FrmInventarioDeposito

    Private frmDialogos As modComunicacion.FrmDialogos

    Public Sub New(ByVal InventarioDeposito As modEntities.inventario_deposito)
        MyBase.New(InventarioDeposito)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InicializarServicio()

    End Sub

    ''' <summary>
    ''' Sets the labels used for the two difference types and hides the physical-count totals and
    ''' the add-line button, which do not apply to orders.
    ''' </summary>
    Private Sub InicializarServicio()
        strDiferenciaEstado = "SERVICIO ESTADO"
        strDiferenciaDeposito = "SERVICIO DEPOSITO"

        lblTitProducto.Text = "ORDEN NRO"

        lblDetalleRubros.Visible = False
        lblTotFisico.Visible = False
        lblTitFisico.Visible = False

        btnAgregarLinea.Visible = False

        lblProdNoEncontrado.Text = "No se encontró la orden indicada."

    End Sub

    Private Sub FrmInventarioDeposito_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Text = "Inventario de Servicio"

        ' Calls the base drawing routine with Nothing, unlike btnAgregarLinea_Click, which passes
        ' one row at a time.
        MyBase.DibujarControles(Nothing)
    End Sub

    Protected Overrides Sub ActualizarTotales()
        ' Counts distinct order ids among rows not marked "D". For example, live rows with orders
        ' 5, 5 and 7 plus a "D" row with order 9 give "# OT: 2".
        lblCantDistintos.Text = "# OT: " & (From x In Cls.InventarioDeposito.lst_InventarioDepositoProducto
                                            Where x.EstadoFila <> "D"
                                            Select x.orden_id).Distinct.Count
    End Sub

    ''' <summary>
    ''' Widens the description label by 10 and places the two buttons to its right. Each button's
    ''' Top centres it on the label: with a label height of 23, Top = topFila - (37 - 23) / 2 =
    ''' topFila - 7.
    ''' </summary>
    Protected Overrides Sub DibujarOtrosControles(ByVal p As modEntities.inventario_deposito_producto, ByRef lblDescripcion As Windows.Forms.Label)
        Dim intIDProducto As Integer = p.orden_id
        Dim btnVerOT As Button
        Dim btnDialogos As Button

        With lblDescripcion
            .Width = .Width + 10
        End With

        '*************************************************BOTÓN VER OT***************************************************
        btnVerOT = New Button
        pnlProductos.Controls.Add(btnVerOT)

        With btnVerOT
            ' The name combines orden_id and vOrden. BorrarOtrosControles rebuilds this exact key
            ' to remove the button, so both formats must stay identical.
            .Name = "btnVerOT" & intIDProducto.ToString.Trim & "_" & p.vOrden.ToString.Trim
            .Parent = pnlProductos
            .Size = New System.Drawing.Size(42, 37)
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
            .Left = lblDescripcion.Left + lblDescripcion.Width + .Margin.Left
            .Image = My.Resources.eye
            ToolTip1.SetToolTip(btnVerOT, "Ver Orden de Trabajo")
            .Text = ""
            .Top = topFila - ((.Height - lblDescripcion.Height) / 2)
            ' The row entity stored in Tag is what both click handlers type-check and use.
            .Tag = p
            .BackColor = btnDiferenciasDeposito.BackColor

            AddHandler btnVerOT.Click, AddressOf btnVerOT_Click
        End With

        '*************************************************BOTÓN DIÁLOGOS***************************************************
        btnDialogos = New Button
        pnlProductos.Controls.Add(btnDialogos)

        With btnDialogos
            .Name = "btnDialogos" & intIDProducto.ToString.Trim & "_" & p.vOrden.ToString.Trim
            .Parent = pnlProductos
            .Size = New System.Drawing.Size(42, 37)
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
            ' Placed after btnVerOT, so it depends on that button's Left and Width already being
            ' set.
            .Left = btnVerOT.Left + btnVerOT.Width + .Margin.Left
            .Image = My.Resources.dialog
            ToolTip1.SetToolTip(btnDialogos, "Ver Diálogos")
            .Text = ""
            .Top = topFila - ((.Height - lblDescripcion.Height) / 2)
            .Tag = p
            .BackColor = btnDiferenciasDeposito.BackColor

            AddHandler btnDialogos.Click, AddressOf btnDialogos_Click
        End With


    End Sub

    Protected Overrides Sub BorrarOtrosControles(ByVal p As modEntities.inventario_deposito_producto)
        Dim intIDProducto As Integer = p.orden_id

        ' RemoveByKey matches by name, so a key built differently from the one in
        ' DibujarOtrosControles removes nothing.
        pnlProductos.Controls.RemoveByKey("btnVerOT" & intIDProducto.ToString.Trim & "_" & p.vOrden.ToString.Trim)
        pnlProductos.Controls.RemoveByKey("btnDialogos" & intIDProducto.ToString.Trim & "_" & p.vOrden.ToString.Trim)
    End Sub

    Protected Overrides Sub btnAgregarLinea_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim blnModifica As Boolean
        Dim lstInventarioDepositoProducto As List(Of modEntities.inventario_deposito_producto)
        Dim p As modEntities.inventario_deposito_producto

        ' The add-line button goes ahead even with blank text. Any other sender needs a non-blank
        ' code and passes blnModifica as False.
        If sender Is btnAgregarLinea OrElse Not String.IsNullOrWhiteSpace(txtCodBar.Text) Then
            blnModifica = sender Is btnAgregarLinea

            lstInventarioDepositoProducto = ClsInventarioServicio.AgregarOrdenes(txtCodBar.Text, Cls.InventarioDeposito, blnModifica)

            ' A null or empty result shows the not-found message. Otherwise every returned row is
            ' drawn.
            If Not lstInventarioDepositoProducto Is Nothing AndAlso lstInventarioDepositoProducto.Count > 0 Then
                lblProdNoEncontrado.Visible = False

                For Each p In lstInventarioDepositoProducto
                    MyBase.DibujarControles(p)
                Next
            Else
                lblProdNoEncontrado.Visible = True
            End If

            ' Selecting the text lets the next scan or entry overwrite it.
            txtCodBar.SelectAll()
        End If
    End Sub
    Private Sub btnVerOT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not sender.tag Is Nothing AndAlso sender.tag.GetType Is GetType(modEntities.inventario_deposito_producto) Then
            Dim p As modEntities.inventario_deposito_producto = sender.tag

            ' Only rows with a positive order id open the order form. It runs modally and is
            ' disposed after it closes.
            If p.orden_id > 0 Then
                Dim FrmOT As New FrmOrden(p.Orden, True)
                FrmOT.ShowDialog()
                FrmOT.Dispose()
            End If
        End If
    End Sub
    Private Sub btnDialogos_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not sender.tag Is Nothing AndAlso sender.tag.GetType Is GetType(modEntities.inventario_deposito_producto) Then
            Dim p As modEntities.inventario_deposito_producto = sender.tag

            ' Keeps one dialog window. A new one is created only when none exists or the current
            ' one is hidden; otherwise the open window reloads the clicked order's communication.
            If frmDialogos Is Nothing OrElse Not frmDialogos.Visible Then
                frmDialogos = New modComunicacion.FrmDialogos(p.Orden.v_Comunicacion, True, True)
                frmDialogos.SetearColoresDialogos(ColorTranslator.FromOle(RGB(240, 204, 0)), Color.White, Color.LightSteelBlue, Me.BackColor)
                frmDialogos.Show()
            Else
                frmDialogos.CargarComunicacion(p.Orden.v_Comunicacion)
            End If
        End If
    End Sub

End Class
