' Edits a tree of work categories. Selecting a node copies its object into Cls.TrabajoCategoria
' and onto the input fields. The form switches between browse mode and edit mode through
' Habilitar, and the new, add-child and modify actions set EstadoFila on the shared object before
' entering edit mode. Saving validates the inputs, writes them back to that object and persists it
' inside a transaction. It then reloads the tree and the parent combo and returns to browse mode,
' reselecting the affected node.
Imports System.ComponentModel
Imports modEntities
Imports modVentas.ClsVentas

Public Class FrmTrabajoCategoria

    ''' <summary>
    ''' Holds the category currently shown or edited in TrabajoCategoria, and every handler below
    ''' reads or replaces that shared object.
    ''' </summary>
    Dim Cls As New ClsServicios
    Dim bgsTrabajoCat As New BindingSource

    ''' <summary>
    ''' The tree is rebuilt from scratch on each search, using the search text and the
    ''' inactive-records filter, so existing nodes are cleared first.
    ''' </summary>
    Private Sub cargarArbol()
        tvTrabajoCategoria.Nodes.Clear()

        Cls.ArmarArbolTrabajoCategoria(tvTrabajoCategoria, txtbuscar.Text, chkFiltroBaja.Checked)
    End Sub

    ''' <summary>
    ''' Lists the categories as possible parents, keyed by id and shown by nombreTmp; it is reloaded
    ''' after each save so new categories appear.
    ''' </summary>
    Sub cargarComboPadres()
        With cbxTrabajoCategoriaPadre
            .ValueMember = "id"
            .DisplayMember = "nombreTmp"

            .DataSource = Cls.GetArbolTrabajoCategoria(0, "", True)

        End With
        modFunciones.FuncUtiles.cbxAjustaAncho(cbxTrabajoCategoriaPadre)
    End Sub

    Private Sub FrmTrabajoCategoria_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        cargarComboPadres()
        ' Start in browse mode before filling the tree.
        Habilitar(False)

        btnBuscar_Click(Nothing, Nothing)

        tvTrabajoCategoria.Select()
    End Sub

    Private Sub chkFiltroBaja_CheckedChanged(sender As Object, e As EventArgs) Handles chkFiltroBaja.CheckedChanged
        btnBuscar_Click(Nothing, Nothing)
    End Sub

    Private Sub CargarCategoria()
        With Cls.TrabajoCategoria
            cbxTrabajoCategoriaPadre.SelectedValue = .trabajo_categoria_id
            txtNombre.Text = .nombre
            txtDescripcion.Text = .descripcion
            chkBaja.Checked = .baja
        End With
    End Sub

    ''' <summary>
    ''' True enables the input panel and save/cancel and disables the browse controls, and False
    ''' does the reverse. Other handlers use btnGuardar.Enabled as the edit-mode flag.
    ''' </summary>
    Private Sub Habilitar(ByVal valor As Boolean)

        Panel2.Enabled = valor
        btnGuardar.Enabled = valor
        btnCancelar.Enabled = valor
        btnNuevo.Enabled = Not valor
        btnModificar.Enabled = Not valor
        chkFiltroBaja.Enabled = Not valor
        btnBuscar.Enabled = Not valor

        If valor Then
            txtNombre.Select()
        Else
            tvTrabajoCategoria.Focus()
        End If

    End Sub

    Private Sub tvTrabajoCategoria_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles tvTrabajoCategoria.BeforeSelect
        ' While editing, selection changes are blocked so AfterSelect cannot replace the object
        ' being edited.
        If btnGuardar.Enabled Then e.Cancel = True
    End Sub

    Private Sub btnNuevo_Click(sender As Object, e As EventArgs) Handles btnNuevo.Click
        ' The next line uses the object right after Nothing is assigned, so this relies on the
        ' property returning a fresh instance once cleared.
        Cls.TrabajoCategoria = Nothing
        Cls.TrabajoCategoria.EstadoFila = "N"c

        CargarCategoria()
        Habilitar(True)
    End Sub

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click
        ModificarToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        cargarArbol()
    End Sub

    Private Sub AgregarHijoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgregarHijoToolStripMenuItem.Click
        ' The selected category's id is read before the object is replaced, because it becomes the
        ' parent of the new child.
        Dim idCatPAdre = Cls.TrabajoCategoria.id

        Cls.TrabajoCategoria = Nothing
        Cls.TrabajoCategoria.EstadoFila = "N"c
        Cls.TrabajoCategoria.trabajo_categoria_id = idCatPAdre

        CargarCategoria()
        Habilitar(True)
    End Sub

    Private Sub tvTrabajoCategoria_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvTrabajoCategoria.AfterSelect
        If e.Node IsNot Nothing Then
            ' The node's Tag carries the category object itself, so the form edits that same
            ' instance.
            Cls.TrabajoCategoria = e.Node.Tag
        Else
            Cls.TrabajoCategoria = Nothing
        End If

        CargarCategoria()
    End Sub

    Private Sub ModificarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModificarToolStripMenuItem.Click
        Cls.TrabajoCategoria.EstadoFila = "U"c
        Habilitar(True)
    End Sub

    Private Sub UbicarCategoria()
        'Muestra el elemento seleccionado.

        For Each N As TreeNode In tvTrabajoCategoria.Nodes
            ' Stops at the first root whose subtree contains the id.
            If UbicarCategoria(N) Then Exit For
        Next

        tvTrabajoCategoria.Focus()
    End Sub

    ''' <summary>
    ''' Depth-first search by id that returns True once any node in the subtree matches. Every Tag
    ''' must be a trabajo_categoria, or the cast fails.
    ''' </summary>
    Private Function UbicarCategoria(ByVal n As TreeNode) As Boolean
        Dim rta As Boolean

        If CType(n.Tag, trabajo_categoria).id = Cls.TrabajoCategoria.id Then

            tvTrabajoCategoria.SelectedNode = n

            ' Setting SelectedNode to the node already selected raises no AfterSelect, so the
            ' handler is called directly to reload the fields.
            tvTrabajoCategoria_AfterSelect(tvTrabajoCategoria, New TreeViewEventArgs(n))

            rta = True
        Else
            If n.Nodes.Count > 0 Then
                For Each hijo As TreeNode In n.Nodes
                    If UbicarCategoria(hijo) Then
                        rta = True
                        Return rta
                    End If
                Next
            End If
            rta = False
        End If

        Return rta
    End Function

    Private Sub cbxTrabajoCategoriaPadre_Validating(sender As Object, e As CancelEventArgs) Handles cbxTrabajoCategoriaPadre.Validating
        ' Only an existing category (id above zero) can name itself as parent. For example,
        ' editing id 5 with parent 5 selected cancels the focus change and shows the error.
        If cbxTrabajoCategoriaPadre.Enabled AndAlso Cls.TrabajoCategoria.id > 0 AndAlso cbxTrabajoCategoriaPadre.SelectedValue = Cls.TrabajoCategoria.id Then
            ErrorProvider1.SetError(sender, "El padre padre no puede ser el mismo tipo de trabajo.")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(sender, Nothing)
        End If
    End Sub

    Private Sub txtNombre_Validating(sender As Object, e As CancelEventArgs) Handles txtNombre.Validating
        If txtNombre.Enabled AndAlso txtNombre.Text.Trim.Length = 0 Then
            ErrorProvider1.SetError(sender, "Indique el nombre")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(sender, Nothing)
        End If
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Dim guardado As Boolean

        ' ValidateChildren runs the Validating handlers above, and any cancel skips the save.
        If Me.ValidateChildren Then
            With Cls.TrabajoCategoria
                .nombre = txtNombre.Text
                .descripcion = txtDescripcion.Text
                .baja = chkBaja.Checked

                If cbxTrabajoCategoriaPadre.SelectedItem IsNot Nothing Then
                    .trabajo_categoria_id = cbxTrabajoCategoriaPadre.SelectedValue
                Else
                    ' With no parent selected, 0 is stored.
                    .trabajo_categoria_id = 0
                End If
            End With

            ' The transaction must be opened before saving, since both commit and rollback go
            ' through gettrn.
            Cls.IniciarTrn()
            Try
                Cls.PreservarTrabajoCategoria()
                Cls.gettrn.Commit()
                guardado = True

            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show("Ha ocurrido un error." + vbCrLf + ex.Message)
            End Try
        End If

        If guardado Then
            MessageBox.Show("El tipo de trabajo se ha guardado con éxito!", "Exito", MessageBoxButtons.OK, MessageBoxIcon.Information)

            cargarArbol()
            cargarComboPadres()
            ' Reuses the cancel path to leave edit mode and reselect the saved category.
            btoCancelar_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btoCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Habilitar(False)

        ErrorProvider1.Clear()

        ' There are three cases: an existing category is relocated in the tree, a new child
        ' returns to its parent, and otherwise the current node is reloaded.
        If Cls.TrabajoCategoria.id > 0 Then
            'Está modificando
            UbicarCategoria()
            Exit Sub
        End If

        If Cls.TrabajoCategoria.trabajo_categoria_id > 0 Then
            'Está creando hijo
            Cls.TrabajoCategoria = Cls.TrabajoCategoria.Trabajo_categoriaPadre
            UbicarCategoria()

            Exit Sub
        End If

        ' SelectedNode may be Nothing, in which case AfterSelect clears the object.
        Dim eTN = New TreeViewEventArgs(tvTrabajoCategoria.SelectedNode)
        tvTrabajoCategoria_AfterSelect(tvTrabajoCategoria, eTN)
        tvTrabajoCategoria.Focus()

    End Sub

End Class
