''' <summary>
''' The information of one order: header, client, state and lines. The order list keeps it open
''' beside the grid and hands in the selected order with RefrescarOrden.
''' </summary>
Public Class FrmOrdenDetalle
    Inherits Form

    ''' <summary>
    ''' Read-only multiline box docked at the top, 140 px high, that shows the order's header lines.
    ''' </summary>
    Private ReadOnly txtDatos As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Top, .Height = 140, .ScrollBars = ScrollBars.Vertical}
    ''' <summary>
    ''' With AutoGenerateColumns off, the grid shows only the five columns built in the constructor,
    ''' bound by DataPropertyName.
    ''' </summary>
    Private ReadOnly dgvLineas As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AutoGenerateColumns = False, .AllowUserToAddRows = False,
                                                         .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    ''' <summary>mostrarCostos shows the price and total of each line.</summary>
    Public Sub New(ByVal orden As orden, ByVal mostrarCostos As Boolean)
        Text = "Información de la Orden"
        Size = New Size(640, 420)
        ' The Fill grid is added before the Top box so that the box docks first and the grid takes
        ' the space left below it.
        Controls.Add(dgvLineas)
        Controls.Add(txtDatos)
        ' Each entry is "property|header". For example, "precio|Precio" with mostrarCostos False
        ' gives Visible = False OrElse Not True, which is False.
        For Each c In {"cantidad|Cant.", "codigo|Código", "vDescripcionCompleta|Descripción", "precio|Precio", "vTotalLinea|Total"}
            Dim p = c.Split("|"c)
            dgvLineas.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = p(0), .HeaderText = p(1), .Visible = mostrarCostos OrElse Not {"precio", "vTotalLinea"}.Contains(p(0))})
        Next
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        ' The first fill takes the same path as later refreshes.
        RefrescarOrden(orden)
    End Sub

    ''' <summary>
    ''' Each call replaces all header lines and rebinds the grid, so the form can be reused for
    ''' other orders.
    ''' </summary>
    Public Sub RefrescarOrden(ByVal orden As orden)
        With orden
            ' A cancelled order gets " (ANULADA)" after its state, and dates use the culture's
            ' short date and time.
            txtDatos.Lines = {"Orden Nro: " & .nro_orden & "    Estado: " & .v_Estado & If(.anulado, " (ANULADA)", ""),
                              "Fecha: " & .fecha_hora.ToString("g") & "    Compromiso: " & .fecha_compromiso.ToString("g") & "    Sucursal: " & .Sucursal.nombre,
                              "Cliente: " & .v_ClienteAyN & "    Teléfono: " & .vClienteTelefono,
                              "Producto: " & .vProductoCliente.v_ProdCodDescripcion,
                              "Observaciones: " & .observaciones}
        End With
        dgvLineas.DataSource = orden.getSourceLineasOrden(False, False)
    End Sub

End Class
