' Turns the generic inventory-differences form into its service variant. The constructor fills the
' base class's type strings, permission names and column header. Load sets the title, asks the
' parameters for the date range and runs the first search. The overrides open service-specific
' forms and search again afterwards.
Imports modStock
Imports modEntities
Imports modEstilos
Partial Public Class FrmDiferenciasInventariosServ
    Inherits FrmDiferenciasInventarios
    ''' ''' ''' INICIAR DIFERENCIAS  CONTROL DE STOCK ''' ''' '''
#Region "INICIAR DIFERENCIAS  CONTROL DE STOCK"
    Sub New(misControles As Boolean)
        MyBase.New(misControles)
        ' La llamada es necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        InicializarServicio()
    End Sub
    ''' <summary>
    ''' Must run after InitializeComponent, because it renames colProdProducto, which only exists
    ''' once the designer code has run.
    ''' </summary>
    Private Sub InicializarServicio()
        inventarioPertenece = "SERVICIO"
        tiposDiferenciasProd = "SERVICIO ESTADO"
        tiposDiferenciasDep = "SERVICIO DEPOSITO"
        tipoDiferenciaCant = "SERVICIO CANTIDAD"
        Cls.tipoGrupos = "SERVICIO"

        colProdProducto.HeaderText = "Orden Nro"
        strAutoINVENTARIO_AGIL = "REALIZAR INVENTARIO SERVICIO AGIL"
        strAutoAGREGAR_SITUACION = "AGREGAR SITUACION INVENTARIO SERVICIO"
        strAutoINFORMAR_SOLUCION = "INFORMAR SOLUCION INVENTARIO SERVICIO"
        strAutoMODIFICAR_SITUACION = "MODIFICAR SITUACION INVENTARIO SERVICIO"
        strAutoMODIFICAR_SOLUCION = "MODIFICAR SOLUCION INVENTARIO SERVICIO"
        strRefrescarDep = "Antes de realizar el inventario, refresque los depósitos que faltan inventariar"
    End Sub
    Private Sub FrmInventario_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If misInventarios Then
            Me.Text = "Mis Inventarios de Servicio"
        Else
            Me.Text = "Inventarios de Servicio"
        End If
        With Me
            ' Me.Text is set first because it is passed along with the two date pickers, which
            ' receive the initial range.
            parametro.GetBusquedaInicialDesdeHasta(dtpDesde.Value, dtpHasta.Value, Me.Text, 14)
        End With

        ' Runs after InicializarServicio, so its value for tiposDiferenciasProd replaces the one
        ' set there before the first search.
        AdecuarMisInventarios()
        ' The handler is called directly with Nothing for both arguments, so it must not rely on
        ' sender or e.
        btnBuscar_Click(Nothing, Nothing)
    End Sub
#End Region
    ''' ''' ''' METODOS PRIVADOS ''' ''' '''
#Region "METODOS PRIVADOS"
    Private Sub AdecuarMisInventarios()
        If misInventarios Then
            tiposDiferenciasProd = "SERVICIO ESTADO"
        Else
            tiposDiferenciasProd = "SERVICIO CANTIDAD"
        End If
    End Sub
#End Region
    ''' ''' ''' VARIAS/OVERRIDES ''' ''' '''
#Region "VARIAS/OVERRIDES"
    Protected Overrides Sub btnNuevoInvDepositos_Click(sender As Object, e As EventArgs)
        Using nf As New FrmInventarioServ

        ' The list is refreshed only when the new inventory dialog ends with OK.
        If nf.ShowDialog = DialogResult.OK Then btnBuscar_Click(Nothing, Nothing)
        End Using
    End Sub


    Protected Overrides Sub btnNuevoInvGrupo_Click(sender As Object, e As EventArgs)
        Using nf As New FrmGrupoInventarioServ(False, True)

        If nf.ShowDialog = DialogResult.OK Then
            ' The group chosen in the dialog arrives through its Tag. The generated inventory is
            ' stored in Cls.Inventario before the search reloads the grid.
            Cls.Inventario = Cls.GenerarInventarioDeGrupo(nf.Tag, True, Nothing, "SERVICIO")
            btnBuscar_Click(Nothing, Nothing)
        End If
        End Using
    End Sub

    Protected Overrides Function InstanciarFormInventario() As Form
        ' Cls.InventarioDeposito must already hold the deposit inventory to open when the base
        ' class calls this.
        Return New FrmInventarioDepositoServ(Cls.InventarioDeposito)
    End Function
#End Region
End Class
