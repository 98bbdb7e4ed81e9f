' Dialogos.Responder(Of F)(Sub(f) ...) / Dialogos.Mensaje(DialogResult.Yes) queue answers; Dialogos.Durante(Sub() call) runs the call answering them in order
' as each modal dialog shows (Application.Idle); it fails, never hangs, where one was not seen or another was shown (that one is cancelled). Escribir/Pulsar act as the user.
Public Module Dialogos

    Private ReadOnly pendientes As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly fallas As New List(Of String)
    Private ReadOnly respondidos As New List(Of Form)
    ''' <summary>The dialogs whose answer is running (and may show a dialog of its own).</summary>
    Private ReadOnly respondiendo As New List(Of Form)

    ''' <summary>A MessageBox's window (under Mono a Form of this private type).</summary>
    Public ReadOnly TipoMensaje As Type = GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic)

    Public Sub Responder(Of F As Form)(accion As Action(Of F))
        pendientes.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(F), Sub(x) accion(CType(x, F))))
    End Sub

    ''' <summary>Answers the next MessageBox, failing where its text does not hold texto.</summary>
    Public Sub Mensaje(Optional respuesta As DialogResult = DialogResult.OK, Optional texto As String = "")
        pendientes.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(TipoMensaje, Sub(x)
                                                                                      If Not Dialogos.Texto(x).Contains(texto) Then Throw New Exception("el mensaje dice: " & Dialogos.Texto(x))
                                                                                      x.DialogResult = respuesta
                                                                                  End Sub))
    End Sub

    ''' <summary>A MessageBox's text, or the texts of a dialog's controls.</summary>
    Public Function Texto(f As Form) As String
        Return If(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f), String.Join(" ", Controles(Of Control)(f).Select(Function(c) c.Text)))
    End Function

    Public Sub Durante(llamada As Action)
        fallas.Clear()
        respondidos.Clear()
        ' Messages earlier screens left queued would otherwise end the first modal loop at once. More than one
        ' quit message can wait there, and DoEvents stops at each: so a few rounds.
        For i = 1 To 5 : Application.DoEvents() : Next
        AddHandler Application.Idle, AddressOf EnReposo
        Try
            llamada()
        Catch ex As Exception
            fallas.Add(ex.Message)
        Finally
            RemoveHandler Application.Idle, AddressOf EnReposo
            fallas.AddRange(pendientes.Select(Function(p) "no se abrió " & p.Key.Name))
            pendientes.Clear()
        End Try
        If fallas.Any Then Throw New Xunit.Sdk.XunitException(String.Join("; ", fallas))
    End Sub

    ''' <summary>The dialog on top gets the next answer when it is of its type; else it is cancelled and noted.</summary>
    Private Sub EnReposo(sender As Object, e As EventArgs)
        Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
        If f Is Nothing OrElse f.DialogResult <> DialogResult.None OrElse respondiendo.Contains(f) Then Return
        If respondidos.Contains(f) OrElse pendientes.Count = 0 OrElse Not pendientes.Peek.Key.IsInstanceOfType(f) Then
            fallas.Add("no se esperaba " & f.GetType.Name & " """ & f.Text & """ " & Texto(f))
            f.DialogResult = DialogResult.Cancel
            Return
        End If
        respondidos.Add(f)
        respondiendo.Add(f)
        Try
            pendientes.Dequeue().Value.Invoke(f)
        Catch ex As Exception
            fallas.Add(f.GetType.Name & ": " & ex.Message)
            f.DialogResult = DialogResult.Cancel
        Finally
            respondiendo.Remove(f)
        End Try
    End Sub

    ''' <summary>The controls of type C inside padre, nested ones included, in order.</summary>
    Public Function Controles(Of C As Control)(padre As Control) As List(Of C)
        Return padre.Controls.Cast(Of Control).SelectMany(Function(x) If(TypeOf x Is C, {CType(x, C)}, New C() {}).Concat(Controles(Of C)(x))).ToList
    End Function

    ''' <summary>Clicks the button whose text starts with texto.</summary>
    Public Sub Pulsar(f As Form, Optional texto As String = "Aceptar")
        Controles(Of Button)(f).First(Function(b) b.Text.StartsWith(texto)).PerformClick()
    End Sub

    ''' <summary>Selects the item of the dialog's first list whose text is texto and accepts it.</summary>
    Public Sub Elegir(f As Form, texto As String)
        Dim l = Controles(Of ListBox)(f).First
        l.SelectedIndex = l.FindStringExact(texto)
        Pulsar(f)
    End Sub

    ''' <summary>Types the text into the dialog's first text box and accepts it.</summary>
    Public Sub Escribir(f As Form, texto As String)
        Controles(Of TextBox)(f).First.Text = texto
        Pulsar(f)
    End Sub

    ''' <summary>
    ''' The folder the file dialogs are answered in, where they also open (Mono's remember the last one used):
    ''' Mono's dialog hangs listing a folder that holds a named pipe, as the temporary folder may.
    ''' </summary>
    Public ReadOnly Property Carpeta As String
        Get
            Carpeta = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, "modServicios", "archivos")).FullName
            GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig").GetMethod("SetValue", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(Nothing, {"FileDialog", "LastFolder", Carpeta})
        End Get
    End Property

    ''' <summary>In an Open or Save dialog: types the path (a file, or a folder to go to) and presses Open or Save.</summary>
    Public Sub Archivo(f As Form, ruta As String)
        Controles(Of ComboBox)(f).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = ruta
        Aceptar(f)
    End Sub

    ''' <summary>
    ''' Presses Open or Save once the dialog has stopped drawing the pictures it lists. Mono's dialog draws them on a thread that holds
    ''' a lock while it waits for the window, and the button first takes that lock: pressed at once after a listing, both wait for
    ''' ever. The drawing is stopped as the dialog stops it, answering the window meanwhile.
    ''' </summary>
    Public Sub Aceptar(f As Form)
        Const Oculto = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim vista = Controles(Of ListView)(f).Single
        Dim campo = vista.GetType.GetField("thumbCreator", Oculto)
        Dim creador = campo.GetValue(vista)
        If creador IsNot Nothing Then
            Dim cerrojo = creador.GetType.GetField("lockobject", Oculto).GetValue(creador)
            Do Until Threading.Monitor.TryEnter(cerrojo)
                Application.DoEvents()
            Loop
            creador.GetType.GetField("stopped", Oculto).SetValue(creador, True)
            Threading.Monitor.Exit(cerrojo)
            campo.SetValue(vista, Nothing)
        End If
        CType(f.AcceptButton, Button).PerformClick()
    End Sub

End Module
