''' <summary>FrmOrden's photos, chosen by browsing in the Open dialog and saved with the order.</summary>
Partial Public Class OrdenesTrabajoTests

    ''' <summary>In the Open dialog: goes to the folder, picks the file from those it lists and opens it.</summary>
    Private Shared Sub Examinar(d As Form, carpeta As String, archivo As String)
        Dialogos.Archivo(d, carpeta)
        ' The dialog lists the folder's files as they are read.
        Dim lista = Dialogos.Controles(Of ListView)(d).Single
        Dim limite = Now.AddSeconds(10)
        Dim item As ListViewItem = Nothing
        While item Is Nothing AndAlso Now < limite
            Application.DoEvents()
            item = lista.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.Text = archivo)
        End While
        If item Is Nothing Then Throw New Exception("el diálogo no lista " & archivo)
        item.Selected = True
        Dialogos.Aceptar(d)
    End Sub

    <Fact>
    Public Sub UnaFotoElegidaEnLaOrdenSeGuardaConElla()
        Dim carpeta = Dialogos.Carpeta
        Dim archivo = "equipo" & Guid.NewGuid.ToString("N") & ".png"
        Using bmp As New Bitmap(8, 8)
            bmp.Save(IO.Path.Combine(carpeta, archivo), Imaging.ImageFormat.Png)
        End Using
        Dim png = IO.File.ReadAllBytes(IO.Path.Combine(carpeta, archivo))
        ' As at the program's start, before a product-order screen has allowed pictures.
        Dim inicio As New modImagenes.ClsImagenFoto With {.PermiteImagen = False}
        Dim o = Guardado(Function(trn) OrdenNueva(trn).Orden)
        Dim frm As New FrmOrden(Cargar(o.id), False)
        frm.Show()
        Try
            ' Agregar in the photos menu, browsing to the picture; then Guardar.
            Dialogos.Responder(Of modImagenes.FrmImagenesOrden)(Sub(d)
                                                                    Dialogos.Pulsar(d, "Agregar")
                                                                    Dialogos.Pulsar(d, "Cerrar")
                                                                End Sub)
            Dialogos.Responder(Of Form)(Sub(d) Examinar(d, carpeta, archivo))
            Dialogos.Durante(Sub() Invocar(frm, "AdministrarFotos", Campo(frm, "AgregarToolStripMenuItem"), EventArgs.Empty))
            Dialogos.Responder(Of modComunicacion.FrmComunicacion)(Sub(d) Dialogos.Pulsar(d))
            Dialogos.Mensaje(DialogResult.OK, "se ha guardado")
            Dialogos.Durante(Sub() Invocar(frm, "btnGuardar_Click", Nothing, EventArgs.Empty))
        Finally
            frm.Close()
            IO.File.Delete(IO.Path.Combine(carpeta, archivo))
        End Try
        Assert.Equal(png, Cargar(o.id).lst_Foto.Single.foto)
    End Sub

End Class
