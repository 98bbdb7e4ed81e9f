''' <summary>The rubros of products and their properties: the one being edited and how it is saved.</summary>
Public Class ClsProductoRubro
    Inherits ClsMain

    Private _Rubro As rubro
    Public Property Rubro As rubro
        Get
            ' The getter creates a new rubro marked "N" when none is set, so Rubro never returns
            ' Nothing and MostrarRubro(Nothing) shows an empty new rubro.
            If _Rubro Is Nothing Then _Rubro = New rubro With {.EstadoFila = "N"}
            Return _Rubro
        End Get
        Set(value As rubro)
            _Rubro = value
        End Set
    End Property

    Public Function CargarRubros() As List(Of rubro)
        ' The alphabetical order carries through to the sibling order in the tree and to the order
        ' of the parent list.
        Return EntidadBase.Lista(Of rubro)("ORDER BY t.descripcion", getConn)
    End Function

    ''' <summary>
    ''' Saves Rubro in one transaction (the session's when one is open): a rubro marked "D" is
    ''' deleted with its properties, their values and the products' and units' values of them;
    ''' otherwise it is inserted or updated with its properties (those marked "D" are deleted).
    ''' </summary>
    Public Sub PersistirRubro()
        ClsTransaccion.Ejecutar(
            Sub(trn)
                Dim r = Rubro
                If r.EstadoFila = "D" Then
                    ' Each property's dependent rows and the property itself are removed before
                    ' the rubro row.
                    For Each p In r.lst_Propiedad
                        BorrarPropiedad(p, trn)
                    Next
                    ' A rubro with id 0 was never stored, so only its properties are handled, and
                    ' BorrarPropiedad skips those with id 0 too.
                    If r.id > 0 Then r.Delete(getConn, trn)
                Else
                    ' The rubro is written before its properties, which then take their rubro_id
                    ' from r.id.
                    r.InsertUpdate(getConn, trn)
                    For Each p In r.lst_Propiedad
                        If p.EstadoFila = "D" Then
                            BorrarPropiedad(p, trn)
                        Else
                            p.rubro_id = r.id
                            p.InsertUpdate(getConn, trn)
                        End If
                    Next
                    ' After the writes, the in-memory state matches the database: deleted
                    ' properties leave the list and the rest are marked unchanged, so a second
                    ' save does not delete or insert them again.
                    r.lst_Propiedad.RemoveAll(Function(p) p.EstadoFila = "D")
                    r.lst_Propiedad.ForEach(Sub(p) p.EstadoFila = "")
                    r.EstadoFila = ""
                End If
            End Sub)
    End Sub

    Private Sub BorrarPropiedad(p As propiedad, trn As MySqlTransaction)
        ' A property with id 0 has no stored row or values, so there is nothing to delete.
        If p.id = 0 Then Return
        ' The value rows that reference the property are deleted in each of the three tables
        ' before the property row itself.
        For Each tabla In {"propiedad_producto", "propiedad_producto_stk", "propiedad_valor"}
            ClsProductoCantidad.Ejecutar("DELETE FROM " & tabla & " WHERE propiedad_id = @p0", getConn, trn, p.id)
        Next
        p.Delete(getConn, trn)
    End Sub

End Class

