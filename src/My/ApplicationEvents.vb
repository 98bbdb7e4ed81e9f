<Assembly: Runtime.CompilerServices.InternalsVisibleTo("modServicios.Tests")>

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>Builds the session from the settings before the main menu opens; a failure ends the program.</summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Try
                MenuPrincipal.IniciarSesion()
            Catch ex As Exception
                MessageBox.Show("No se pudo iniciar la sesión: " & ex.Message, "modServicios", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End Try
        End Sub

    End Class

End Namespace
