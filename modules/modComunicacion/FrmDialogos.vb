''' <summary>
''' The dialogue history of an order or quote: who it is with (lblContacto), what it is about
''' (lblIniciadaPor), and its lines by date, with their user, motive and text; the lines can be
''' narrowed to some groups of motives. With mostrarTareas each line lists its tasks.
''' </summary>
Public Class FrmDialogos
    Inherits Form

    Public ReadOnly gbxComunicacion As New GroupBox With {.Dock = DockStyle.Top, .Height = 70, .Text = "Comunicación"}
    Public ReadOnly lblContacto As New Label With {.Text = "Contacto:", .AutoSize = True, .Location = New Point(10, 20)}
    Public ReadOnly lblIniciadaPor As New Label With {.Text = "Iniciada por:", .AutoSize = True, .Location = New Point(10, 44)}
    Private ReadOnly lblContactoValor As New Label With {.AutoSize = True, .Location = New Point(100, 20), .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Private ReadOnly lblIniciadaPorValor As New Label With {.AutoSize = True, .Location = New Point(100, 44), .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Private ReadOnly clbGrupos As New CheckedListBox With {.Dock = DockStyle.Left, .Width = 150, .CheckOnClick = True}
    Private ReadOnly rtbDialogos As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .BackColor = Color.White}

    Private comunicacion As comunicacion
    Private ReadOnly recientesPrimero As Boolean
    Private ReadOnly mostrarTareas As Boolean
    Private colorEncabezado As Color = Color.DarkBlue
    Private colorTexto As Color = Color.Black
    Private ReadOnly negrita As New Font(SystemFonts.DefaultFont, FontStyle.Bold)

    Public Sub New(com As comunicacion, recientesPrimero As Boolean, mostrarTareas As Boolean)
        Me.recientesPrimero = recientesPrimero
        Me.mostrarTareas = mostrarTareas
        Text = "Diálogos"
        Size = New Size(640, 520)
        gbxComunicacion.Controls.AddRange({lblContacto, lblIniciadaPor, lblContactoValor, lblIniciadaPorValor})
        Controls.Add(rtbDialogos)
        Controls.Add(clbGrupos)
        Controls.Add(gbxComunicacion)
        ' ItemCheck fires before the item's check state changes, so Mostrar is queued with
        ' BeginInvoke to run once CheckedItems holds the new state. The IsHandleCreated test is
        ' there because BeginInvoke needs a window handle.
        AddHandler clbGrupos.ItemCheck, Sub() If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Mostrar))
        CargarComunicacion(com)
    End Sub

    ''' <summary>
    ''' Can be called again to show another communication. The group list is rebuilt, so any groups
    ''' the user had unchecked are checked again.
    ''' </summary>
    Public Sub CargarComunicacion(com As comunicacion)
        comunicacion = com
        lblContactoValor.Text = Nombre(com?.Entidad)
        lblIniciadaPorValor.Text = If(com?.Comunicacion_cat?.descripcion, "")
        clbGrupos.Items.Clear()
        If com IsNot Nothing Then
            ' One group for each distinct MotivoLinea.pertenece among the lines. Each group is
            ' added checked, so every line shows at first.
            For Each g In com.lst_ComunicacionLinea.Select(Function(l) l.MotivoLinea.pertenece).Distinct
                clbGrupos.Items.Add(g, True)
            Next
        End If
        Mostrar()
    End Sub

    ''' <summary>The colours of the lines' headings and texts, the lines' background and the screen's; an empty colour keeps the current one.</summary>
    Public Sub SetearColoresDialogos(encabezado As Color, texto As Color, fondoDialogos As Color, fondo As Color)
        If Not encabezado.IsEmpty Then colorEncabezado = encabezado
        If Not texto.IsEmpty Then colorTexto = texto
        If Not fondoDialogos.IsEmpty Then rtbDialogos.BackColor = fondoDialogos
        If Not fondo.IsEmpty Then BackColor = fondo
        ' The colours take effect only when text is written, so the whole history is written
        ' again.
        Mostrar()
    End Sub

    Private Sub Mostrar()
        rtbDialogos.Clear()
        If comunicacion Is Nothing Then Return
        ' A line shows only if its motive's pertenece is among the checked groups. With no group
        ' checked, nothing is shown.
        Dim grupos = clbGrupos.CheckedItems.Cast(Of String).ToList
        Dim lineas = comunicacion.lst_ComunicacionLinea.Where(Function(l) grupos.Contains(l.MotivoLinea.pertenece))
        ' Lines are ordered by fechahora, newest first with recientesPrimero.
        ' PersistirComunicacion's second offsets keep lines saved together in order.
        lineas = If(recientesPrimero, lineas.OrderByDescending(Function(l) l.fechahora), lineas.OrderBy(Function(l) l.fechahora))
        For Each l In lineas
            Escribir(String.Format("{0:dd/MM/yyyy HH:mm}  {1}  [{2}] {3}", l.fechahora, Nombre(l.Usuario), l.MotivoLinea.pertenece, l.MotivoLinea.descripcion), colorEncabezado, negrita)
            Escribir(l.observaciones, colorTexto, rtbDialogos.Font)
            ' Tasks are listed only for saved lines, those with an id above 0.
            If mostrarTareas AndAlso l.id > 0 Then
                For Each t In l.lst_Tarea
                    Escribir(String.Format("   Tarea ({0}) {1:dd/MM/yyyy HH:mm}: {2}", t.estado, t.fecha_hora_tarea, t.descripcion), colorTexto, rtbDialogos.Font)
                Next
            End If
            ' Adds an empty line between entries.
            rtbDialogos.AppendText(vbLf)
        Next
    End Sub

    Private Sub Escribir(texto As String, color As Color, fuente As Font)
        ' Puts the caret at the end, so the colour and font set next apply to the appended text
        ' and not to earlier text.
        rtbDialogos.SelectionStart = rtbDialogos.TextLength
        rtbDialogos.SelectionColor = color
        rtbDialogos.SelectionFont = fuente
        rtbDialogos.AppendText(texto & vbLf)
    End Sub

End Class
