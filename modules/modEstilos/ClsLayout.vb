''' <summary>A progress window that a business class opens, moves on and closes.</summary>
Public Class ClsLayout

    Private ventana As Form
    Private barra As ProgressBar

    Public Sub AbrirBarraProgreso(maximo As Integer, texto As String, estilo As ProgressBarStyle)
        ' Any window already open is closed and disposed first, so each ClsLayout holds at most
        ' one progress window.
        CerrarBarraProgreso()
        ' A negative maximo is raised to 0.
        barra = New ProgressBar With {.Maximum = Math.Max(maximo, 0), .Style = estilo, .Bounds = New Rectangle(10, 30, 360, 22)}
        ventana = New Form With {.Text = "Procesando...", .FormBorderStyle = FormBorderStyle.FixedToolWindow, .ControlBox = False,
            .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(380, 62), .ShowInTaskbar = False, .TopMost = True}
        ventana.Controls.Add(New Label With {.Text = texto, .Bounds = New Rectangle(10, 8, 360, 18)})
        ventana.Controls.Add(barra)
        ventana.Show()
        ' Refresh paints the window right away instead of waiting for the message loop.
        ventana.Refresh()
    End Sub

    ''' <summary>Moves the bar on by paso; True while a bar is open.</summary>
    Public Function AvanzarBarraProgreso(paso As Integer) As Boolean
        If barra Is Nothing Then Return False
        ' Capped at Maximum so an overshoot does not throw: with Maximum 10, Value 9 and paso 3
        ' the bar shows 10.
        barra.Value = Math.Min(barra.Maximum, barra.Value + paso)
        barra.Refresh()
        Return True
    End Function

    Public Sub CerrarBarraProgreso()
        ' Does nothing when no window is open, so it can be called more than once.
        If ventana Is Nothing Then Return
        ventana.Close()
        ventana.Dispose()
        ventana = Nothing
        barra = Nothing
    End Sub

End Class
