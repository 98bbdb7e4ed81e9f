' A dialog for choosing which work items and materials of an order are carried forward for
' invoicing. The constructor stores the order and supplier in a ClsServicios instance, and loading
' fetches the candidates and binds them to two checked lists with every item pre-checked. Accept
' copies the checked items into the public lists and closes with OK; Cancel empties those lists
' and closes with Cancel.
Imports modEntities
Public Class DlgTrabajosMateriales

#Region "ATRIBUTOS"
    Private Cls As New ClsServicios
    Private bgsTrabajos As New BindingSource
    Private bgsMateriales As New BindingSource
    ''' <summary>
    ''' Results for the caller after the dialog closes: filled only by Accept, emptied by Cancel.
    ''' </summary>
    Public lst_OrdenTrabajo As New List(Of orden_trabajo)
    Public lst_OrdenMaterial As New List(Of orden_material)
#End Region

#Region "CONSTRUCTOR"
    ''' <summary>
    ''' Both values must be set here, because Load reads Cls.Orden immediately.
    ''' </summary>
    Public Sub New(ByVal orden As orden, ByVal proveedor As proveedor)
        InitializeComponent()
        Cls.Orden = orden
        Cls.Proveedor = proveedor
    End Sub
#End Region

#Region "INICIAR FORMS"
    Private Sub DlgTrabajosMateriales_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        CargarOrden()
    End Sub
#End Region

#Region "CARGAR PANTALLA"
    Private Sub CargarOrden()
        Dim dto_orden As orden
        dto_orden = Cls.Orden
        ' Must run before binding so that Cls.lst_OrdenTrabajo and Cls.lst_OrdenMaterial are
        ' populated.
        Cls.BuscarTrabajosMaterialesAFacturar()
        lblNroOrden.Text = dto_orden.nro_orden
        bgsTrabajos.DataSource = Cls.lst_OrdenTrabajo
        ' Only materials whose pertenece is "TALLER" are shown, so no other material can reach the
        ' result.
        bgsMateriales.DataSource = Cls.lst_OrdenMaterial.FindAll(Function(x) x.pertenece = "TALLER")

        With clbTrabajos
            .DataSource = bgsTrabajos
            .DisplayMember = "v_trabajoObservacionCosto"
            .ValueMember = "id"
        End With
        For i As Integer = 0 To Cls.lst_OrdenTrabajo.Count - 1
            clbTrabajos.SetItemChecked(i, True)
        Next

        With clbMateriales
            .DataSource = bgsMateriales
            .DisplayMember = "v_materialImporte"
            .ValueMember = "id"
        End With
        For i As Integer = 0 To clbMateriales.Items.Count - 1
            clbMateriales.SetItemChecked(i, True)
        Next
        dto_orden = Nothing
    End Sub
#End Region

#Region "ACCIONES BOTONES"
    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAceptar.Click
        Dim lst As CheckedListBox.CheckedItemCollection
        Dim i As Object

        ' With nothing checked in either list, the user is warned and the dialog stays open.
        If clbTrabajos.CheckedItems.Count = 0 And clbMateriales.CheckedItems.Count = 0 Then
            MessageBox.Show("Debe indicar algún trabajo o material.")
            Exit Sub
        End If

        lst_OrdenTrabajo.Clear()
        lst = clbTrabajos.CheckedItems
        For Each i In lst
            ' The checked items are the bound entity objects themselves, so a cast recovers them.
            lst_OrdenTrabajo.Add(CType(i, orden_trabajo))
        Next

        lst_OrdenMaterial.Clear()
        lst = clbMateriales.CheckedItems
        For Each i In lst
            lst_OrdenMaterial.Add(CType(i, orden_material))
        Next
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelar.Click
        lst_OrdenTrabajo.Clear()
        lst_OrdenMaterial.Clear()
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

End Class
