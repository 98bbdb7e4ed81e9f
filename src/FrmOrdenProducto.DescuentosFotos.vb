' Adds a promotional discount line to the current order and attaches images to it. For a discount,
' the promotion dialog opens with the order total. On OK, its Tag supplies the description,
' amount, type and id. These become a zero-price orden_trabajo line, which is appended to
' Cls.Orden.lst_OrdenTrabajo before the grid is rebound. For images, the image dialog edits
' Cls.Orden.lst_Foto, and then the count label and the photo panel are rebuilt from that list.
Imports modEntities
Imports modImagenes
Imports modPermisos
Imports modVentas

Partial Class FrmOrdenProducto
    Inherits System.Windows.Forms.Form


    Private Sub btnAgregarDescuentos_Click(sender As Object, e As EventArgs) Handles btnAgregarDescuentos.Click
        ' The total is read before the dialog opens, and the percentage case below uses it.
        Dim total As Decimal = Cls.Orden.v_precioTotal
        Dim frm As Form = ClsPermisos.loadForm(New DlgPromocion("FACTURA CLIENTE", 0, Cls.Orden.v_precioTotal, Nothing, True, False, Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, False), False)
        frm.MdiParent = Nothing

        If frm.ShowDialog = DialogResult.OK Then
            ' Tag is read late-bound, so its descripcion, descuento, id and tipo members are
            ' resolved only at run time.
            Dim p As Object
            p = frm.Tag
            Dim linea As New orden_trabajo
            linea.observacion = p.descripcion
            linea.trabajo_precio_id = 0
            linea.precio_pactado = 0
            linea.bonificacion_cliente = p.descuento
            linea.promocion_linea_cliente_id = CInt(p.id)
            If p.tipo.ToUpper = "PORCENTAJE" Then
                ' Percentages become a fixed amount of the total. For example, a descuento of 10
                ' on a total of 500 gives a bonificacion_cliente of 50.
                linea.bonificacion_cliente = (p.descuento * total) / 100
            Else
                linea.bonificacion_cliente = CDec(p.descuento)
            End If
            Cls.Orden.lst_OrdenTrabajo.Add(linea)
            ActualizarSource()
            dgvLineas.Refresh()
        End If
        ' The dialog is disposed whether it returned OK or not.
        frm.Dispose()
    End Sub

    Private Sub btnImportarFoto_Click(sender As Object, e As EventArgs) Handles btnImportarFoto.Click
        Dim PermiteImagen As New ClsImagenFoto
        PermiteImagen.PermiteImagen = True

        Dim FrmImgOrden As New FrmImagenesOrden(Cls.Orden, True, True, "ORDEN.CARACTERISTICA", False, False)
        FrmImgOrden.FrmImagenesLoad()
        FrmImgOrden.ShowDialog()
        FrmImgOrden.Dispose()

        ' The count is read after the dialog closes, so it includes images added or removed there.
        lblCantImagenesAdjuntadas.Text = "Cantidad de imágenes  # " + Cls.Orden.lst_Foto.Count.ToString

        'Reset al Panel de Imagenes del documento reiniciando la posible nueva imagen para mostrarle
        Dim UsaWebService As Boolean = parametro.GetValor("USA WEBSERVICE FOTOS", 0, "Si las fotos se guardan en un webservice en vez de la BD.")
        ClsOrdenesTrabajo.CargarFotos(FotosPanel, UsaWebService, Cls.Orden.lst_Foto, Nothing)

        'Insertar el Label para que aparezca la cantidad de fotos adjuntadas en toda la pantalla dentro del Panel de Imagenes
        FotosPanel.Controls.Add(lblCantImagenesAdjuntadas)
    End Sub
End Class
