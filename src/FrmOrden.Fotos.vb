''' <summary>
''' The photo click handlers that ClsOrdenesTrabajo.CargarFotos attaches to the order's photo boxes
''' (no other file of the form declares them).
''' </summary>
Partial Public Class FrmOrden

    ''' <summary>A click on a photo kept in the database: shows it among the panel's photos.</summary>
    Public Sub AgregarFoto(sender As Object, e As EventArgs)
        VerFoto(DirectCast(sender, PictureBox))
    End Sub

    ''' <summary>A click on a photo of the web service: brings its full image first, then shows it among the panel's photos.</summary>
    Public Sub SeleccionarFoto(sender As Object, e As EventArgs)
        modWebServices.ClsFoto.GetWsFotoReal(DirectCast(DirectCast(sender, PictureBox).Tag, foto))
        VerFoto(DirectCast(sender, PictureBox))
    End Sub

    Private Sub VerFoto(pic As PictureBox)
        Dim lst = pic.Parent.Controls.OfType(Of PictureBox).Select(Function(p) TryCast(p.Tag, foto)).Where(Function(f) f IsNot Nothing).ToList
        Dim frm As New modImagenes.FrmImagen(lst, DirectCast(pic.Tag, foto), True, True)
        frm.ShowDialog(Me)
    End Sub

End Class
