' Windows Forms dialog that edits one order-material record: the user picks a metal material that
' applies to work orders, enters a quantity and chooses who supplies it, and the dialog shows the
' resulting amount. On load both combos are filled, then any existing record is copied into the
' controls. Each change to quantity, material or coefficient recomputes the amount through
' orden_material.CalcularPrecio, and a price and coefficient count only when the supplier is
' "TALLER". Accepting validates every child control, writes the values back into the shared record
' and returns it through Tag with DialogResult.OK.
Imports modEntities
Imports modFunciones

Public Class DlgOrdenMaterial
    ''' <summary>
    ''' Cls.OrdenMaterial is the record that is edited and handed back; when the constructor gets no
    ''' record, the one ClsServicios already holds is used.
    ''' </summary>
    Dim Cls As New ClsServicios

    Sub New(Optional ordenMaterial As orden_material = Nothing)
        InitializeComponent()
        If Not IsNothing(ordenMaterial) Then Cls.OrdenMaterial = ordenMaterial
    End Sub

    Private Sub FrmMonedaOrden_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With cbxMateriales
            .DisplayMember = "material"
            .ValueMember = "id"
            ' Only materials whose tipo is "METAL" and that apply to "ORDEN TRABAJO" are offered.
            .DataSource = ClsEnumerados.Instancia.lstMaterial _
                                            .FindAll(Function(x) x.tipo = "METAL" And x.vAplicaA("ORDEN TRABAJO")).ToList
        End With

        cbxPertenece.DataSource = ClsEnumerados.Instancia.lst_OrdenMaterialPertenece

        ' This runs after both DataSources are set, so that SelectedValue and Text can match list
        ' items.
        CargarOrdenMaterial()
    End Sub

    Private Sub CargarOrdenMaterial()
        With Cls.OrdenMaterial
            If .material_id > 0 Then
                ' The coefficient is recovered from the stored amount. For example, price 100,
                ' quantity 2 and importe 240 give 240 / 200 = 1.2. When price times quantity is
                ' zero, the result is 0 and no division happens.
                Dim temp = If(.Material.v_Precio * .cantidad = 0, 0D, .importe / (.Material.v_Precio * .cantidad))
                ' Setting these controls fires controlChanged, which may replace the coefficient
                ' with the material's own value. Assigning txtCoeficiente last makes the final
                ' recalculation use the recovered coefficient.
                cbxMateriales.SelectedValue = .material_id
                txtCantidad.Text = .cantidad
                cbxPertenece.Text = .pertenece
                lblCoeficiente.Text = Math.Round(temp, 2)
                txtCoeficiente.Text = lblCoeficiente.Text
            Else
                txtCantidad.Text = 0
            End If
        End With
    End Sub

    Private Sub controlChanged(sender As Object, e As EventArgs) Handles txtCantidad.TextChanged, cbxMateriales.SelectedIndexChanged, txtCoeficiente.TextChanged
        ' The label mirrors the typed value because the label is what shows while editing is
        ' locked.
        If sender Is txtCoeficiente Then
            lblCoeficiente.Text = txtCoeficiente.Text
        End If
        Calcular(sender)
    End Sub

    Private Sub Calcular(sender As Object)
        Dim precio As Decimal = 0
        Dim cantidad As Decimal = 0

        If IsNumeric(txtCantidad.Text) Then
            cantidad = CDec(txtCantidad.Text)
        End If

        Dim coef As Decimal = 0

        If IsNumeric(txtCoeficiente.Text) Then
            coef = CDec(txtCoeficiente.Text)
        End If



        ' Without "TALLER", a numeric quantity and a selected material, precio stays 0 and the
        ' coefficient is forced to 0.
        If (cbxPertenece.Text = "TALLER" And IsNumeric(txtCantidad.Text) And Not cbxMateriales.SelectedItem Is Nothing) Then
            With CType(cbxMateriales.SelectedItem, material)
                ' Unless the user typed the coefficient, it is reset to the material's utility for
                ' this quantity. Writing txtCoeficiente here re-enters controlChanged with that
                ' box as sender, so the nested pass keeps the value.
                If sender IsNot txtCoeficiente Then
                    coef = .vUtilidadAplicable(CDec(txtCantidad.Text)).utilidad
                    lblCoeficiente.Text = coef
                    txtCoeficiente.Text = coef
                End If
                precio = .v_Precio
            End With

        Else
            coef = 0
        End If
        ' The amount is shown as currency in the current culture; btnAceptar later parses this
        ' text back into importe.
        lblImporte.Text = String.Format("{0:c}", (orden_material.CalcularPrecio(precio, cantidad, coef)))
    End Sub


    Private Sub FrmMonedaOrden_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub txtCoeficiente_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCantidad.KeyPress, txtCoeficiente.KeyPress
        e.KeyChar = FuncUtiles.contDecimal(sender, e.KeyChar, False, 2)
    End Sub

    Private Sub cbxMateriales_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbxMateriales.Validating, cbxPertenece.Validating
        ' Both combos demand a selected material, and the Pertenece combo also demands non-blank
        ' text. Cancelling keeps focus on the control and makes ValidateChildren fail.
        If cbxMateriales.SelectedItem Is Nothing OrElse (sender Is cbxPertenece AndAlso cbxPertenece.Text.Trim = "") Then
            ErrorProvider1.SetError(sender, "Indique el dato")
            e.Cancel = True
            Exit Sub
        End If
        ErrorProvider1.SetError(sender, Nothing)
    End Sub

    Private Sub txtCantidad_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtCantidad.Validating
        If (Not IsNumeric(txtCantidad.Text)) Then
            ErrorProvider1.SetError(sender, "Indique la cantidad de material")
            e.Cancel = True
            Exit Sub
        End If
        ErrorProvider1.SetError(sender, Nothing)
    End Sub

    Private Sub cbxPertenece_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPertenece.SelectedIndexChanged
        ' For "CLIENTE", coefficient and amount are hidden, and the following Calcular yields a
        ' zero amount because the supplier is not "TALLER".
        If cbxPertenece.Text = "CLIENTE" Then
            lblTitCoeficiente.Visible = False
            lblCoeficiente.Visible = False
            lblTitImporte.Visible = False
            lblImporte.Visible = False
            pbxAutorizarUtilidad.Visible = False
        Else
            lblTitCoeficiente.Visible = True
            lblCoeficiente.Visible = True
            lblTitImporte.Visible = True
            lblImporte.Visible = True
            pbxAutorizarUtilidad.Visible = True
        End If

        Calcular(sender)
    End Sub

    Private Sub pbxAutorizarUtilidad_Click(sender As Object, e As EventArgs) Handles pbxAutorizarUtilidad.Click
        ' The tooltip text serves as the lock state: text containing "autorizar" means locked, and
        ' a click tries to unlock, while any other text means unlocked, and a click locks again.
        If ToolTip1.GetToolTip(pbxAutorizarUtilidad).ToLower.Contains("autorizar") Then
            Dim frm = New modPermisos.FrmAutorizar(ClsVariablesSesion.Instancia, "CAMBIAR_UTILIDAD_MATERIAL", "")
            ' The coefficient box becomes editable only when EstaAutorizadoPara grants
            ' "CAMBIAR_UTILIDAD_MATERIAL" to the session user.
            If modPermisos.ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "CAMBIAR_UTILIDAD_MATERIAL", True, "", "Creado dinamicamente, agregar descripcion") Then
                txtCoeficiente.Visible = True
                lblCoeficiente.Visible = False
                ToolTip1.SetToolTip(pbxAutorizarUtilidad, "Bloquear modificación de utilidad")
            End If
        Else
            txtCoeficiente.Visible = False
            lblCoeficiente.Visible = True
            ToolTip1.SetToolTip(pbxAutorizarUtilidad, "Autorizar cambio de utilidad")
        End If
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        If (ValidateChildren()) Then
            With Cls.OrdenMaterial
                .pertenece = cbxPertenece.Text
                If (IsNumeric(txtCantidad.Text)) Then .cantidad = CDec(txtCantidad.Text)
                ' importe changes only when the label text passes IsNumeric; otherwise the earlier
                ' value remains.
                If (IsNumeric(lblImporte.Text)) Then .importe = CDec(lblImporte.Text)
                .Material = cbxMateriales.SelectedItem
                .material_id = cbxMateriales.SelectedValue
            End With
            ' The caller reads the edited record from Tag after seeing DialogResult.OK.
            Me.Tag = Cls.OrdenMaterial
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If


    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub
End Class