''' <summary>
''' Maintains the rubros of products: the tree, a rubro's description, parent and properties; new,
''' save and (when permiteBorrar and the form is not inherited) delete.
''' </summary>
Public Class FrmProductoRubro
    Inherits Form

    ''' <summary>
    ''' Holds the rubro currently shown, shared by every handler of the form.
    ''' </summary>
    Protected Cls As New ClsProductoRubro
    ''' <summary>Set by a screen that inherits this one and handles deleting itself.</summary>
    Protected heredado As Boolean
    ''' <summary>
    ''' Set only in the constructor from the session user's "ELIMINAR RUBRO" permission, and stays
    ''' False when there is no session.
    ''' </summary>
    Protected permiteBorrar As Boolean

    ''' <summary>
    ''' HideSelection False keeps the selected node visible while focus is in the editing controls.
    ''' </summary>
    Protected WithEvents tvRubros As New TreeView With {.Dock = DockStyle.Left, .Width = 280, .HideSelection = False}
    Protected txtDescripcion As New TextBox With {.Left = 110, .Top = 12, .Width = 300}
    Protected cbxPadre As New ComboBox With {.Left = 110, .Top = 42, .Width = 300, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "descripcion"}
    ''' <summary>
    ''' The grid adds no rows of its own; btnAgregarPropiedad adds them to the bound list instead.
    ''' </summary>
    Protected WithEvents dgvPropiedades As New DataGridView With {.Left = 12, .Top = 100, .Width = 420, .Height = 260, .AutoGenerateColumns = False, .AllowUserToAddRows = False,
        .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Protected WithEvents btnNuevo As New Button With {.Text = "Nuevo", .Left = 12, .Top = 370, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected WithEvents btnGuardar As New Button With {.Text = "Guardar", .Left = 97, .Top = 370, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected WithEvents btnBorrar As New Button With {.Text = "Eliminar", .Left = 182, .Top = 370, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Protected WithEvents btnBorrarMenu As New ToolStripMenuItem("Eliminar rubro")
    Protected WithEvents btnAgregarPropiedad As New Button With {.Text = "Agregar propiedad", .Left = 300, .Top = 72, .Width = 130}
    Protected WithEvents btnQuitarPropiedad As New Button With {.Text = "Quitar propiedad", .Left = 300, .Top = 370, .Width = 130, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}

    Public Sub New()
        Text = "Rubros de Productos"
        Size = New Size(760, 450)
        Dim pnl As New Panel With {.Dock = DockStyle.Fill}
        ' The panel is added first so the tree docks to the left and the Fill panel takes the
        ' remaining space.
        Controls.AddRange({pnl, tvRubros})
        pnl.Controls.AddRange({New Label With {.Text = "Descripción", .Left = 12, .Top = 15}, txtDescripcion,
                               New Label With {.Text = "Rubro padre", .Left = 12, .Top = 45}, cbxPadre,
                               New Label With {.Text = "Propiedades", .Left = 12, .Top = 80}, btnAgregarPropiedad, dgvPropiedades, btnNuevo, btnGuardar, btnBorrar, btnQuitarPropiedad})
        dgvPropiedades.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "nombre", .HeaderText = "Propiedad"})
        Dim colPertenece As New DataGridViewComboBoxColumn With {.DataPropertyName = "pertenece", .HeaderText = "Pertenece"}
        ' The empty item lets a property have no "pertenece" value, since a combo cell whose value
        ' is not in Items raises a grid DataError.
        colPertenece.Items.AddRange("", "PRODUCTO", "PRODUCTO_STK", "ESTADO", "PREGUNTA")
        dgvPropiedades.Columns.Add(colPertenece)
        tvRubros.ContextMenuStrip = New ContextMenuStrip
        tvRubros.ContextMenuStrip.Items.Add(btnBorrarMenu)
        If ClsVariablesSesion.Instancia IsNot Nothing Then permiteBorrar = ClsVariablesSesion.Instancia.Usuario.vTienePermiso("ELIMINAR RUBRO")
    End Sub

    Private Sub FrmProductoRubro_Load(sender As Object, e As EventArgs) Handles Me.Load
        CargarArbol()
    End Sub

    ''' <summary>Rebuilds the tree of rubros (children under their parent) and the parent list.</summary>
    Protected Sub CargarArbol()
        Dim lst = Cls.CargarRubros()
        tvRubros.Nodes.Clear()
        ' Every rubro gets its node before any linking, so a child can be attached whatever the
        ' order of rubros in the list; duplicate ids would make ToDictionary throw.
        Dim nodos = lst.ToDictionary(Function(r) r.id, Function(r) New TreeNode(r.descripcion) With {.Tag = r})
        For Each r In lst
            ' A rubro with no parent, or whose parent is not in the list, becomes a root. For
            ' example, with 1 (padre 0), 2 (padre 1) and 3 (padre 9, absent), roots are 1 and 3,
            ' and 2 sits under 1.
            If r.rubro_padre_id > 0 AndAlso nodos.ContainsKey(r.rubro_padre_id) Then nodos(r.rubro_padre_id).Nodes.Add(nodos(r.id)) Else tvRubros.Nodes.Add(nodos(r.id))
        Next
        ' The "(ninguno)" entry at index 0 has id 0, so choosing it saves rubro_padre_id 0.
        Dim padres = New List(Of rubro) From {New rubro With {.descripcion = "(ninguno)"}}
        padres.AddRange(lst)
        cbxPadre.DataSource = padres
        ' After each reload, the form shows a blank new rubro.
        MostrarRubro(Nothing)
    End Sub

    Protected Sub MostrarRubro(r As rubro)
        Cls.Rubro = r
        txtDescripcion.Text = Cls.Rubro.descripcion
        ' FindIndex gives -1 when the parent is 0 or absent, and Math.Max turns that into 0, the
        ' "(ninguno)" entry; x.id > 0 keeps the placeholder from matching. For example, parent 5
        ' at index 3 selects 3.
        cbxPadre.SelectedIndex = Math.Max(0, CType(cbxPadre.DataSource, List(Of rubro)).FindIndex(Function(x) x.id > 0 AndAlso x.id = Cls.Rubro.rubro_padre_id))
        ' The grid is bound to a new list without the "D" properties, so rows added in the grid
        ' reach lst_Propiedad only when btnGuardar copies them back.
        dgvPropiedades.DataSource = New BindingSource With {.DataSource = Cls.Rubro.lst_Propiedad.FindAll(Function(p) p.EstadoFila <> "D")}
    End Sub

    Private Sub tvRubros_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvRubros.AfterSelect
        MostrarRubro(CType(e.Node.Tag, rubro))
    End Sub

    Private Sub tvRubros_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvRubros.NodeMouseClick
        ' Selecting the node under the mouse makes a right-click load that rubro through
        ' AfterSelect, so the context menu deletes the rubro the user clicked.
        tvRubros.SelectedNode = e.Node
    End Sub

    Private Sub btnNuevo_Click(sender As Object, e As EventArgs) Handles btnNuevo.Click
        ' With no node selected, choosing the previously selected node again still raises
        ' AfterSelect.
        tvRubros.SelectedNode = Nothing
        MostrarRubro(Nothing)
        txtDescripcion.Focus()
    End Sub

    ''' <summary>A new row for a property (Mono's grid can't add one from its own new row), its name ready to type.</summary>
    Private Sub btnAgregarPropiedad_Click(sender As Object, e As EventArgs) Handles btnAgregarPropiedad.Click
        Dim bs = CType(dgvPropiedades.DataSource, BindingSource)
        bs.Add(New propiedad)
        ' The added item is the last one in the list, so its row is bs.Count - 1 (for example, row
        ' 2 after a third item is added).
        dgvPropiedades.CurrentCell = dgvPropiedades.Rows(bs.Count - 1).Cells(0)
        dgvPropiedades.BeginEdit(True)
    End Sub

    Private Sub btnQuitarPropiedad_Click(sender As Object, e As EventArgs) Handles btnQuitarPropiedad.Click
        If dgvPropiedades.CurrentRow Is Nothing OrElse Not TypeOf dgvPropiedades.CurrentRow.DataBoundItem Is propiedad Then Return
        Dim p = CType(dgvPropiedades.CurrentRow.DataBoundItem, propiedad)
        ' A stored property stays in lst_Propiedad marked "D" so PersistirRubro deletes it; one
        ' never saved is simply dropped.
        If p.id > 0 Then p.EstadoFila = "D" Else Cls.Rubro.lst_Propiedad.Remove(p)
        CType(dgvPropiedades.DataSource, BindingSource).Remove(p)
    End Sub

    ''' <summary>Saves the rubro shown (a rubro marked "D" is deleted with its properties) and reloads the tree.</summary>
    Protected Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Dim r = Cls.Rubro
        ' A rubro marked for deletion skips validation and is not overwritten with the form's
        ' values.
        If r.EstadoFila <> "D" Then
            If txtDescripcion.Text.Trim = "" Then
                MessageBox.Show("Indique la descripción del rubro.", "Atención")
                Return
            End If
            Dim padre = CType(cbxPadre.SelectedItem, rubro)
            ' A new rubro has id 0, as does the "(ninguno)" entry, so r.id > 0 keeps a new rubro
            ' from being rejected as its own parent.
            If padre IsNot Nothing AndAlso padre.id = r.id AndAlso r.id > 0 Then
                MessageBox.Show("Un rubro no puede ser su propio padre.", "Atención")
                Return
            End If
            r.descripcion = txtDescripcion.Text.Trim
            r.rubro_padre_id = If(padre Is Nothing, 0, padre.id)
            ' Rows added in the grid join lst_Propiedad here, and rows with a blank name are not
            ' added.
            For Each o In CType(dgvPropiedades.DataSource, BindingSource).List
                Dim p = CType(o, propiedad)
                If String.IsNullOrWhiteSpace(p.nombre) Then Continue For
                If Not r.lst_Propiedad.Contains(p) Then r.lst_Propiedad.Add(p)
            Next
            ' Blank unsaved properties are dropped, while a stored one whose name was cleared is
            ' kept and saved.
            r.lst_Propiedad.RemoveAll(Function(p) String.IsNullOrWhiteSpace(p.nombre) AndAlso p.id = 0)
        End If
        Try
            Cls.PersistirRubro()
            ' PersistirRubro leaves a deleted rubro's EstadoFila at "D", which selects the
            ' deletion message.
            MessageBox.Show(If(r.EstadoFila = "D", "Se eliminó el rubro.", "Los datos se han guardado correctamente."), "Éxito")
        Catch ex As Exception
            MessageBox.Show("Ha ocurrido un error." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' The tree reloads even after an error, so the form then shows a blank new rubro and any
        ' unsaved edits are gone.
        CargarArbol()
    End Sub

    ''' <summary>The form's own delete; a screen that inherits it (heredado) handles the buttons itself.</summary>
    Private Sub btnBorrar_Click(sender As Object, e As EventArgs) Handles btnBorrar.Click, btnBorrarMenu.Click
        ' Does nothing for an inheriting screen or for a rubro not yet saved.
        If heredado OrElse Cls.Rubro.id = 0 Then Return
        If Not permiteBorrar Then
            MessageBox.Show("No tiene permiso para eliminar rubros.", "Atención")
        ElseIf Cls.Rubro.ExistenTrabajos Then
            MessageBox.Show("Existen trabajos asociados al rubro; asígneles otro rubro antes de eliminarlo.", "Atención")
        ElseIf MessageBox.Show("¿Confirma que desea eliminar el rubro " & Cls.Rubro.descripcion & " y sus propiedades?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Cls.Rubro.EstadoFila = "D"
            ' Deleting goes through the save path, which sees "D" and deletes instead of saving.
            btnGuardar_Click(sender, e)
        End If
    End Sub

End Class
