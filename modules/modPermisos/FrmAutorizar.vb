''' <summary>
''' A supervisor authorises an action the session's usuario may not do himself: his login and
''' password are checked, and he must hold the authorisation (or be superusuario). On success
''' the authorisation is written to the log, DialogResult is OK and Tag holds that log entry,
''' whose Usuario is the authorising usuario.
''' </summary>
Public Class FrmAutorizar
    Inherits Form

    Private ReadOnly autorizacion As String
    Private ReadOnly txtLogin As New TextBox With {.Bounds = New Rectangle(110, 58, 200, 22)}
    Private ReadOnly txtClave As New TextBox With {.Bounds = New Rectangle(110, 88, 200, 22), .UseSystemPasswordChar = True}
    Private ReadOnly lblError As New Label With {.AutoSize = True, .ForeColor = Color.Firebrick, .Location = New Point(12, 118)}

    Public Sub New(sesion As ClsVariablesSesion, nombre As String, mensaje As String)
        autorizacion = nombre
        Text = "Autorización requerida"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(New Label With {.Text = "Se requiere la autorización: " & nombre & If(String.IsNullOrEmpty(mensaje), "", vbCrLf & mensaje),
                                     .AutoSize = True, .MaximumSize = New Size(300, 0), .Location = New Point(12, 12)})
        Controls.Add(New Label With {.Text = "Usuario:", .AutoSize = True, .Location = New Point(12, 61)})
        Controls.Add(New Label With {.Text = "Clave:", .AutoSize = True, .Location = New Point(12, 91)})
        Dim btnAceptar As New Button With {.Text = "Aceptar", .Bounds = New Rectangle(124, 142, 90, 28)}
        Dim btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(220, 142, 90, 28)}
        Controls.AddRange({txtLogin, txtClave, lblError, btnAceptar, btnCancelar})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
        ClientSize = New Size(322, 182)
        AddHandler btnAceptar.Click, Sub() Aceptar()
    End Sub

    Private Sub Aceptar()
        Dim supervisor = Autorizar(txtLogin.Text.Trim, txtClave.Text, autorizacion)
        txtClave.Clear()
        If supervisor Is Nothing Then
            lblError.Text = "Usuario o clave incorrectos, o sin la autorización."
            txtLogin.Focus()
            Return
        End If
        Dim ses = ClsVariablesSesion.Instancia
        Dim registro As New log("AUTORIZACION", "permiso", autorizacion & ": autorizado por " & supervisor.login & " a " & ses.Usuario.login) With {.Usuario = supervisor}
        registro.Insert(ses.getConn, ses.getTrn)
        Tag = registro
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>The active usuario of that login whose password is clave and who holds the authorisation (superusuarios hold all), or Nothing.</summary>
    Public Shared Function Autorizar(login As String, clave As String, nombre As String) As usuario
        Dim usu = EntidadBase.Lista(Of usuario)("WHERE t.login = @p0 AND t.activo = 1", ClsVariablesSesion.Instancia.getConn, login).FirstOrDefault
        If usu Is Nothing OrElse Not String.Equals(usu.clave, usuario.HashClave(clave), StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Return If(usu.vTienePermiso(nombre), usu, Nothing)
    End Function

End Class
