' Dialog for creating or editing one trabajo_precio record, which is held in Cls.Trabajo_Precio
' from construction until it is handed back. On load, system parameters decide which fields
' appear: cost and margin, a manual sale price, or a single price box, and whether an account is
' asked for. Price fields are locked when the price list depends on another list. The entity's
' values are then copied into the controls. Aceptar runs every Validating handler, writes the
' controls back, derives the sale price or the margin, joins the checked brands, and returns the
' entity in Tag with DialogResult OK.
Imports modEntities.ClsEnumerados
Imports modEntities
Imports modPermisos
Imports modEstilos
Imports modFunciones
Public Class FrmTrabajoPrecio
    ''' <summary>
    ''' Every handler reads and writes the record through Cls.Trabajo_Precio, and Aceptar returns
    ''' that same object.
    ''' </summary>
    Dim Cls As New ClsServicios

    ''' <summary>
    ''' Read once when the form is created; Aceptar stamps this id as lista_precio_id on both new
    ''' and edited records.
    ''' </summary>
    Dim ListaPreciosDefectoId = modEntities.parametro.GetIdListaPrecioDefecto()
    ''' <summary>
    ''' Cuando estamos modificando
    ''' </summary>
    Sub New(pre As trabajo_precio)
        InitializeComponent()
        ' Editing constructor: the caller's record is kept and marked with row state "U".
        Cls.Trabajo_Precio = pre
        Cls.Trabajo_Precio.EstadoFila = "U"
    End Sub

    ''' <summary>
    ''' Constructor for adding a record; its row state is set to "N".
    ''' </summary>
    Sub New()

        InitializeComponent()
        Cls.Trabajo_Precio = Nothing
        Cls.Trabajo_Precio.EstadoFila = "N"
    End Sub
    Private Sub FrmTrabajoPrecio_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' AutoValidate is EnableAllowFocusChange: a field left invalid does not keep Cancelar from closing (Mono cancels the close).
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = False
    End Sub

    Private Sub FrmTrabajoPrecio_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Aplica el estilo visual de la aplicación
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        lblCaracteristicaDesc.Text = ""
        ' The characteristic panel appears only if at least one active characteristic has type
        ' TRABAJO; otherwise its height is given to the brand list.
        If Instancia.lstCaracteristicaActivas.Exists(Function(x) x.tipo = "TRABAJO") = False Then
            'No se cargaron caracteristicas tipo TRABAJO
            'entonces, no mostramos el panel de caracteristicas
            pnlCaracteristica.Visible = False
            clbMarca.Height += pnlCaracteristica.Height
        End If
        spcTodo.Panel2Collapsed = True

        ' The parameter defaults to "1". When it is 0, the cost box becomes the only price entry,
        ' and Aceptar later stores its value as precio_vta.
        If CBool(parametro.GetValor("USA COSTOS TRABAJOS", "1", "1=El sistema utiliza costos para los trabajos. 0=No utiliza costos, sólo precios.", Acceso.SISTEMA, "SISTEMA")) = False Then
            'En caso de no utilizar costos, ocultamos todas las partes del form
            'relacionadas con este concepto
            'y ocultamos los labels de precio calculado, ya que esta configuración supone
            'que el precio siempre se indica en forma manual
            Cls.Trabajo_Precio.costo = Cls.Trabajo_Precio.precio
            Cls.Trabajo_Precio.utilidad = 0
            lblCosto.Text = "Precio"
            lblUtilidad.Visible = False
            txtUtilidad.Visible = False
            txtUtilidad.Text = 0
            lblPorc.Visible = False
            lblPrecio.Visible = False
            lblPrecioVta.Visible = False
            txtPrecioVta.Visible = False
        Else
            ' With costs in use, a new record (id 0) shows cost and margin. An existing record
            ' whose price was set by hand (es_precio_calculado False) puts the sale price box
            ' where the margin box was, so the price is typed and the margin is derived on accept.
            If Cls.Trabajo_Precio.id = 0 Then
                lblPrecioVta.Visible = False
                txtPrecioVta.Visible = False
            Else
                If Cls.Trabajo_Precio.es_precio_calculado = False Then
                    lblPrecioVta.Visible = True
                    lblPrecioVta.Location = lblUtilidad.Location
                    txtPrecioVta.Visible = True
                    txtPrecioVta.Location = txtUtilidad.Location

                    lblUtilidad.Visible = False
                    txtUtilidad.Visible = False
                    lblPorc.Visible = False

                Else
                    lblPrecioVta.Visible = False
                    txtPrecioVta.Visible = False
                End If
            End If
        End If
        ' A record whose list depends on another list gets its price fields disabled. Failing
        ' that, the default list's dependency is checked, because Aceptar always assigns the
        ' default list.
        If Not Cls.Trabajo_Precio Is Nothing AndAlso Cls.Trabajo_Precio.ListaPrecio.lista_precio_depende_id <> 0 Then
            'No es posible modificar el valor de la lista de precio si esta se encuentra enlazada
            txtCosto.Enabled = False
            txtUtilidad.Enabled = False
            txtPrecioVta.Enabled = False
        ElseIf cfg_Configuracion.Param_LISTA_PRECIO_DEFECTO.lista_precio_depende_id <> 0 Then
            'Agregamos directamente un nuevo precio para la lista de precios por defecto
            'No es posible modificar el valor de la lista de precio si esta se encuentra enlazada
            txtCosto.Enabled = False
            txtUtilidad.Enabled = False
            txtPrecioVta.Enabled = False
        End If


        ' When accounts are not taken from trabajo_precio, the account controls are hidden and the
        ' currency combo moves into their place, widened by the account label's width. Hiding
        ' btnCuenta also turns off its required-account check.
        If CBool(parametro.GetValor("USA CUENTA EN TRABAJOS", "1", "1=El sistema toma la cuenta de la tabla trabajo_precio. 0=Utiliza la cuenta configurada en el parametro CUENTA DE SERVICIOS.", Acceso.SISTEMA, "SISTEMA")) = False Then
            'no mostramos el combo ni el botón de moneda
            lblMonedaTit.Left = lblCuentaTit.Left
            cbxMonedas.Left = lblMonedaTit.Right + lblMonedaTit.Margin.Right
            cbxMonedas.Width += lblCuenta.Width
            lblCuentaTit.Visible = False
            lblCuenta.Visible = False
            btnCuenta.Visible = False
        End If

        With cbxMonedas
            .ValueMember = "id"
            .DisplayMember = "SimbNom"
            .DataSource = Instancia.lst_Moneda
        End With
        cbxAjustaAncho(cbxMonedas)
        If Instancia.lst_Moneda.Count = 1 Then
            cbxMonedas.Visible = False
        End If

        clbMarca.Items.AddRange(Instancia.lstMarcaTrabajo.ToArray)
        ' Code length is limited to the nro_trabajo column length.
        txtCodigo.MaxLength = Instancia.getLengthColumn("trabajo_precio", "nro_trabajo")

        With Cls.Trabajo_Precio
            txtCodigo.Text = .nro_trabajo
            ' Without costs, the cost box shows the stored precio instead of costo. Aceptar tests
            ' the same configuration value.
            txtCosto.Text = If(cfg_Configuracion.Param_USA_COSTOS_TRABAJOS = "0", .precio, .costo)
            txtNombre.Text = .observacion
            txtUtilidad.Text = .utilidad
            txtPrecioVta.Text = .precio_vta
            MostrarCuenta()

            ' A moneda_id of 0 or less leaves the combo's default selection.
            If .moneda_id > 0 Then
                cbxMonedas.SelectedValue = .moneda_id
            End If
            If .vCaracteristica.id > 0 Then
                pbxCaracteristica.Image = Cls.Trabajo_Precio.vCaracteristica.vImagen(True, True)
                lblCaracteristicaDesc.Text = Cls.Trabajo_Precio.vCaracteristica.descripcion
            End If

            ' marca is a comma-separated list of brand names. Each name equal to an item in
            ' clbMarca is checked, and unknown names are ignored. Names are not trimmed, so "A, B"
            ' looks up " B".
            If .marca.Trim.Length > 0 Then
                Dim strA() As String = .marca.Split(",")
                For Each str As String In strA
                    Dim idx As Integer = clbMarca.Items.IndexOf(str)
                    If idx >= 0 Then
                        clbMarca.SetItemChecked(idx, True)
                    End If
                Next
            End If
        End With

        txtNombre.Select()

    End Sub

    ''' <summary>
    ''' Called from Load and after an account is chosen. It shows the account id, with its
    ''' description as the tooltip, or a prompt when cuenta_id is 0.
    ''' </summary>
    Private Sub MostrarCuenta()
        With Cls.Trabajo_Precio
            If .cuenta_id > 0 Then
                lblCuenta.Text = .cuenta_id
                ToolTip1.SetToolTip(lblCuenta, .Cuenta.descripcion)

            Else
                lblCuenta.Text = "(Seleccionar..)"
                ToolTip1.SetToolTip(lblCuenta, "Seleccione una cuena")
            End If

        End With
    End Sub


    ''' <summary>
    ''' Shared required-field rule: empty or whitespace-only text keeps the focus (e.Cancel) and
    ''' flags the control. The currency combo is judged by its displayed text.
    ''' </summary>
    Private Sub txt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
    Handles txtPrecioVta.Validating, txtCosto.Validating, txtUtilidad.Validating, txtNombre.Validating, cbxMonedas.Validating
        If sender.Text.Trim.Length = 0 Then
            ErrorProvider1.SetError(sender, "Campo obligatorio")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(sender, Nothing)
        End If
    End Sub

    Private Sub txtCosto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCosto.KeyPress
        e.KeyChar = contDecimal(sender, e.KeyChar, False, 2)
    End Sub

    ''' <summary>
    ''' Margin and sale price use the same two-decimal key filter as cost.
    ''' </summary>
    Private Sub txtUtilidad_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUtilidad.KeyPress, txtPrecioVta.KeyPress
        e.KeyChar = contDecimal(sender, e.KeyChar, False, 2)
    End Sub

    Private Sub txtCodigo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtCodigo.Validating
        ' Length is checked without trimming, so a code made only of spaces passes here, while
        ' Aceptar stores the trimmed text.
        If txtCodigo.Text.Length = 0 Then
            ErrorProvider1.SetError(txtCodigo, "Ingrese el codigo del Trabajo")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(txtCodigo, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Live preview. When the margin box is visible, the price comes from calcularPrecio(cost,
    ''' margin), or 0 if either value is not numeric. When the sale price box is visible, its text
    ''' is echoed. Otherwise the preview shows 0.
    ''' </summary>
    Private Sub txtUtilidadCosto_TextChanged(sender As Object, e As EventArgs) Handles txtCosto.TextChanged, txtUtilidad.TextChanged, txtPrecioVta.TextChanged
        If txtUtilidad.Visible = True Then
            If IsNumeric(txtCosto.Text) And IsNumeric(txtUtilidad.Text) Then
                lblPrecio.Text = String.Format("Precio: {0:c} ", trabajo_precio.calcularPrecio(txtCosto.Text, txtUtilidad.Text))
            Else
                lblPrecio.Text = String.Format("Precio: {0:c} ", 0)
            End If
        ElseIf txtPrecioVta.Visible = True Then
            lblPrecio.Text = String.Format("Precio: {0:c} ", txtPrecioVta.Text)
        Else
            lblPrecio.Text = String.Format("Precio: {0:c} ", 0)

        End If
    End Sub


    ''' <summary>
    ''' Suggestions are loaded once the text reaches 3 characters, using its first 3 characters.
    ''' Typing "rep" loads matches for "rep", and longer text keeps that list. Deleting back to "re"
    ''' clears the list, so the next 3-character prefix reloads.
    ''' </summary>
    Private Sub txtNombre_TextChanged(sender As Object, e As EventArgs) Handles txtNombre.TextChanged
        Dim txtNom = DirectCast(sender, TextBox)
        If txtNom.Enabled = True Then
            'Insertamos a la tabla de observaciones para la próxima escritura
            If txtNom.Text.Trim.Length <= 2 Then
                If txtNombre.AutoCompleteCustomSource.Count > 0 Then
                    txtNombre.AutoCompleteCustomSource.Clear()
                End If
            ElseIf txtNom.Text.Trim.Length >= 3 AndAlso txtNombre.AutoCompleteCustomSource.Count = 0 Then
                txtNombre.AutoCompleteCustomSource = Cls.FindTrabajoPrecios(txtNom.Text.Trim.Substring(0, 3))
            End If
        End If
    End Sub

    Private Sub btnCuenta_Click(sender As Object, e As EventArgs) Handles btnCuenta.Click
        ' The account dialog returns the chosen account in Tag, and its id is copied into
        ' cuenta_id.
        Dim frm = ClsPermisos.loadForm(New modCuentas.DlgCuenta, True)
        If frm.ShowDialog = DialogResult.OK Then
            Cls.Trabajo_Precio.Cuenta = frm.Tag
            Cls.Trabajo_Precio.cuenta_id = Cls.Trabajo_Precio.Cuenta.id
            MostrarCuenta()
        End If
    End Sub

    Private Sub btnCuenta_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles btnCuenta.Validating
        ' The account is required only while the button is visible, that is, when USA CUENTA EN
        ' TRABAJOS is on.
        If Cls.Trabajo_Precio.cuenta_id = 0 And btnCuenta.Visible = True Then
            ErrorProvider1.SetError(lblCuenta, "Indique la cuenta")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(lblCuenta, Nothing)
        End If
    End Sub


    Private Sub btnBuscarCaracteristica_Click(sender As Object, e As EventArgs) Handles btnBuscarCaracteristica.Click
        ' A form with an MDI parent cannot be shown modally, so the parent is cleared before
        ' ShowDialog.
        Dim frm = ClsPermisos.loadForm(New modEntidad.FrmCaracteristica(ClsVariablesSesion.Instancia, True, "TRABAJO", True), False)
        frm.MdiParent = Nothing
        If frm.ShowDialog = DialogResult.OK Then
            ' Only the first returned characteristic is used. It is stored through setAdicional
            ' under the key kept in lblCaracteristica.Tag, and vCaracteristica is then reread for
            ' the image and description.
            Dim lst = DirectCast(frm.Tag, List(Of caracteristica))
            Dim car = lst.First
            Cls.Trabajo_Precio.setAdicional(lblCaracteristica.Tag, car.id)

            pbxCaracteristica.Image = Cls.Trabajo_Precio.vCaracteristica.vImagen(True, True)
            lblCaracteristicaDesc.Text = Cls.Trabajo_Precio.vCaracteristica.descripcion
        End If
    End Sub

    Private Sub btnQuitarCaracteristica_Click(sender As Object, e As EventArgs) Handles btnQuitarCaracteristica.Click
        If Cls.Trabajo_Precio.vCaracteristica.id > 0 Then
            ' Stores an empty value under the same key to detach the characteristic.
            Cls.Trabajo_Precio.setAdicional(lblCaracteristica.Tag, "")
            pbxCaracteristica.Image = Nothing
            lblCaracteristicaDesc.Text = ""
        End If
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' ValidateChildren fires every Validating handler, and any cancelled check leaves the
        ' dialog open with nothing written.
        If ValidateChildren() = True Then
            With Cls.Trabajo_Precio
                .nro_trabajo = txtCodigo.Text.Trim

                .moneda_id = cbxMonedas.SelectedValue
                .observacion = txtNombre.Text.Trim

                ' Three pricing paths, with non-numeric text taken as 0. With costs and a
                ' calculated or new record, the margin is typed and precio_vta =
                ' calcularPrecio(cost, margin); new records are marked calculated. With costs and
                ' a manual price, precio_vta is typed and the margin is back-calculated with
                ' calcularUtilidad. Without costs, the cost box value becomes precio_vta.
                If cfg_Configuracion.Param_USA_COSTOS_TRABAJOS = "1" Then
                    .costo = IIf(IsNumeric(txtCosto.Text), txtCosto.Text, 0)
                    If .es_precio_calculado = True OrElse .id = 0 Then
                        If .id = 0 Then
                            .es_precio_calculado = True
                        End If
                        .utilidad = IIf(IsNumeric(txtUtilidad.Text), txtUtilidad.Text, 0)
                        .precio_vta = trabajo_precio.calcularPrecio(.costo, .utilidad)
                    Else
                        .precio_vta = IIf(IsNumeric(txtPrecioVta.Text), txtPrecioVta.Text, 0)
                        .utilidad = trabajo_precio.calcularUtilidad(.costo, .precio_vta)
                    End If
                Else
                    .precio_vta = IIf(IsNumeric(txtCosto.Text), txtCosto.Text, 0)
                End If

                ' Checked brands are joined as "A,B," and the trailing comma is removed, giving
                ' "A,B". With none checked, marca stays "".
                .marca = ""
                For Each a In clbMarca.CheckedItems
                    .marca &= a & ","
                Next

                If .marca.Length > 0 Then
                    .marca = .marca.Remove(.marca.Length - 1)
                End If

                .lista_precio_id = ListaPreciosDefectoId


            End With
            ' After OK, the caller reads the updated entity from Tag.
            Me.Tag = Cls.Trabajo_Precio
            Me.DialogResult = DialogResult.OK
            Me.Close()

        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' Closes without setting DialogResult, so a ShowDialog caller gets Cancel and no entity in
        ' Tag.
        Me.Close()
    End Sub


End Class
