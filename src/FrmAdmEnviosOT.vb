' Windows Forms screen that lists work-order shipments in a date range and the order lines of the
' selected shipment. On load it applies styles, seeds the date pickers, fills the shipment-type
' and reception filters and, when opened through the Load event, runs a first search. A search
' asks the shared ClsOrdenesTrabajo instance to load shipments, and MostrarDatos binds the
' in-memory list filtered by the two combos. Binding completion marks each shipment as received or
' pending and colours its number cell by delay. Selecting a shipment binds its lines to the second
' grid, where each line is coloured the same way.
Option Explicit On

Imports modEntities.ClsVariablesSesion
Imports modEntities.parametro
Imports modEntities.usuario
Imports modEntities.caracteristica
Imports modEntities.sucursal
Imports modEntities.proveedor
Imports modEntities.articulo
Imports modEntities.lote
Imports modEntities.tipo_articulo
Imports modEntities.orden_compra
Imports modEntities.compra_linea
Imports modEntities.orden_linea

Imports modFunciones.FuncUtiles
Imports modFunciones.ClsMensaje
Imports modWebServices.CNube

Imports modEstilos.ClsEstilo
Imports modImagenes.ClsImagen
Imports modComunicacion.Serializador

Public Class FrmAdmEnviosOT
    ''' <summary>
    ''' Holds the loaded shipments, the supplier used as a search filter and the progress-bar
    ''' helper. It is shared by the search, the filtering and the constructors.
    ''' </summary>
    Dim Cls As New ClsOrdenesTrabajo
    ''' <summary>
    ''' Default cell colours captured on load. They restore number cells that no longer reach a
    ''' delay threshold.
    ''' </summary>
    Dim colBack As Color
    Dim colSelBack As Color
    ''' <summary>
    ''' Stays False until both combos are filled in Load. Assigning a combo DataSource raises
    ''' SelectedIndexChanged, and this flag keeps that from rebinding the grid before any search has
    ''' run.
    ''' </summary>
    Dim refrescar As Boolean = False

    ''' <summary>
    ''' Starts as an unattached column, so the first header click never matches its index and
    ''' sorting starts ascending.
    ''' </summary>
    Dim colOrden As System.Windows.Forms.DataGridViewColumn = New System.Windows.Forms.DataGridViewColumn
    Dim ordenAscendente As Boolean = False

#Region " *** Eventos *** "
    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Stores the supplier in Cls so that Load can lock the shipment filter and every search passes
    ''' the supplier id.
    ''' </summary>
    Public Sub New(ByVal prov As modEntities.proveedor)
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        Cls.Proveedor = prov
    End Sub

    ''' <summary>
    ''' Public so it can be called directly. With a Nothing sender it prepares the form but skips
    ''' the initial search.
    ''' </summary>
    Public Sub FrmAdmEnviosOT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call AplicarEstilo(Me, Instancia)
        Call AplicarPropiedad(lblEnvios, "Forecolor", "ColorResaltado")
        lblLineas.ForeColor = lblEnvios.ForeColor
        lblCantOperacion.ForeColor = lblEnvios.ForeColor
        lblCantLineas.ForeColor = lblEnvios.ForeColor

        btnBuscar.Image = My.Resources.Resources.buscar

        colBack = dgvEnvios.DefaultCellStyle.BackColor
        colSelBack = dgvEnvios.DefaultCellStyle.SelectionBackColor

        Call parametro.GetBusquedaInicialDesdeHasta(dtpDesde.Value, dtpHasta.Value, "Envíos OT", 1)

        With cbxEnvio
            .ValueMember = "id"
            .DisplayMember = "valor"
            Dim lst1 As New List(Of datoCadena)
            Call lst1.Add(New datoCadena("TODOS", "Todos"))
            Call lst1.Add(New datoCadena("TALLER", "Envíos a Taller"))
            Call lst1.Add(New datoCadena("A SUCURSAL", "Envíos a otra Sucusal"))
            Call lst1.Add(New datoCadena("DE SUCURSAL", "Recepciones de otra Sucusal"))
            .DataSource = lst1

            Call cbxAjustaAncho(cbxEnvio)

            ''#Temporal: para esta nueva versión sólo se va a considerar el envío a TALLER
            If Cls.Proveedor.id > 0 Then
                .SelectedValue = "TALLER"
                .Visible = False
            End If
        End With

        With cbxRecepcion
            .ValueMember = "id"
            .DisplayMember = "valor"
            Dim lst2 As New List(Of datoCadena)
            Call lst2.Add(New datoCadena("TODOS", "Todos"))
            Call lst2.Add(New datoCadena("RECIBIDO", "Recibidos"))
            Call lst2.Add(New datoCadena("PENDIENTE", "Pendientes de Recibir"))
            .DataSource = lst2

            Call cbxAjustaAncho(cbxRecepcion)
        End With

        refrescar = True

        If sender IsNot Nothing Then
            Call btnBuscar_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The shipment row keeps its order lines in the colEnvLstOL column. With no current row an
    ''' empty list is returned, so the lines grid is cleared rather than left stale.
    ''' </summary>
    Public Function getLineasEnvio() As List(Of modEntities.orden_linea)
        If dgvEnvios.CurrentRow IsNot Nothing Then
            Return dgvEnvios.CurrentRow.Cells(colEnvLstOL.Name).Value
        Else
            Return New List(Of modEntities.orden_linea)
        End If
    End Function

    ''' <summary>
    ''' Enter in either date picker runs the same search as the button.
    ''' </summary>
    Private Sub dtpDesde_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dtpDesde.KeyDown, dtpHasta.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call btnBuscar_Click(Nothing, Nothing)
        End If
    End Sub

    Public Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Call Cls.ClsL.AbrirBarraProgreso(100, "Buscando datos...", ProgressBarStyle.Marquee)

        ' Only the date range and supplier id go to the load. The type and reception filters are
        ' applied afterwards in MostrarDatos, so changing a combo does not query again.
        Call Cls.CargarEnvios(dtpDesde.Value, dtpHasta.Value, Cls.Proveedor.id)

        Call Cls.ClsL.CerrarBarraProgreso()

        Call MostrarDatos()
    End Sub

    Private Sub MostrarDatos()
        ' Rebinding raises DataBindingComplete, which recolours every row, and SelectionChanged,
        ' which refreshes the lines grid.
        dgvEnvios.DataSource = Cls.getEnvios(cbxEnvio.SelectedValue, cbxRecepcion.SelectedValue)
    End Sub

    Private Sub cbx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxEnvio.SelectedIndexChanged, cbxRecepcion.SelectedIndexChanged
        If refrescar Then
            Call MostrarDatos()
        End If
    End Sub

    Private Sub dgvEnvios_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvEnvios.SelectionChanged
        dgvLineas.DataSource = getLineasEnvio()
    End Sub

    Private Sub dgvEnvios_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvEnvios.DataBindingComplete
        lblCantOperacion.Text = "# " & dgvEnvios.RowCount

        For Each row As DataGridViewRow In dgvEnvios.Rows
            Dim lstL As List(Of modEntities.orden_linea) = row.Cells(colEnvLstOL.Name).Value

            '#Para las recepciones GENERADAS DESDE SUCURSAL, como se crean en el momento, no hay ordenes de recepción anterior a la recepción   
            If Not lstL.Exists(Function(x) x.vOrdenLineaRecepcion.id = 0) Then
                row.Cells(colEnvImagen.Name).Value = My.Resources.Resources.tilde_verde
                row.Cells(colEnvImagen.Name).ToolTipText = "Recibido"
            Else
                row.Cells(colEnvImagen.Name).Value = My.Resources.Resources.vacio
                row.Cells(colEnvImagen.Name).ToolTipText = "Recepción pendiente"
            End If

            ' The worst line decides the colour. For lines delayed 3, 10 and 7 days, 10 is passed
            ' to the threshold lookup.
            Dim mayorRetraso As Long = lstL.Max(Function(x) x.vDiasRecepcion)
            Dim vCaracteristica As New modEntities.caracteristica

            ' If any line has a nonzero supplier id, the workshop thresholds apply. Otherwise the
            ' branch thresholds are used.
            If lstL.Exists(Function(x) x.proveedor_id <> 0) Then
                vCaracteristica = modEntities.orden_linea.get_vCaracteristicaRetrasoTaller(mayorRetraso)
            Else
                vCaracteristica = modEntities.orden_linea.get_vCaracteristicaRetrasoSucursal(mayorRetraso)
            End If

            ' A blank colour means no threshold was reached. The tooltip prefers the
            ' characteristic's extra detail and otherwise reports the reminder day count.
            If Not String.IsNullOrWhiteSpace(vCaracteristica.color) Then
                row.Cells(colEnvNro.Name).Style.BackColor = getColor(vCaracteristica.color)
                row.Cells(colEnvNro.Name).Style.SelectionBackColor = getColor(vCaracteristica.color)
                row.Cells(colEnvNro.Name).ToolTipText = IIf(Not String.IsNullOrWhiteSpace(vCaracteristica.vDetalleAdic),
                                                                vCaracteristica.vDetalleAdic,
                                                                "El envío tiene un retraso de más de " & vCaracteristica.recordatorio & " días")
            Else
                row.Cells(colEnvNro.Name).Style.BackColor = colBack
                row.Cells(colEnvNro.Name).Style.SelectionBackColor = colSelBack
                row.Cells(colEnvNro.Name).ToolTipText = ""
            End If
        Next
    End Sub


    ''' <summary>
    ''' Same colouring per line, using the line's own delay. Here the workshop thresholds apply only
    ''' when the supplier id is above zero.
    ''' </summary>
    Private Sub dgvLineas_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvLineas.DataBindingComplete
        lblCantLineas.Text = "# " & dgvLineas.RowCount

        For Each row As DataGridViewRow In dgvLineas.Rows
            Dim OL As modEntities.orden_linea = row.DataBoundItem
            Dim vCaracteristica As New modEntities.caracteristica

            If OL.proveedor_id > 0 Then
                vCaracteristica = modEntities.orden_linea.get_vCaracteristicaRetrasoTaller(OL.vDiasRecepcion)
            Else
                vCaracteristica = modEntities.orden_linea.get_vCaracteristicaRetrasoSucursal(OL.vDiasRecepcion)
            End If

            If Not String.IsNullOrWhiteSpace(vCaracteristica.color) Then
                row.Cells(colLinNroOrden.Name).Style.BackColor = getColor(vCaracteristica.color)
                row.Cells(colLinNroOrden.Name).Style.SelectionBackColor = getColor(vCaracteristica.color)
                row.Cells(colLinNroOrden.Name).ToolTipText = IIf(Not String.IsNullOrWhiteSpace(vCaracteristica.vDetalleAdic),
                                                                vCaracteristica.vDetalleAdic,
                                                                "El envío tiene un retraso de más de " & vCaracteristica.recordatorio & " días")
            Else
                row.Cells(colLinNroOrden.Name).Style.BackColor = colBack
                row.Cells(colLinNroOrden.Name).Style.SelectionBackColor = colSelBack
                row.Cells(colLinNroOrden.Name).ToolTipText = ""
            End If

            OL = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Clicking the current sort column flips the direction, and a new column starts ascending. For
    ''' example, clicking the number header twice sorts ascending, then descending, and clicking
    ''' another header goes back to ascending. A column without DataPropertyName still becomes the
    ''' current column but leaves the order unchanged.
    ''' </summary>
    Private Sub dgvEnvios_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvEnvios.ColumnHeaderMouseClick
        If colOrden.Index = e.ColumnIndex Then
            ordenAscendente = Not ordenAscendente
        Else
            ordenAscendente = True
            colOrden = dgvEnvios.Columns(e.ColumnIndex)
        End If

        If colOrden IsNot Nothing AndAlso Not String.IsNullOrEmpty(colOrden.DataPropertyName) Then
            If ordenAscendente = True Then
                ' Each item's property named by the column's DataPropertyName is read by
                ' reflection and compared with the default comparer. Assigning the sorted copy as
                ' the new DataSource reruns the binding-complete colouring.
                dgvEnvios.DataSource = CType(dgvEnvios.DataSource, IList).Cast(Of Object)().OrderBy(Function(o) o.[GetType]().GetProperty(colOrden.DataPropertyName).GetValue(o, Nothing)).ToList()
            Else
                dgvEnvios.DataSource = CType(dgvEnvios.DataSource, IList).Cast(Of Object)().OrderByDescending(Function(o) o.[GetType]().GetProperty(colOrden.DataPropertyName).GetValue(o, Nothing)).ToList()
            End If
        End If
    End Sub

#End Region

End Class
