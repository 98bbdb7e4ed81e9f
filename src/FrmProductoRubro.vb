' Handles deleting a rubro. The delete button and the menu item share one handler. It checks
' permiteBorrar and SePuedeBorrarRubro, asks for confirmation, marks the row with EstadoFila "D",
' and leaves the actual save to the base form's btnGuardar_Click. SePuedeBorrarRubro blocks
' deletion while trabajos reference the rubro. It can open FrmTrabajo so the user can reassign
' them.
Imports modEntities

Public Class FrmProductoRubro

    'Nueva para el modServicios debido a la llamada de las pantallas

    Public Sub New(ClsVarSes As ClsVariablesSesion)
        InitializeComponent()
        ' The passed session object is stored in the shared ClsVariablesSesion.Instancia after the
        ' form's controls are created.
        ClsVariablesSesion.Instancia = ClsVarSes
        heredado = True
    End Sub


    Private Sub btnBorrar_Click(sender As Object, e As EventArgs) Handles btnBorrar.Click, btnBorrarMenu.Click
        If permiteBorrar Then
            Dim r As rubro = Cls.Rubro

            If SePuedeBorrarRubro() Then
                Dim mensaje As String = ""

                ' When properties exist, the message warns that they will be deleted too. For
                ' example, three properties give "tiene cargadas 3 propiedades".
                If r.lst_Propiedad.Count > 0 Then
                    mensaje = "El rubro tiene cargadas " & r.lst_Propiedad.Count & " propiedades. Si continúa eliminando el rubro se eliminarán también sus propiedades y las propiedades de producto que existan. ¿Confirma que desea eliminar?"
                Else
                    mensaje = "¿Esta seguro de que desea eliminar el rubro " & Cls.Rubro.descripcion & "?"
                End If


                ' Button2 makes "No" the default, so pressing Enter does not delete.
                If MessageBox.Show(mensaje, "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    r.EstadoFila = "D"c
                    MyBase.btnGuardar_Click(sender, e)
                End If
                r = Nothing
            End If
        End If
    End Sub

    Private Function SePuedeBorrarRubro() As Boolean
        'Verifica si se puede borrar el rubro, dependiendo de las condiciones.
        If Cls.Rubro.ExistenTrabajos Then
            If MessageBox.Show("Existen trabajos asociados al rubro. Para eliminarlo deberá asignarles un rubro diferente. ¿Desea visualizar los trabajos?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                Dim FrmT As New FrmTrabajo(Cls.Rubro)
                FrmT.ShowDialog()
                FrmT.Dispose()
                If Not Cls.Rubro.ExistenTrabajos Then
                    ' Once no trabajos remain, the delete flow restarts with Nothing arguments,
                    ' and that call does its own confirmation and save. Returning False keeps the
                    ' outer call from deleting a second time.
                    btnBorrar_Click(Nothing, Nothing)
                    Return False
                Else
                    MessageBox.Show("No se puede eliminar el rubro ya que aún existen trabajos asociados.")
                    Return False
                End If
            Else
                ' The user declined to view the trabajos, so the rubro stays undeleted.
                Return False
            End If
        Else
            Return True
        End If
    End Function
End Class
