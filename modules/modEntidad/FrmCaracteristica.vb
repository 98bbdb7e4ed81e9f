''' <summary>
''' Chooses a characteristic of a tipo (or of a grupo), e.g. "TRABAJO" or "SITUACION ORDEN", with
''' a detail text (its extra value "detalle", read back as vDetalleAdic); where permiteAgregar a new
''' one of that tipo can be entered. Tag gets a List(Of caracteristica) with the chosen one.
''' </summary>
Public Class FrmCaracteristica
    Inherits Form

    Private ReadOnly tipo As String
    Private ReadOnly soloActivas As Boolean
    Private ReadOnly txtBuscar As New TextBox
    Private ReadOnly lstCaracteristicas As New ListBox With {.DisplayMember = "descripcion", .Height = 200}
    Private ReadOnly txtDetalle As New TextBox With {.Multiline = True, .Height = 70, .ScrollBars = ScrollBars.Vertical}

    ''' <summary>
    ''' A non-Nothing sesion replaces the shared Instancia before anything reads it. The lists, the
    ''' connection and the transaction used below all come from it.
    ''' </summary>
    Public Sub New(sesion As ClsVariablesSesion, soloActivas As Boolean, tipo As String, permiteAgregar As Boolean)
        If sesion IsNot Nothing Then ClsVariablesSesion.Instancia = sesion
        Me.tipo = tipo
        Me.soloActivas = soloActivas
        Text = "Característica - " & tipo
        Size = New Size(440, 420)
        StartPosition = FormStartPosition.CenterParent
        ' The button exists either way. It is only hidden when permiteAgregar is False, so Agregar
        ' is reachable only when adding is allowed.
        Dim btnAgregar As New Button With {.Text = "Agregar como nueva", .AutoSize = True, .Visible = permiteAgregar}
        Dim t = Tabla()
        Fila(t, "Buscar:", txtBuscar)
        Fila(t, "", btnAgregar)
        Fila(t, "Característica:", lstCaracteristicas)
        Fila(t, "Detalle:", txtDetalle)
        btnAgregar.Dock = DockStyle.None
        Controls.Add(t)
        Controls.Add(Botones(Me, AddressOf Aceptar))
        AddHandler txtBuscar.TextChanged, Sub() Listar()
        AddHandler btnAgregar.Click, AddressOf Agregar
        ' Selecting an item overwrites whatever was typed in Detalle with that item's
        ' vDetalleAdic.
        AddHandler lstCaracteristicas.SelectedIndexChanged, Sub() If lstCaracteristicas.SelectedItem IsNot Nothing Then txtDetalle.Text = CType(lstCaracteristicas.SelectedItem, caracteristica).vDetalleAdic
        AddHandler lstCaracteristicas.DoubleClick, Sub() Aceptar()
        Listar()
    End Sub

    Private Sub Listar()
        ' The source is read again on every call. After Agregar sets the caches to Nothing, this
        ' read reloads them from the database.
        Dim fuente = If(soloActivas, ClsEnumerados.Instancia.lstCaracteristicaActivas, ClsEnumerados.Instancia.lstCaracteristica)
        Dim filtro = txtBuscar.Text.Trim
        ' An item matches when its tipo or its grupo equals the form's tipo and its descripcion
        ' contains the search text, ignoring case. An empty search matches every item of the tipo.
        ' Results are sorted by orden, then descripcion.
        lstCaracteristicas.DataSource = fuente.Where(Function(c) (c.tipo = tipo OrElse c.grupo = tipo) AndAlso
            c.descripcion.IndexOf(filtro, StringComparison.OrdinalIgnoreCase) >= 0).OrderBy(Function(c) c.orden).ThenBy(Function(c) c.descripcion).ToList
    End Sub

    Private Sub Agregar(sender As Object, e As EventArgs)
        Dim desc = txtBuscar.Text.Trim.ToUpper
        If desc = "" Then
            MessageBox.Show("Escriba en Buscar la descripción de la nueva característica.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' The duplicate check runs against the full list, inactive items included, and only within
        ' this tipo. When a match exists, nothing is inserted and the code only tries to select
        ' it. If that item is not listed, FindStringExact gives -1 and the selection is cleared.
        Dim existente = ClsEnumerados.Instancia.lstCaracteristica.Find(Function(c) c.tipo = tipo AndAlso c.descripcion.Equals(desc, StringComparison.OrdinalIgnoreCase))
        If existente Is Nothing Then
            ' The new orden is one past the highest orden of the tipo. Orders 1, 2 and 5 give 6;
            ' with no items of the tipo, DefaultIfEmpty(0) gives 1.
            Dim nueva As New caracteristica With {.descripcion = desc, .tipo = tipo, .activa = True,
                .orden = ClsEnumerados.Instancia.lstCaracteristica.Where(Function(c) c.tipo = tipo).Select(Function(c) c.orden).DefaultIfEmpty(0).Max + 1}
            Dim ses = ClsVariablesSesion.Instancia
            If Not modComunicacion.UIComun.Guardar(Sub() nueva.Insert(ses.getConn, ses.getTrn)) Then Return
            ' Both caches are cleared because the active list is derived from the full one.
            ' Clearing only the full list would leave the active list without the new row.
            ClsEnumerados.Instancia.lstCaracteristica = Nothing
            ClsEnumerados.Instancia.lstCaracteristicaActivas = Nothing
        End If
        Listar()
        ' The search box still holds desc, so the new item passes Listar's filter. FindStringExact
        ' matches the displayed descripcion, ignoring case.
        lstCaracteristicas.SelectedIndex = lstCaracteristicas.FindStringExact(desc)
    End Sub

    Private Sub Aceptar()
        Dim sel = TryCast(lstCaracteristicas.SelectedItem, caracteristica)
        If sel Is Nothing Then
            MessageBox.Show("Elija una característica.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' The detail is set on a clone, so the item in the shared cached list keeps its own extra
        ' value.
        Dim elegida = CType(sel.Clone, caracteristica)
        elegida.setAdicional("detalle", txtDetalle.Text.Trim)
        Tag = New List(Of caracteristica) From {elegida}
        DialogResult = DialogResult.OK
    End Sub

End Class
