''' <summary>Shows one photo or PDF of a list, with moving to the previous and next and saving a copy.</summary>
Public Class FrmImagen
    Inherits Form

    Private ReadOnly lista As List(Of foto)
    Private indice As Integer
    Private ReadOnly pbx As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
    Private ReadOnly lblObs As New Label With {.Dock = DockStyle.Top, .Height = 24, .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly btnAnterior As New Button With {.Text = "< Anterior", .AutoSize = True}
    Private ReadOnly btnSiguiente As New Button With {.Text = "Siguiente >", .AutoSize = True}
    Private ReadOnly btnAbrir As New Button With {.Text = "Abrir", .AutoSize = True}
    Private ReadOnly btnGuardar As New Button With {.Text = "Guardar como...", .AutoSize = True}

    Public Sub New(lst As List(Of foto), actual As foto, permiteNavegar As Boolean, permiteGuardar As Boolean)
        lista = If(lst, New List(Of foto))
        ' A photo that is not in the list is inserted at the front so navigation includes it. With
        ' actual Nothing, IndexOf finds no match and Math.Max turns the -1 into 0.
        If actual IsNot Nothing AndAlso Not lista.Contains(actual) Then lista.Insert(0, actual)
        indice = Math.Max(0, lista.IndexOf(actual))
        Text = "Imagen"
        Size = New Size(700, 560)
        StartPosition = FormStartPosition.CenterParent
        Dim barra As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36}
        barra.Controls.AddRange({btnAnterior, btnSiguiente, btnAbrir, btnGuardar})
        btnAnterior.Visible = permiteNavegar
        btnSiguiente.Visible = permiteNavegar
        btnGuardar.Visible = permiteGuardar
        ' The Fill-docked picture box is added before the label and the bar, so they take the top
        ' and bottom edges first.
        Controls.Add(pbx)
        Controls.Add(lblObs)
        Controls.Add(barra)
        ' Anterior and Siguiente pass an index one away from the current one. Mostrar clamps it,
        ' so neither can step past the ends.
        AddHandler btnAnterior.Click, Sub() Mostrar(indice - 1)
        AddHandler btnSiguiente.Click, Sub() Mostrar(indice + 1)
        AddHandler btnAbrir.Click, Sub() AbrirCopia(Bytes(lista(indice)), lista(indice).observacion)
        AddHandler btnGuardar.Click, Sub() GuardarComo(Bytes(lista(indice)), Me)
        Mostrar(indice)
    End Sub

    Private Sub Mostrar(i As Integer)
        If lista.Count = 0 Then Return
        ' The index is clamped into the list. With 3 photos, i = 3 gives Min(2, 3) = 2, and i = -1
        ' gives Max(0, -1) = 0.
        indice = Math.Max(0, Math.Min(lista.Count - 1, i))
        Dim f = lista(indice)
        pbx.Image = Imagen(Bytes(f), 200)
        ' The label gives position, total and observation, for example "2 de 3" followed by the
        ' text for the second of three photos.
        lblObs.Text = String.Format("{0} de {1}   {2}", indice + 1, lista.Count, f.observacion)
        btnAbrir.Enabled = Bytes(f) IsNot Nothing
        btnAnterior.Enabled = indice > 0
        ' Anterior is disabled on the first photo and Siguiente on the last.
        btnSiguiente.Enabled = indice < lista.Count - 1
    End Sub

End Class
