' Lets the user assign the non-voided jobs of a work order to a user who holds the mechanic role.
' The constructor stores the order on the Cls instance. Load checks the role parameter and fills
' the user combo, then CargarOrden binds the grouped jobs to the checked list. btnAsignar rewrites
' usuario_id, Usuario and EstadoFila on the rows behind each checked item and rebuilds the
' grouping. btnAceptar closes with DialogResult.OK only after the user confirms.
Imports modEntities

Public Class FrmTrabajosUsuario

    Sub New(Orden As modEntities.orden)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Orden = Orden
    End Sub

    ''' <summary>
    ''' Field initializers run before the constructor body, so Cls already exists when the
    ''' constructor assigns the order to it.
    ''' </summary>
    Dim Cls As New ClsServicios

    Private Sub FrmTrabajosUsuario_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim estilo As New modEstilos.ClsEstilo(Nothing)
        estilo.AplicarEstilo(Me, False)

        modEstilos.ClsEstilo.AplicarPropiedad(lblOrden, "ForeColor", "colorResaltado")

        estilo.AddHotKey(Me, Me.btnTodos, "ACCION 1", "Seleccionar Todos")
        estilo.AddHotKey(Me, Me.btnNinguno, "ACCION 2", "Seleccionar Ninguno")

        ' Both buttons are shifted left by the full form width; their hot keys stay registered
        ' either way.
        Me.btnTodos.Left -= Me.Width
        Me.btnNinguno.Left -= Me.Width

        With cbxUsuario
            .ValueMember = "id"
            .DisplayMember = "ApeyNom"

            ' The role id must be numeric and must match a known role. Otherwise the form closes
            ' and Load returns before any binding is done.
            Dim IdRolMecanico As String = parametro.GetValor("ROL MECANICO", "", "Identificador del rol de Mecánico y Técnico.")
            If Not IsNumeric(IdRolMecanico) OrElse Not ClsEnumerados.Instancia.Roles.Exists(Function(x) x.id = IdRolMecanico) Then
                MessageBox.Show("No está configurado el rol de Mecánico o Técnico en los parámetros de sistema. Por favor, consulte con el administrador.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Me.Close()
                Return
            End If

            ' Only users with a role entry equal to that id are listed. An empty list leaves the
            ' form open, with an error icon on the combo.
            Dim listUsuariosSucursal = ClsEnumerados.Instancia.lst_UsuariosSucursal.FindAll(Function(x) x.lst_UsuarioRol.Exists(Function(y) y.rol_id = IdRolMecanico))
            Me.cbxUsuario.DataSource = listUsuariosSucursal
            If listUsuariosSucursal.Count = 0 Then Me.ErrorProvider1.SetError(Me.cbxUsuario, "No se encontraron usuarios con el rol Mecánico o Técnico.")

            ' The session user is preselected only when they appear in the list.
            If listUsuariosSucursal.Exists(Function(x) x.id = modEntities.ClsVariablesSesion.Instancia.Usuario.id) Then Me.cbxUsuario.SelectedValue = modEntities.ClsVariablesSesion.Instancia.Usuario.id
        End With

        CargarOrden()
    End Sub

    Private Sub CargarOrden()
        With Me.Cls.Orden
            Me.lblOrden.Text = "Orden Nro: " & .nro_orden

            With clbTrabajos
                CargarTrabajos()

                'cargo todos los trabajos
                .DataSource = Me.bgsTrabajos
                .ValueMember = "trabajo_precio_id"
                .DisplayMember = "vDetalle"
            End With

            ' Passing lklSinasignar checks only the items whose usuario_id is 0.
            Me.lkl_LinkClicked(Me.lklSinasignar, Nothing)
        End With
    End Sub

    Dim bgsTrabajos As New BindingSource
    Private Sub CargarTrabajos()
        ' Rows that are not voided and have a positive trabajo_precio_id are grouped by the pair
        ' of trabajo_precio_id and usuario_id, and each group becomes one list item. The positive
        ' filter makes cant equal the group size. Text and user come from the group's first row.
        ' For example, three rows with price id 5, two unassigned and one assigned to user 7, give
        ' the items "2 <code>" and "1 <code> - <user>".
        bgsTrabajos.DataSource = Me.Cls.Orden.lst_OrdenTrabajo.Where(Function(ot) ot.anulado = dbCOLUMNS.getDefaultValue(ot.anulado.GetType()) And ot.trabajo_precio_id > 0).GroupBy(Function(ot) New With {Key .trabajo_precio_id = ot.trabajo_precio_id, Key .usuario_id = ot.usuario_id},
                                                                                        Function(a, group) New With {a.trabajo_precio_id, a.usuario_id, .Group = group, .cant = group.Count(Function(ot) ot.trabajo_precio_id <> 0)}).Select(Function(a) New With {a.cant, a.trabajo_precio_id, a.usuario_id, .vDetalle = a.cant & " " & a.Group.First().vCodTrabajoObservacion & CStr(IIf(a.Group.First.usuario_id > 0, " - " & a.Group.First.vUsuario, ""))}).ToList()
        bgsTrabajos.ResetBindings(False)

        ' Aceptar is enabled only once some row has a user and a set EstadoFila, which btnAsignar
        ' provides with "U".
        Me.btnAceptar.Enabled = Me.Cls.Orden.lst_OrdenTrabajo.Exists(Function(x) x.usuario_id > 0 And Not x.EstadoFila = Nothing)
    End Sub

    Private Sub lkl_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklTodos.LinkClicked, lklSinasignar.LinkClicked, lklNinguno.LinkClicked
        For i As Integer = 0 To clbTrabajos.Items.Count - 1
            Dim bool As Object = sender Is Me.lklTodos OrElse (sender Is Me.lklSinasignar AndAlso clbTrabajos.Items(i).usuario_id = 0)
            clbTrabajos.SetItemChecked(i, bool)
        Next
    End Sub

    Private Sub btnTodos_Click(sender As Object, e As EventArgs) Handles btnTodos.Click
        Me.lkl_LinkClicked(Me.lklTodos, Nothing)
    End Sub

    Private Sub btnNinguno_Click(sender As Object, e As EventArgs) Handles btnNinguno.Click
        Me.lkl_LinkClicked(Me.lklNinguno, Nothing)
    End Sub

    Private Sub btnAsignar_Click(sender As Object, e As EventArgs) Handles btnAsignar.Click
        If Not AsignacionValida() Then Exit Sub

        For Each item In Me.clbTrabajos.CheckedItems
            ' Rows are matched by trabajo_precio_id and usuario_id of the checked item, skipping
            ' voided ones, so only the rows grouped under that item are reassigned.
            For Each ot In Me.Cls.Orden.lst_OrdenTrabajo.FindAll(Function(x) x.trabajo_precio_id = item.trabajo_precio_id AndAlso x.usuario_id = item.usuario_id AndAlso x.anulado = dbCOLUMNS.getDefaultValue(x.anulado.GetType()))
                ' Both the id and the user object are set, and the row is flagged "U" as updated.
                ot.usuario_id = Me.cbxUsuario.SelectedValue
                ot.Usuario = Me.cbxUsuario.SelectedItem
                ot.EstadoFila = "U"
            Next
        Next

        ' Regrouping merges the reassigned rows with any existing group for that user. For
        ' example, assigning "2 <code>" to user 7 when "1 <code> - user7" already exists yields a
        ' single item "3 <code> - user7".
        CargarTrabajos()
        Me.lkl_LinkClicked(Me.lklSinasignar, Nothing)
    End Sub

    Private Function AsignacionValida() As Boolean
        Dim it As New ComponentModel.CancelEventArgs

        ' Both checks share one args object, so both error icons are refreshed even when the first
        ' check fails, and Cancel stays True once either check sets it.
        cbxUsuario_Validating(Me.cbxUsuario, it)
        clbTrabajos_Validating(Me.clbTrabajos, it)

        Return Not it.Cancel
    End Function

    ''' <summary>
    ''' This method has no Handles clause, so it runs only through AsignacionValida.
    ''' </summary>
    Private Sub cbxUsuario_Validating(sender As Object, e As ComponentModel.CancelEventArgs)
        If Me.cbxUsuario.SelectedItem Is Nothing OrElse Me.cbxUsuario.SelectedValue = 0 Then
            Me.ErrorProvider1.SetError(CType(sender, Control), "Indique el usuario")
            e.Cancel = True
        Else
            Me.ErrorProvider1.SetError(CType(sender, Control), Nothing)
        End If
    End Sub

    Private Sub clbTrabajos_Validating(sender As Object, e As ComponentModel.CancelEventArgs)
        If Me.clbTrabajos.CheckedItems.Count = 0 Then
            Me.ErrorProvider1.SetError(CType(sender, Control), "Marque algún trabajo")
            e.Cancel = True
        Else
            Me.ErrorProvider1.SetError(CType(sender, Control), Nothing)
        End If
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        If MessageBox.Show(My.Resources.Resources.CONFIRMACION_GUARDAR, My.Resources.Resources.ATENCION, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            ' Setting DialogResult to OK tells the caller to keep the changes made to the order.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub
End Class
