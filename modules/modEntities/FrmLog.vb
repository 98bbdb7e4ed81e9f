''' <summary>
''' Records a manual operation on an order: the user describes what was done and Registrar writes
''' it to the log (accion "OPERACION MANUAL" on the order's row); Tag returns the entry.
''' </summary>
Partial Public Class FrmLog
    Inherits Form

    Private ReadOnly orden As orden
    Private ReadOnly txtOperacion As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Bounds = New Rectangle(12, 32, 400, 120)}

    Public Sub New(ord As orden)
        orden = ord
        Text = "Operación manual de la orden " & ord.nro_orden
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Dim btnRegistrar As New Button With {.Text = "Registrar", .Bounds = New Rectangle(226, 162, 90, 28)}
        Dim btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(322, 162, 90, 28)}
        Controls.Add(New Label With {.Text = "Describa la operación realizada:", .AutoSize = True, .Location = New Point(12, 12)})
        Controls.AddRange({txtOperacion, btnRegistrar, btnCancelar})
        CancelButton = btnCancelar
        ClientSize = New Size(424, 202)
        AddHandler btnRegistrar.Click, Sub() Registrar(txtOperacion.Text)
    End Sub

    ''' <summary>Writes the operation (an empty text writes nothing) and closes with OK.</summary>
    Public Sub Registrar(operacion As String)
        If operacion.Trim = "" Then Return
        Dim entrada As New log("OPERACION MANUAL", "orden", orden.id, operacion.Trim)
        entrada.Insert(ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.getTrn)
        Tag = entrada
        DialogResult = DialogResult.OK
    End Sub

End Class
