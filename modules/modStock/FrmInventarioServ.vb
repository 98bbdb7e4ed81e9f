''' <summary>Choose a group of deposits to inventory; Tag returns the List(Of deposito) checked.</summary>
Public Class FrmGrupoInventarioServ
    Inherits Form

    ''' <summary>
    ''' CheckOnClick lets a single click toggle a deposit. Items are deposito objects shown by
    ''' nombre.
    ''' </summary>
    Protected clbDepositos As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .DisplayMember = "nombre"}

    ''' <param name="soloSucursalSesion">Only the deposits of the session's sucursal (else all).</param>
    ''' <param name="todosMarcados">Start with every deposit checked.</param>
    Public Sub New(soloSucursalSesion As Boolean, todosMarcados As Boolean)
        Text = "Grupo de depósitos a inventariar"
        Size = New Size(400, 450)
        StartPosition = FormStartPosition.CenterParent
        Dim ok As New Button With {.Text = "Aceptar", .Dock = DockStyle.Bottom}
        AddHandler ok.Click, AddressOf Aceptar
        Controls.AddRange({clbDepositos, ok})
        Dim deps = ClsProductoExistencia.DepositosPermitidos(If(soloSucursalSesion, ClsEnumerados.PermisoDeposito.Servicios, ClsEnumerados.PermisoDeposito.Todos))
        For Each d In deps
            clbDepositos.Items.Add(d, todosMarcados)
        Next
    End Sub

    Private Sub Aceptar(sender As Object, e As EventArgs)
        Dim lst = clbDepositos.CheckedItems.Cast(Of deposito).ToList
        ' At least one deposit must be checked; otherwise the form stays open.
        If lst.Count = 0 Then
            MessageBox.Show("Marque al menos un depósito.", "Atención")
            Return
        End If
        ' Tag is set before DialogResult, so a caller that sees OK can read the list.
        Tag = lst
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class

''' <summary>Starts the service inventory of one deposit of the sucursal; Tag returns the inventario saved.</summary>
Public Class FrmInventarioServ
    Inherits Form

    ''' <summary>
    ''' DropDownList allows only the listed deposits to be chosen.
    ''' </summary>
    Private cbxDeposito As New ComboBox With {.Left = 100, .Top = 12, .Width = 260, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "nombre"}
    Private txtObservaciones As New TextBox With {.Left = 100, .Top = 45, .Width = 260}

    Public Sub New()
        Text = "Nuevo Inventario de Servicio"
        Size = New Size(400, 160)
        StartPosition = FormStartPosition.CenterParent
        cbxDeposito.DataSource = ClsProductoExistencia.DepositosPermitidos(ClsEnumerados.PermisoDeposito.Servicios)
        Dim ok As New Button With {.Text = "Aceptar", .Left = 200, .Top = 80}
        Dim cancelar As New Button With {.Text = "Cancelar", .Left = 285, .Top = 80, .DialogResult = DialogResult.Cancel}
        AddHandler ok.Click, AddressOf Aceptar
        Controls.AddRange({New Label With {.Text = "Depósito", .Left = 12, .Top = 15, .Width = 85}, cbxDeposito,
                           New Label With {.Text = "Observaciones", .Left = 12, .Top = 48, .Width = 85}, txtObservaciones, ok, cancelar})
        CancelButton = cancelar
    End Sub

    Private Sub Aceptar(sender As Object, e As EventArgs)
        ' SelectedItem is Nothing when no deposit is allowed.
        If cbxDeposito.SelectedItem Is Nothing Then
            MessageBox.Show("Elija el depósito.", "Atención")
            Return
        End If
        Dim cls As New ClsInventario With {.tipoGrupos = "SERVICIO"}
        ' The generated inventory is kept in Tag for the caller, and tipoGrupos matches the group
        ' type passed.
        Tag = cls.GenerarInventarioDeGrupo(cbxDeposito.SelectedItem, True, txtObservaciones.Text, "SERVICIO")
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
