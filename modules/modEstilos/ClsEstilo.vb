''' <summary>
''' The ERP's plain look (applied to a form, its group boxes and grids), the named colours the
''' screens use, the read-only state of a form and the hot keys a screen registers: NUEVO (F2),
''' BUSCAR (F3), ACCION 1, 2 and 3 (F5, F6, F7) raise the button or menu item they name.
''' </summary>
Public Class ClsEstilo

    Private Shared ReadOnly colores As New Dictionary(Of String, Color)(StringComparer.OrdinalIgnoreCase) From {
        {"colorFondo", Color.FromArgb(242, 245, 249)},
        {"colorGrupo", Color.FromArgb(230, 236, 244)},
        {"colorEncabezado", Color.FromArgb(52, 84, 122)},
        {"colorSeleccion", Color.FromArgb(70, 130, 190)},
        {"colorAlternado", Color.FromArgb(246, 249, 252)},
        {"colorResaltado", Color.FromArgb(0, 70, 140)},
        {"colorResaltado2", Color.FromArgb(160, 70, 0)},
        {"SEMAFORO_VERDE", Color.ForestGreen}}

    Private Shared ReadOnly teclasPorNombre As New Dictionary(Of String, Keys)(StringComparer.OrdinalIgnoreCase) From {
        {"NUEVO", Keys.F2}, {"BUSCAR", Keys.F3}, {"ACCION 1", Keys.F5}, {"ACCION 2", Keys.F6}, {"ACCION 3", Keys.F7}}

    Private ReadOnly teclas As New Dictionary(Of Keys, Object)
    Private ReadOnly formularios As New HashSet(Of Form)
    Private ReadOnly ayuda As New ToolTip
    Private activo As Boolean

    Public Sub New(sesion As ClsVariablesSesion)
        activo = True
    End Sub

    ''' <summary>Applies the look to the form, its group boxes and its grids (the second argument, the session or a flag, does not change it).</summary>
    Public Shared Sub AplicarEstilo(frm As Form, Optional sesionUOpcion As Object = Nothing)
        frm.BackColor = colores("colorFondo")
        Estilar(frm)
    End Sub

    Private Shared Sub Estilar(contenedor As Control)
        For Each c As Control In contenedor.Controls
            If TypeOf c Is GroupBox Then c.BackColor = colores("colorGrupo")
            Dim dgv = TryCast(c, DataGridView)
            If dgv IsNot Nothing Then
                dgv.BackgroundColor = colores("colorFondo")
                dgv.EnableHeadersVisualStyles = False
                dgv.ColumnHeadersDefaultCellStyle.BackColor = colores("colorEncabezado")
                dgv.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
                dgv.DefaultCellStyle.SelectionBackColor = colores("colorSeleccion")
                dgv.DefaultCellStyle.SelectionForeColor = Color.White
                dgv.AlternatingRowsDefaultCellStyle.BackColor = colores("colorAlternado")
                AddHandler dgv.DataSourceChanged, AddressOf EnlazarCuandoTengaLista
                AddHandler dgv.DataSourceChanged, AddressOf SeguirLaLista
                SeguirLaLista(dgv, EventArgs.Empty)
            End If
            Estilar(c)
        Next
    End Sub

    ''' <summary>
    ''' Mono reads a grid's columns from its source once, when it is bound: a grid bound to a
    ''' BindingSource that gets its list only later is bound again then, or its cells stay empty
    ''' (keeping to its own columns where it has them, as when it was bound).
    ''' </summary>
    Private Shared Sub EnlazarCuandoTengaLista(sender As Object, e As EventArgs)
        Dim dgv = CType(sender, DataGridView)
        Dim bs = TryCast(dgv.DataSource, BindingSource)
        If bs Is Nothing OrElse bs.DataSource IsNot Nothing Then Return
        Dim enlazar As EventHandler = Nothing
        enlazar = Sub()
                      RemoveHandler bs.DataSourceChanged, enlazar
                      If dgv.Columns.Count > 0 Then dgv.AutoGenerateColumns = False
                      dgv.DataSource = Nothing
                      dgv.DataSource = bs
                  End Sub
        AddHandler bs.DataSourceChanged, enlazar
    End Sub

    ''' <summary>
    ''' Mono's grid, when its BindingSource is given another list, first hears that the list's
    ''' properties changed (PropertyDescriptorChanged), before the BindingSource's CurrencyManager has
    ''' brought its position within the new list, and goes back to that old row: past the end of a
    ''' shorter list it throws. The CurrencyManager raises MetaDataChanged just before the grid hears
    ''' it; refreshed then, it brings its position within the list first.
    ''' </summary>
    Private Shared Sub SeguirLaLista(sender As Object, e As EventArgs)
        Dim bs = TryCast(CType(sender, DataGridView).DataSource, BindingSource)
        If bs Is Nothing Then Return
        RemoveHandler bs.CurrencyManager.MetaDataChanged, AddressOf AcotarPosicion
        AddHandler bs.CurrencyManager.MetaDataChanged, AddressOf AcotarPosicion
    End Sub

    Private Shared Sub AcotarPosicion(sender As Object, e As EventArgs)
        Dim cm = CType(sender, CurrencyManager)
        If cm.Position >= cm.Count Then cm.Refresh()
    End Sub

    ''' <summary>Sets the control's property (by name, any case) to the named colour.</summary>
    Public Shared Sub AplicarPropiedad(control As Object, propiedad As String, estilo As String)
        Dim p = control.GetType.GetProperty(propiedad, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
        p.SetValue(control, getColor(estilo), Nothing)
    End Sub

    ''' <summary>
    ''' The colour a value names: one of the style's names, an ARGB number, "#RRGGBB", "R,G,B" or a
    ''' colour name; Color.Empty (the default colour) when it names none.
    ''' </summary>
    Public Shared Function getColor(valor As Object) As Color
        Dim texto = Convert.ToString(valor).Trim
        Dim n As Integer
        If texto = "" Then Return Color.Empty
        If colores.ContainsKey(texto) Then Return colores(texto)
        If Integer.TryParse(texto, n) Then Return Color.FromArgb(n)
        If texto.StartsWith("#") Then Return ColorTranslator.FromHtml(texto)
        Dim partes = texto.Split(","c)
        If partes.Length = 3 Then Return Color.FromArgb(CInt(partes(0)), CInt(partes(1)), CInt(partes(2)))
        Dim c = Color.FromName(texto)
        Return If(c.IsKnownColor, c, Color.Empty)
    End Function

    ''' <summary>Leaves the form for reading only: boxes read-only, other inputs and buttons disabled, except the ones that close it.</summary>
    Public Shared Sub HacerSoloLectura(contenedor As Control)
        Dim frm = contenedor.FindForm
        For Each c As Control In contenedor.Controls
            If TypeOf c Is TextBoxBase Then
                CType(c, TextBoxBase).ReadOnly = True
            ElseIf TypeOf c Is DataGridView Then
                With CType(c, DataGridView)
                    .ReadOnly = True
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                End With
            ElseIf TypeOf c Is ButtonBase Then
                Dim cierra = (frm IsNot Nothing AndAlso frm.CancelButton Is c) OrElse {"cerrar", "cancelar", "salir"}.Any(Function(x) c.Name.ToLower.Contains(x))
                If Not cierra Then c.Enabled = False
            ElseIf TypeOf c Is ListControl OrElse TypeOf c Is DateTimePicker OrElse TypeOf c Is UpDownBase Then
                c.Enabled = False
            ElseIf c.HasChildren Then
                c.Enabled = True
                HacerSoloLectura(c)
            End If
        Next
    End Sub

    ''' <summary>Registers the hot key named (NUEVO, BUSCAR, ACCION 1…3) on the form for the button or menu item, and turns the form's hot keys on.</summary>
    Public Sub AddHotKey(frm As Form, boton As Object, nombre As String, descripcion As String)
        Dim tecla = teclasPorNombre(nombre)
        teclas(tecla) = boton
        If TypeOf boton Is ToolStripMenuItem Then
            CType(boton, ToolStripMenuItem).ShortcutKeyDisplayString = tecla.ToString
        ElseIf TypeOf boton Is Control Then
            ayuda.SetToolTip(boton, descripcion & " (" & tecla.ToString & ")")
        End If
        ManejarKeyDown(frm, True)
    End Sub

    ''' <summary>Registers BUSCAR for the contenedor's search button (named btnBuscar…).</summary>
    Public Sub HotKeysBasicas(contenedor As Control, frm As Form)
        Dim buscar = contenedor.Controls.Find("btnBuscar", True).FirstOrDefault
        If buscar IsNot Nothing Then AddHotKey(frm, buscar, "BUSCAR", "Buscar")
    End Sub

    ''' <summary>Turns the form's hot keys on or off.</summary>
    Public Sub ManejarKeyDown(frm As Form, activar As Boolean)
        If frm Is Nothing Then Return
        If activar AndAlso formularios.Add(frm) Then
            frm.KeyPreview = True
            AddHandler frm.KeyDown, AddressOf Teclear
        End If
        activo = activar
    End Sub

    Private Sub Teclear(sender As Object, e As KeyEventArgs)
        If Not activo OrElse Not teclas.ContainsKey(e.KeyData) Then Return
        Dim boton = teclas(e.KeyData)
        If TypeOf boton Is Control AndAlso Not CType(boton, Control).CanSelect Then Return
        boton.PerformClick()
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub

End Class
