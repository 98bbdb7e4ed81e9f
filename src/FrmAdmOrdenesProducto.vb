' Partial form for administering orders, with three constructors that each set it up for one use:
' a general view with a cost-visibility flag, a view limited to a given list of orders, or a view
' scoped to one client. The client view hides the client column and state toolbar and takes its
' date range from the service helper.
Imports modEntities
Imports modEntidad.cnPrincipal
Imports Telerik.Reporting
Imports Telerik.Reporting.Processing
Imports Telerik.WinControls.UI
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports modFunciones


Partial Public Class FrmAdmOrdenesProducto
    Inherits System.Windows.Forms.Form

    Private Cls As New ClsServicios
    Private ClsOT As New ClsOrdenProducto
    Private ClsEst As New modEstilos.ClsEstilo(Nothing)
    Private mostrarCostos As Boolean = True
    Dim m_usaEquipo As Boolean = False

    Public Sub New(ByVal mostrarCostos As Boolean)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' The new-order entry is dropped from the add menu; if nothing is left in it, the whole
        ' add button leaves the toolbar so no empty dropdown shows.
        Me.btnAgregar.DropDownItems.Remove(Me.btnOTNueva)
        If Me.btnAgregar.DropDownItems.Count = 0 Then
            Me.tsOTrabajo.Items.Remove(Me.btnAgregar)
        End If
        Me.mostrarCostos = mostrarCostos
    End Sub

    Public Sub New(ByVal lstOTmostrar As List(Of modEntities.orden))
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        Me.lstOTaMostrar = lstOTmostrar
    End Sub

    Public Sub New(ByVal Cliente As cliente, Optional ByRef UsaEquipo As Boolean = False)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        Me.Cls.Cliente = Cliente
        Me.colCliente.Visible = False
        tsEstados.Visible = False
        ' Each control moves left by the hidden state toolbar's width, closing the gap while
        ' keeping their spacing.
        btnBuscar.Left -= tsEstados.Width
        tsOTrabajo.Left -= tsEstados.Width
        cbxSucursal.Left -= tsEstados.Width
        lblSucursal.Left -= tsEstados.Width
        chkVerOrdenAnulados.Left -= tsEstados.Width
        desde = Cls.FirstDay
        hasta = Cls.LastDay
        ' UsaEquipo is ByRef but only read here, so the caller's variable is left unchanged.
        Me.usaEquipo = UsaEquipo
    End Sub

    Dim FrmPB As New Form
    Private Pro As New ProgressBar
    Private lbl As New Label


End Class
