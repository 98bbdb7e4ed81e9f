''' <summary>
''' The photos of a list (CargarImagenes) as thumbnails: add from files, view, remove, save a copy.
''' Changes stay in the list (added ones marked "N", removed saved ones "D") for the caller to save.
''' </summary>
Public Class FrmImagenes
    Inherits Form

    ''' <summary>
    ''' This is the list being edited. CargarImagenes replaces it with the caller's own list, so
    ''' photos added here and "D" marks set here are seen by whoever passed that list.
    ''' </summary>
    Protected lista As New List(Of foto)
    ''' <summary>The order the added photos belong to (0: none).</summary>
    Protected ordenId As Integer
    Private ReadOnly prefijo As String
    Private ReadOnly soloPdf As Boolean
    Private ReadOnly multiple As Boolean
    Private ReadOnly mostrarObservacion As Boolean
    Private ReadOnly permiteVer As Boolean
    ''' <summary>
    ''' Refrescar rebuilds the 96×96 thumbnails on every call, so each item's image index equals its
    ''' position among the shown photos.
    ''' </summary>
    Private ReadOnly miniaturas As New ImageList With {.ImageSize = New Size(96, 96), .ColorDepth = ColorDepth.Depth24Bit}
    Private ReadOnly lvw As New ListView With {.Dock = DockStyle.Fill, .MultiSelect = False, .HideSelection = False}
    Protected ReadOnly btnAgregar As New Button With {.Text = "Agregar...", .AutoSize = True}
    Protected ReadOnly btnQuitar As New Button With {.Text = "Quitar", .AutoSize = True}
    Private ReadOnly btnVer As New Button With {.Text = "Ver", .AutoSize = True}
    Private ReadOnly btnGuardar As New Button With {.Text = "Guardar como...", .AutoSize = True}
    Protected ReadOnly btnCerrar As New Button With {.Text = "Cerrar", .AutoSize = True, .DialogResult = DialogResult.OK}

    Public Sub New(permiteAgregar As Boolean, permiteQuitar As Boolean, prefijoObservacion As String, permiteVer As Boolean, permiteGuardar As Boolean,
                   mostrarObservacion As Boolean, soloPdf As Boolean, seleccionMultiple As Boolean, conMiniaturas As Boolean)
        prefijo = If(prefijoObservacion, "")
        Me.soloPdf = soloPdf
        Me.mostrarObservacion = mostrarObservacion
        Me.permiteVer = permiteVer
        multiple = seleccionMultiple
        Text = "Imágenes"
        Size = New Size(640, 480)
        ' Without thumbnails, View.List is used, which draws from SmallImageList. That list is
        ' never set, so only the captions show.
        lvw.View = If(conMiniaturas, View.LargeIcon, View.List)
        lvw.LargeImageList = miniaturas
        Dim barra As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36}
        barra.Controls.AddRange({btnAgregar, btnQuitar, btnVer, btnGuardar, btnCerrar})
        btnAgregar.Visible = permiteAgregar
        btnQuitar.Visible = permiteQuitar
        btnVer.Visible = permiteVer
        btnGuardar.Visible = permiteGuardar
        Controls.Add(lvw)
        Controls.Add(barra)
        AddHandler btnAgregar.Click, AddressOf Agregar
        AddHandler btnQuitar.Click, AddressOf Quitar
        AddHandler btnVer.Click, AddressOf Ver
        AddHandler lvw.DoubleClick, AddressOf Ver
        AddHandler btnGuardar.Click, Sub() If Seleccionada() IsNot Nothing Then GuardarComo(Bytes(Seleccionada), Me)
        AddHandler btnCerrar.Click, Sub() Close()
    End Sub

    ''' <summary>
    ''' A Nothing list is replaced by an empty one, so Visibles and Agregar never work on Nothing.
    ''' </summary>
    Public Sub CargarImagenes(lst As List(Of foto))
        lista = If(lst, New List(Of foto))
        Refrescar()
    End Sub

    ''' <summary>Leaves the screen for looking only: no adding or removing.</summary>
    Public Sub ocultarBotonesParaOrdenTrabajo()
        btnAgregar.Visible = False
        btnQuitar.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the photos not marked "D", the ones shown and passed to the viewer. A new list is
    ''' built on each call, so changing it leaves lista untouched.
    ''' </summary>
    Protected ReadOnly Property Visibles As List(Of foto)
        Get
            Return lista.Where(Function(f) f.EstadoFila <> "D").ToList
        End Get
    End Property

    Protected Sub Refrescar()
        ' Items and images are both cleared so the image indexes assigned below start again at 0.
        lvw.Items.Clear()
        miniaturas.Images.Clear()
        Dim n = 0
        For Each f In Visibles
            miniaturas.Images.Add(Imagen(Bytes(f)))
            ' n counts only the photos shown, so captions run "Imagen 1", "Imagen 2" and so on,
            ' with no gaps left by removed photos.
            n += 1
            ' The caption is the observation when mostrarObservacion is on and the observation is
            ' not empty. The Tag keeps the foto so Seleccionada can get it back.
            lvw.Items.Add(New ListViewItem(If(mostrarObservacion AndAlso f.observacion <> "", f.observacion, "Imagen " & n), miniaturas.Images.Count - 1) With {.Tag = f})
        Next
    End Sub

    Private Function Seleccionada() As foto
        ' MultiSelect is off, so the first selected item is the only one.
        If lvw.SelectedItems.Count = 0 Then Return Nothing
        Return CType(lvw.SelectedItems(0).Tag, foto)
    End Function

    Private Sub Agregar(sender As Object, e As EventArgs)
        Using dlg As New OpenFileDialog With {.Filter = Filtro(soloPdf), .Multiselect = multiple}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            For Each ruta In dlg.FileNames
                Dim f = FotoDeArchivo(ruta, prefijo & Path.GetFileNameWithoutExtension(ruta))
                ' Each added photo is tied to ordenId, which is 0 when none was set.
                f.orden_id = ordenId
                lista.Add(f)
            Next
        End Using
        Refrescar()
    End Sub

    Private Sub Quitar(sender As Object, e As EventArgs)
        Dim f = Seleccionada()
        If f Is Nothing OrElse MessageBox.Show("¿Quitar la imagen seleccionada?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        ' A photo already saved (id > 0) is only marked "D", so PersistirFotos deletes its row
        ' later. An unsaved photo simply leaves the list.
        If f.id > 0 Then f.EstadoFila = "D" Else lista.Remove(f)
        Refrescar()
    End Sub

    Private Sub Ver(sender As Object, e As EventArgs)
        Dim f = Seleccionada()
        ' permiteVer is checked here because a double-click on the list reaches Ver even when the
        ' Ver button is hidden.
        If f Is Nothing OrElse Not permiteVer Then Return
        ' The viewer gets Visibles, so it navigates only among photos not marked "D". It offers
        ' saving only when Guardar is visible on this screen.
        Using frm As New FrmImagen(Visibles, f, True, btnGuardar.Visible)
            frm.ShowDialog(Me)
        End Using
    End Sub

End Class
