''' <summary>
''' The photos of an order (its lst_Foto). With guardar, the changes are saved when the screen
''' closes (in its own transaction); else they stay in the order for the caller to save.
''' With cargarAlAbrir the photos show when it opens; otherwise the caller calls FrmImagenesLoad.
''' </summary>
Public Class FrmImagenesOrden
    Inherits FrmImagenes

    ''' <summary>The order (an orden; late-bound: its lst_Foto, id and nro_orden).</summary>
    Private ReadOnly orden As Object
    Private ReadOnly guardar As Boolean

    Public Sub New(ord As Object, permiteAgregar As Boolean, permiteQuitar As Boolean, prefijoObservacion As String, guardar As Boolean, cargarAlAbrir As Boolean)
        MyBase.New(permiteAgregar, permiteQuitar, prefijoObservacion, True, True, True, Not New ClsImagenFoto().PermiteImagen, True, True)
        orden = ord
        ordenId = ord.id
        Me.guardar = guardar
        Text = "Imágenes de la Orden " & ord.nro_orden
        If cargarAlAbrir Then AddHandler Load, Sub() FrmImagenesLoad()
        AddHandler FormClosing, AddressOf Guardando
    End Sub

    Public Sub FrmImagenesLoad()
        Dim fotos As List(Of foto) = orden.lst_Foto
        ClsFoto.GetWsFotos(fotos, True)
        CargarImagenes(fotos)
    End Sub

    Private Sub Guardando(sender As Object, e As FormClosingEventArgs)
        If Not guardar OrElse orden.id = 0 OrElse Not lista.Exists(Function(f) f.EstadoFila <> "") Then Return
        Dim cls As New ClsImagenFoto
        cls.IniciarTrn()
        If cls.PersistirFotos(lista) Then
            cls.gettrn.Commit()
        Else
            cls.gettrn.Rollback()
            MessageBox.Show("Ocurrió un error, no se lograron guardar las fotos.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
        End If
    End Sub

End Class
