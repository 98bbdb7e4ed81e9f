''' <summary>What the dialogs of modComunicacion and modEntidad share: naming a party, laying out fields, Aceptar/Cancelar, saving in a transaction.</summary>
Public NotInheritable Class UIComun

    ''' <summary>How a party is named on the screens: its company name, else surname and name.</summary>
    Public Shared Function Nombre(e As entidad) As String
        If e Is Nothing Then Return ""
        If e.razon_social.Trim <> "" Then Return e.razon_social.Trim
        Return (e.apellido.Trim & " " & e.nombre.Trim).Trim
    End Function

    ''' <summary>A label and a control beside it, in a two-column table.</summary>
    Public Shared Sub Fila(tabla As TableLayoutPanel, titulo As String, control As Control)
        tabla.Controls.Add(New Label With {.Text = titulo, .AutoSize = True, .Anchor = AnchorStyles.Left})
        control.Dock = DockStyle.Fill
        tabla.Controls.Add(control)
    End Sub

    Public Shared Function Tabla() As TableLayoutPanel
        Dim t As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8), .AutoScroll = True}
        t.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        t.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Return t
    End Function

    ''' <summary>Aceptar/Cancelar at the bottom of a dialog; Aceptar runs the given check-and-save.</summary>
    Public Shared Function Botones(frm As Form, aceptar As Action) As FlowLayoutPanel
        Dim barra As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Dim btnAceptar As New Button With {.Text = "Aceptar"}
        AddHandler btnAceptar.Click, Sub() aceptar()
        barra.Controls.AddRange({btnCancelar, btnAceptar})
        frm.CancelButton = btnCancelar
        Return barra
    End Function

    ''' <summary>Runs the saving in a transaction of the session; on failure rolls back, tells and returns False.</summary>
    Public Shared Function Guardar(accion As Action) As Boolean
        Dim ses = ClsVariablesSesion.Instancia
        ses.IniciarTrn()
        Try
            accion()
            ses.getTrn.Commit()
            Return True
        Catch ex As Exception
            ses.getTrn?.Rollback()
            MessageBox.Show("Ha ocurrido un error al intentar guardar los datos." & vbNewLine & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

End Class
