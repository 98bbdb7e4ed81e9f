''' <summary>
''' Bridge: the constructor of FrmOrden that the business classes call (ClsOrdenesTrabajo, DlgOrdenes),
''' until FrmOrden.2.vb, which declares it, joins the build with the work-order screens (issue 11).
''' Delete this file then. Here it opens the form's layout for the order, without loading it.
''' </summary>
Partial Public Class FrmOrden

    Public Sub New(orden As orden, Optional soloLectura As Boolean = False)
        InitializeComponent()
        Text &= " " & orden.nro_orden
        Me.soloLectura = soloLectura
    End Sub

End Class
