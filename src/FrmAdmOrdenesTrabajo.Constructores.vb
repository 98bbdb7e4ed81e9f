' Holds the work-order form's shared state and its constructors, which seed the ClsOrdenesTrabajo
' instance with an order, a supplier or a client before the rest of the form uses it.
Imports modComunicacion
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modImagenes
Imports modPermisos
Imports modTesoreria
Imports modVentas
Imports Telerik.Reporting
Imports Telerik.Reporting.Processing
Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.Primitives
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Docking
Imports Telerik.WinControls.UI.Export


Partial Public Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form

    Protected Cls As New ClsOrdenesTrabajo
    Dim ClsCom As New ClsComunicacion
    Dim estadoOrden As String = ""
    Dim lstFrmDialogos As New List(Of FrmDialogos)
    Friend WithEvents btnComunicTaller As New ToolStripMenuItem
    Friend WithEvents btnTarTaller As New ToolStripMenuItem
    Dim refrescar As Boolean = False
    Dim seCanceloModificacionOrden As Boolean = False

    ''' <summary>
    ''' Field initializers run before any constructor body, so this parameter is read once per form
    ''' instance, defaulting to 0.
    ''' </summary>
    Dim fotosPorWebService As Boolean = parametro.GetValor("USA WEBSERVICE FOTOS", 0, "Si las fotos se guardan en un webservice en vez de la BD.")
    Dim FrmPB As New Form
    Dim Pro As New ProgressBar
    Dim lbl As New System.Windows.Forms.Label

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub

    ''' <summary>
    ''' Only the order is set here; supplier and client keep whatever ClsOrdenesTrabajo starts with.
    ''' </summary>
    Public Sub New(ByVal Orden As orden)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Orden = Orden
    End Sub

    ''' <summary>
    ''' When ord is omitted, Cls.Orden is explicitly set to Nothing, so the form starts without a
    ''' selected order.
    ''' </summary>
    Public Sub New(ByVal Proveedor As proveedor, Optional ByVal ord As orden = Nothing)
        InitializeComponent()
        Cls.Proveedor = Proveedor
        Cls.Orden = ord
    End Sub
    Public Sub New(ByVal Cliente As cliente, Optional ByVal ord As orden = Nothing)
        InitializeComponent()
        Cls.Cliente = Cliente
        Cls.Orden = ord
    End Sub
End Class
