''' <summary>Takes photos from files: the ones chosen are returned in Tag as a List(Of foto) (new, state "N").</summary>
Public Class FrmCapturaImagenes
    Inherits Form

    ''' <summary>
    ''' The photos are held in the same order as the list box items. The selected index of lst is
    ''' also the index into fotos, so every add and every remove must change both.
    ''' </summary>
    Private ReadOnly fotos As New List(Of foto)
    Private ReadOnly lst As New ListBox With {.Dock = DockStyle.Left, .Width = 220}
    Private ReadOnly pbx As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}

    Public Sub New()
        Text = "Captura de imágenes"
        Size = New Size(640, 440)
        ' The RightToLeft flow puts the first button added, Cancelar, at the right edge and
        ' Agregar furthest to the left.
        Dim barra As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Dim btnAceptar As New Button With {.Text = "Aceptar"}
        Dim btnQuitar As New Button With {.Text = "Quitar", .AutoSize = True}
        Dim btnAgregar As New Button With {.Text = "Agregar archivo...", .AutoSize = True}
        barra.Controls.AddRange({btnCancelar, btnAceptar, btnQuitar, btnAgregar})
        ' The Fill-docked picture box is added before the list and the bar, so they take their
        ' edges first and the picture fills the space that remains.
        Controls.Add(pbx)
        Controls.Add(lst)
        Controls.Add(barra)
        CancelButton = btnCancelar
        AddHandler btnAgregar.Click, AddressOf Agregar
        AddHandler btnQuitar.Click, Sub()
                                        If lst.SelectedIndex < 0 Then Return
                                        ' The photo is removed from fotos first, while the
                                        ' selected index still points at it, and the list item is
                                        ' removed after.
                                        fotos.RemoveAt(lst.SelectedIndex)
                                        lst.Items.RemoveAt(lst.SelectedIndex)
                                        pbx.Image = Nothing
                                    End Sub
        AddHandler lst.SelectedIndexChanged, Sub() If lst.SelectedIndex >= 0 Then pbx.Image = Imagen(fotos(lst.SelectedIndex).foto, 200)
        AddHandler btnAceptar.Click, Sub()
                                         ' Tag gets the live list, so the caller reads the photos
                                         ' after an OK result. Cancelar leaves Tag unset.
                                         Tag = fotos
                                         DialogResult = DialogResult.OK
                                     End Sub
    End Sub

    Private Sub Agregar(sender As Object, e As EventArgs)
        Using dlg As New OpenFileDialog With {.Filter = Filtro(False), .Multiselect = True}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            For Each ruta In dlg.FileNames
                fotos.Add(FotoDeArchivo(ruta, Path.GetFileNameWithoutExtension(ruta)))
                lst.Items.Add(Path.GetFileName(ruta))
            Next
            ' Selecting the last file added shows it in the picture box through the
            ' SelectedIndexChanged handler.
            lst.SelectedIndex = lst.Items.Count - 1
        End Using
    End Sub

End Class
