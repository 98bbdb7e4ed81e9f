' Lets the user pick the deposit for one order from a supplied list, with an optional deposit
' preselected. The constructor stores the order, the list and the default, and Load binds them to
' the combo. Accepting leaves the chosen deposit in Tag and the checkbox state in UsarPorDefecto.
' The caller should read both only after ShowDialog returns OK.
Imports modEntities
Imports modFunciones
Public Class FrmDepositoOrden
    Dim lst_deposito As New List(Of deposito)
    Dim porDefecto As deposito
    Dim orden As orden
    Friend UsarPorDefecto As Boolean

    Sub New(ord As orden, lstDeposito As List(Of deposito), Optional depPorDefecto As deposito = Nothing)
        InitializeComponent()
        orden = ord
        lst_deposito = lstDeposito
        porDefecto = depPorDefecto
    End Sub

    Private Sub FrmDepositoOrden_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Depósito para orden Nro: " & orden.nro_orden
        Me.lblDeposito.Text = "Indique el depósito para la orden Nro: " & orden.nro_orden

        With cbxDeposito
            .ValueMember = "id"
            .DisplayMember = "v_NroNombre"
            .DataSource = lst_deposito
            ' The default is applied only when one was given; it can only become the selection if
            ' it is an item of the bound list.
            If porDefecto IsNot Nothing Then .SelectedItem = porDefecto
        End With
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' Only an id above zero closes with OK; otherwise nothing happens and the dialog stays
        ' open.
        If cbxDeposito.SelectedValue > 0 Then
            Me.Tag = cbxDeposito.SelectedItem
            UsarPorDefecto = chkUsarPorDefecto.Checked
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' No DialogResult is set here, so a modal caller gets Cancel and should ignore Tag.
        Me.Close()
    End Sub
End Class
