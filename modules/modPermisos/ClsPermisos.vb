''' <summary>
''' The checks before a screen opens and before an authorised action: permissions (table permiso,
''' by name) that a usuario holds through usuario_permiso; superusuarios hold every one.
''' </summary>
Public Class ClsPermisos

    ''' <summary>Shows a refusal to the user (a message box).</summary>
    Public Shared Property Avisar As Action(Of String) = Sub(m) MessageBox.Show(m, "Permisos", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    ''' <summary>Whether the session's usuario may open the screen (its permission is named by the form's Name, or its type's).</summary>
    Public Shared Function PuedeAbrir(frm As Form) As Boolean
        Return ClsVariablesSesion.Instancia.Usuario.vTienePermiso(NombrePermiso(frm))
    End Function

    Private Shared Function NombrePermiso(frm As Form) As String
        Return If(String.IsNullOrEmpty(frm.Name), frm.GetType.Name, frm.Name)
    End Function

    ''' <summary>
    ''' The form, ready to show where the session's usuario may open it (a window of its own: the
    ''' callers show it modally, and Mono fails on a form taken back out of an MDI parent). Where he may not, the form's own event code
    ''' is dropped, and showing it only tells him so and gives DialogResult.Cancel.
    ''' </summary>
    Public Shared Function loadForm(frm As Form, Optional modal As Boolean = True) As Form
        If Not PuedeAbrir(frm) Then
            Dim nombre = NombrePermiso(frm)
            Dim eventos = GetType(ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm, Nothing)
            CType(eventos, ComponentModel.EventHandlerList).Dispose()
            AddHandler frm.Load, Sub()
                                     Avisar.Invoke("No tiene permiso para abrir " & If(frm.Text = "", nombre, frm.Text) & " (permiso " & nombre & ").")
                                     frm.DialogResult = DialogResult.Cancel
                                     frm.Close()
                                 End Sub
        End If
        Return frm
    End Function

    ''' <summary>loadForm for a screen its caller shows.</summary>
    Public Shared Function loadMForm(frm As Form) As Form
        Return loadForm(frm, False)
    End Function

    ''' <summary>
    ''' Whether the usuario holds the named authorisation (created with its description where it
    ''' is missing, and then held by superusuarios only); where he does not and pedir is True, a
    ''' usuario who holds it may authorise the action in FrmAutorizar.
    ''' </summary>
    Public Shared Function EstaAutorizadoPara(usu As usuario, nombre As String, pedir As Boolean, mensaje As String, descripcion As String) As Boolean
        If usuario_autorizado.TieneAutorizacion(nombre, descripcion, usu.id) Then Return True
        If Not pedir Then Return False
        Using frm As New FrmAutorizar(ClsVariablesSesion.Instancia, nombre, mensaje)
            Return frm.ShowDialog() = DialogResult.OK
        End Using
    End Function

End Class
