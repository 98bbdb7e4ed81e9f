' Saves jobs to the database together with their price rows and supplies, and exports the job
' price grid to Excel. PegarTrabajo and DuplicarTrabajo gather the user's choices through dialogs,
' build the rows in memory and save them in one transaction opened by IniciarTrn, committing on
' success and rolling back on any exception. DuplicarTrabajo saves through PersistirTrabajo, which
' sends each price row to EliminarTrabajoPrecio or ModificarTrabajoPrecio. Those methods, like
' UpdateTrabajos, use getConn and gettrn but never commit, so the caller must open the transaction
' first and finish it afterwards. The class-level Trabajo and lstTrabajoPrecio hold the rows being
' saved.
Option Strict Off
Option Explicit On


Imports modEntities
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports modFunciones

Partial Public Class ClsServicios
    Inherits ClsMain

    ''' <summary>
    ''' Inserts the given jobs under one rubro that the user picks, with all of their active price
    ''' rows. Returns False if the user cancels either dialog or if any insert fails.
    ''' </summary>
    Public Function PegarTrabajo(ByVal lst As List(Of trabajo)) As Boolean
        Dim retval As Boolean
        Dim t1 As New rubro
        ' The empty last argument leaves no rubro preselected. The chosen rubro comes back in
        ' frm.Tag.
        Dim frm As New FrmIngresar("Indique el rubro para el/los nuevos trabajos.", "Rubro", RubrosModif.Select(Function(r) r).ToList, "id", "DescripcionModif", "")
        If frm.ShowDialog() = DialogResult.OK Then
            t1 = frm.Tag
        Else
            Return False
        End If


        If MessageBox.Show("¿Esta seguro que desea pegar " & lst.Count & " trabajos en " & t1.descripcion, "Atencion", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            IniciarTrn()
            Try
                ' The job is inserted before its prices because each price takes trab.id as read
                ' after the insert.
                For Each trab In lst
                    trab.rubro_id = t1.id
                    trab.Insert(getConn, gettrn)
                    ' Price rows marked vBaja are skipped and are not pasted.
                    For Each tr_pr In trab.lst_TrabajoPrecio.FindAll(Function(x) Not x.vBaja)
                        tr_pr.trabajo_id = trab.id
                        tr_pr.Insert(getConn, gettrn)
                    Next
                Next
                gettrn.Commit()
                retval = True

            Catch ex As Exception
                gettrn.Rollback()
                MessageBox.Show(ex.Message)
            End Try
        End If

        Return retval

    End Function
    ''' <summary>
    ''' Copies each job with its variations and their supplies, optionally moving the copies to a
    ''' new rubro or group. Nothing is saved until the user confirms a preview, and all copies are
    ''' then saved in one transaction.
    ''' </summary>
    Public Function DuplicarTrabajo(ByVal lstTrabajosDuplicar As List(Of trabajo)) As Boolean
        Dim retval As Boolean = False
        If lstTrabajosDuplicar.Count > 0 Then
            Dim trabajo_inicial As trabajo = lstTrabajosDuplicar.First()
            Dim _msg_confirmacion_duplicado As String
            With trabajo_inicial
                ' The single-job message counts only the active price rows. With several jobs,
                ' only the count of jobs is shown.
                If lstTrabajosDuplicar.Count = 1 Then _msg_confirmacion_duplicado = "¿Está seguro de que desea duplicar el trabajo " & .vGrupoTipo & " y sus " & .lst_TrabajoPrecio.FindAll((Function(x) Not x.vBaja)).Count & " variaciones?" Else _msg_confirmacion_duplicado = "¿Está seguro de que desea duplicar los " & lstTrabajosDuplicar.Count & " trabajos?"
            End With
            ' Button2 makes No the default answer, so pressing Enter does not start the copy.
            If MessageBox.Show(_msg_confirmacion_duplicado, "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                'Cambia el rubro para todos
                Dim rubro_nuevo As New rubro
                If MessageBox.Show("¿Desea cambiar el rubro para todos los trabajos?", "Rubro", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Dim frm As New FrmIngresar("Indique el rubro para el nuevo trabajo.", "Rubro", RubrosModif.Select(Function(r) r).ToList, "id", "DescripcionModif", trabajo_inicial.rubro_id)
                    If frm.ShowDialog() = DialogResult.OK Then
                        rubro_nuevo = frm.Tag
                    Else
                        ' Cancelling the rubro picker aborts the whole copy, even after the user
                        ' asked for a change.
                        Return False
                    End If
                End If
                'Cambia el grupo para todos
                Dim grupo_nuevo As String = ""
                If MessageBox.Show("¿Desea cambiar el grupo para todos los trabajos?", "Grupo", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Dim lstTrabajoGroups As List(Of String) = modEntities.ClsEnumerados.Instancia.lstTrabajoGrupos
                    Dim frm As New FrmIngresar("Indique el grupo para el nuevo trabajo.", "Grupo", lstTrabajoGroups, "", "", trabajo_inicial.trabajo)
                    If frm.ShowDialog() = DialogResult.OK Then
                        grupo_nuevo = frm.Tag
                    Else
                        Return False
                    End If
                End If

                Dim lstTrabajoNuevos As New List(Of trabajo)
                Dim msg As String = ""
                Dim _contador As Integer = 0
                'Crea las copias de cada trabajo
                For Each trabajo_a_duplicar In lstTrabajosDuplicar
                    ' Setting id to 0 makes the copy save as a new row rather than overwrite the
                    ' source job.
                    Dim tr_dupl As trabajo = trabajo_a_duplicar.Clone()
                    tr_dupl.id = 0
                    ' rubro_nuevo keeps id 0 unless the user picked one, so the copy keeps the
                    ' source rubro by default. rubro_id is then synced from Rubro in either case.
                    If rubro_nuevo.id > 0 Then
                        tr_dupl.Rubro = rubro_nuevo
                    End If
                    tr_dupl.rubro_id = tr_dupl.Rubro.id
                    ' A blank group answer keeps the source job's group.
                    If grupo_nuevo.Trim.Length > 0 Then
                        tr_dupl.trabajo = grupo_nuevo
                    End If
                    tr_dupl.lst_TrabajoPrecio.Clear()
                    ' Only the variations (the default-list rows) not marked vBaja are copied; saving
                    ' makes their rows in the other lists. All of their supplies are copied too.
                    For Each trab_pr In trabajo_a_duplicar.lst_TrabajoPrecio.FindAll((Function(x) Not x.vBaja AndAlso x.vIdGrupo = x.id))
                        Dim tr_pr_dupl As trabajo_precio = trab_pr.Clone
                        ' Clearing both ids detaches the copy from the source's rows.
                        ' vTrabajoPrecioIdAdic is assigned again when ModificarTrabajoPrecio saves
                        ' the row.
                        tr_pr_dupl.id = 0
                        tr_pr_dupl.vTrabajoPrecioIdAdic = 0
                        tr_pr_dupl.Trabajo = tr_dupl
                        tr_pr_dupl.trabajo_id = 0
                        tr_dupl.lst_TrabajoPrecio.Add(tr_pr_dupl)
                        tr_pr_dupl.lst_trabajo_fornitura.Clear()
                        For Each trab_forn In trab_pr.lst_trabajo_fornitura
                            Dim trab_forn_dupl As trabajo_fornitura = trab_forn.Clone
                            ' The supply's parent id is left at 0 here. ModificarTrabajoPrecio
                            ' sets it to the saved price row's id.
                            trab_forn_dupl.trabajo_precio_id = 0
                            trab_forn_dupl.Trabajo_precio = tr_pr_dupl
                            tr_pr_dupl.lst_trabajo_fornitura.Add(trab_forn_dupl)
                        Next
                    Next
                    _contador = _contador + 1
                    lstTrabajoNuevos.Add(tr_dupl)
                    ' The preview lists at most ten copies. For example, with 15 jobs it shows ten
                    ' lines followed by "...", which is added once, at the eleventh.
                    If _contador <= 10 Then msg = msg + tr_dupl.vRubroSinSeparador & " | " & tr_dupl.vGrupoTipo & vbCrLf
                    If _contador = 11 Then msg = msg + "..."
                Next
                If MessageBox.Show("Se van a crear los siguientes trabajos. ¿Desea continuar?" & vbCrLf & vbCrLf & msg, "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    IniciarTrn()
                    Try
                        For Each trabajo_nuevo In lstTrabajoNuevos
                            ' PersistirTrabajo works on the class-level Trabajo, so each copy is
                            ' assigned to it before the call.
                            Trabajo = trabajo_nuevo
                            PersistirTrabajo()
                        Next
                        gettrn.Commit()
                        retval = True
                    Catch ex As Exception
                        gettrn.Rollback()
                        MessageBox.Show("Ha ocurrido un error, no se guardaron los trabajos." & vbCrLf & ex.Message, "Atención")
                    End Try
                    If retval Then
                        Dim msg_final As String
                        If lstTrabajosDuplicar.Count = 1 Then msg_final = "Se ha creado exitosamente el nuevo trabajo." Else msg_final = "Se han creado exitosamente " & lstTrabajoNuevos.Count & " trabajos."
                        Dim comp As String = ""
                        If rubro_nuevo.id > 0 Then
                            ' The closing summary mentions only the rubro and group that were
                            ' actually changed.
                            comp = "Rubro " & rubro_nuevo.v_NombreRubrosPadres(" ", ": ")
                        End If
                        If grupo_nuevo.Trim.Length > 0 Then
                            comp = comp & " Grupo " & grupo_nuevo
                        End If
                        Dim frm As New FrmConfirmar(msg_final, comp, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, False, False)
                        frm.ShowDialog()
                    End If
                End If
            End If
        End If
        Return retval
    End Function
    ''' <summary>
    ''' Exports the grid's id, code, description and price to Excel through a hidden temporary grid
    ''' bound to the same data source. The caller's grid is left unchanged.
    ''' </summary>
    Public Sub ExportarExcel(ByVal GrillaTrabajosPrecio As DataGridView, ByVal colNro As DataGridViewColumn, ByVal colDesc As DataGridViewColumn, ByVal colPrecio As DataGridViewColumn)
        If GrillaTrabajosPrecio.RowCount > 0 Then
            ' The temporary grid has only the four columns built below. AutoGenerateColumns off
            ' stops the data source from adding the rest.
            Dim dgv_ As New DataGridView

            Dim colId As New DataGridViewColumn
            Dim colNro_ As New DataGridViewColumn
            Dim colDesc_ As New DataGridViewColumn
            Dim colPrecio_ As New DataGridViewColumn

            dgv_.AutoGenerateColumns = False
            dgv_.AllowUserToAddRows = False

            'id
            colId.Name = "id"
            ' The id column reuses the code column's cell template and takes its style from that
            ' column.
            colId.CellTemplate = GrillaTrabajosPrecio.Columns(colNro.Index).CellTemplate
            colId.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            colId.DefaultCellStyle = GrillaTrabajosPrecio.DefaultCellStyle
            colId.DataPropertyName = "id"
            colId.DefaultCellStyle = colNro.DefaultCellStyle
            colId.HeaderText = "id"

            'Codigo
            colNro_.Name = colNro.Name
            colNro_.CellTemplate = GrillaTrabajosPrecio.Columns(colNro.Index).CellTemplate
            colNro_.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            colNro_.DefaultCellStyle = GrillaTrabajosPrecio.DefaultCellStyle
            colNro_.DataPropertyName = colNro.DataPropertyName
            colNro_.DefaultCellStyle = colNro.DefaultCellStyle
            colNro_.HeaderText = "codigo"

            'Descripcion
            colDesc_.Name = colDesc.Name
            colDesc_.CellTemplate = GrillaTrabajosPrecio.Columns(colDesc.Index).CellTemplate
            colDesc_.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            colDesc_.DefaultCellStyle = GrillaTrabajosPrecio.DefaultCellStyle
            colDesc_.DataPropertyName = colDesc.DataPropertyName
            colDesc_.HeaderText = "descripcion"

            'Precio
            colPrecio_.Name = colPrecio.Name
            colPrecio_.CellTemplate = GrillaTrabajosPrecio.Columns(colPrecio.Index).CellTemplate
            colPrecio_.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            colPrecio_.DefaultCellStyle = GrillaTrabajosPrecio.DefaultCellStyle
            colPrecio_.DataPropertyName = colPrecio.DataPropertyName
            colPrecio_.HeaderText = "precio"

            ' Each insert at ColumnCount appends, so the exported order is id, code, description,
            ' price.
            dgv_.Columns.Insert(dgv_.ColumnCount, colId)
            dgv_.Columns.Insert(dgv_.ColumnCount, colNro_)
            dgv_.Columns.Insert(dgv_.ColumnCount, colDesc_)
            dgv_.Columns.Insert(dgv_.ColumnCount, colPrecio_)

            dgv_.DataSource = GrillaTrabajosPrecio.DataSource

            ' The grid is added to the same parent as the visible grid, hidden, so that its
            ' binding fills rows before the export reads them.
            GrillaTrabajosPrecio.Parent.Controls.Add(dgv_)
            Try
                dgv_.Visible = False

                FuncUtiles.DataGridView2Excel(dgv_)
            Finally
                GrillaTrabajosPrecio.Parent.Controls.Remove(dgv_)
                dgv_.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Saves the class-level Trabajo and its price rows inside the caller's open transaction. Rows
    ''' in state "D" are removed, and all other rows are inserted or updated.
    ''' </summary>
    Public Sub PersistirTrabajo()
        Dim idListaDefecto As Integer = parametro.GetIdListaPrecioDefecto
        With Trabajo
            ' The job is written before its prices so that ModificarTrabajoPrecio can copy a valid
            ' Trabajo.id into each price.
            If .EstadoFila <> "D" Then .InsertUpdate(getConn, gettrn)

            For Each trab_pr In Trabajo.lst_TrabajoPrecio
                If trab_pr.EstadoFila = "D" Then
                    EliminarTrabajoPrecio(trab_pr)
                Else
                    ModificarTrabajoPrecio(trab_pr)
                End If
            Next

            ' The count check below reads lst_TrabajoPrecio after it has been set to Nothing. A
            ' job marked "D" is deleted only when that read returns no prices.
            Trabajo.lst_TrabajoPrecio = Nothing

            If .EstadoFila = "D" Then
                If Trabajo.lst_TrabajoPrecio.Count = 0 Then
                    .Delete(getConn, gettrn)
                End If
            Else
                .Update(getConn, gettrn)
            End If

            ' Drops the rubro's job list held in memory after saving.
            .Rubro.lst_Trabajo = Nothing
        End With

    End Sub

    ''' <summary>
    ''' Removes a price row and, for a row linked through vTrabajoPrecioIdAdic, its rows in the
    ''' other lists. Any row that an order references is soft-deleted by setting baja instead of
    ''' being deleted.
    ''' </summary>
    Private Sub EliminarTrabajoPrecio(ByVal tp As trabajo_precio)
        Dim lista_eliminar As New List(Of trabajo_precio)
        lista_eliminar.Add(tp)
        ' Deleting a price also deletes its copies in every list, the rows of its vIdGrupo; the
        ' job's own copies are marked too, so that they are not saved over them afterwards.
        If tp.vTrabajoPrecioIdAdic > 0 Then
            ' The sibling rows are read from the database, so rows not loaded in memory are
            ' included too.
            Dim l_tits As List(Of trabajo_precio) = trabajo_precio.FillListByTrabajo(tp.trabajo_id, getConn)
            For Each trpr In l_tits.FindAll(Function(x) x.id <> tp.id AndAlso x.vIdGrupo = tp.vIdGrupo)
                lista_eliminar.Add(trpr)
            Next
            Trabajo.lst_TrabajoPrecio.FindAll(Function(x) x.vIdGrupo = tp.vIdGrupo).ForEach(Sub(x) x.EstadoFila = "D")
        End If
        ' One timestamp is shared, so all rows removed together get the same baja value.
        Dim f As DateTime = FechaHora
        For Each trpr In lista_eliminar
            If orden_trabajo.FillListByTrabajo(trpr.id, getConn).Count > 0 Then 'Si está asociado, dar de baja
                trpr.baja = f
                trpr.Update(getConn, gettrn)
            Else 'Si no, realmente eliminar
                ' Supplies are deleted before their price row because they refer to it by
                ' trabajo_precio_id.
                For Each tf In trpr.lst_trabajo_fornitura
                    tf.Delete(getConn, gettrn)
                Next
                trpr.Delete(getConn, gettrn)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves one price row. A new row is first expanded into one row for each active price list,
    ''' and these rows are then linked to the default list's row, which receives the shared fields.
    ''' </summary>
    Private Sub ModificarTrabajoPrecio(ByVal trpr As trabajo_precio)

        trpr.trabajo_id = Trabajo.id

        If trpr.id = 0 Then
            ' lstTrabajoPrecio is a class-level working list. Each call clears it, so it holds
            ' only the rows of the current price.
            lstTrabajoPrecio.Clear()
            If modEntities.ClsEnumerados.Instancia.lstListaPrecio.Count = 0 Then
                lstTrabajoPrecio.Add(trpr)
            Else
                For Each lp In ClsEnumerados.Instancia.lstListaPrecioActivas
                    If lp.id <> trpr.lista_precio_id Then
                        ' The copies for other lists start with utilidad and precio_vta at 0 and
                        ' state "N". The row for the price's own list is trpr itself.
                        Dim n_trpr As trabajo_precio = trpr.Clone()
                        n_trpr.lista_precio_id = lp.id
                        n_trpr.utilidad = 0
                        n_trpr.precio_vta = 0
                        n_trpr.EstadoFila = "N"c
                        lstTrabajoPrecio.Add(n_trpr)
                    Else
                        lstTrabajoPrecio.Add(trpr)
                    End If
                Next
            End If
        Else
            ' An existing row is saved alone. Its rows in other lists are updated through the copy
            ' step below.
            lstTrabajoPrecio.Clear()
            lstTrabajoPrecio.Add(trpr)
        End If

        'Crear/Actualizar todos los precios
        For Each trab_pr_nuevo In lstTrabajoPrecio
            trab_pr_nuevo.InsertUpdate(getConn, gettrn)
        Next
        'Copiar nro de trabajo, marca y cta
        For Each ltrp In lstTrabajoPrecio
            ' Links rows to the default list's row. Example: a new price saved on the default list
            ' as id 50 and on a second list as id 51. Whichever row comes first finds no link and
            ' takes 50. The other then sees 50 already set, so both end with vTrabajoPrecioIdAdic
            ' 50.
            If ltrp.vTrabajoPrecioIdAdic = 0 Then
                If lstTrabajoPrecio.Exists(Function(x) x.vTrabajoPrecioIdAdic <> 0 AndAlso x.lista_precio_id = vListaPreciosDefecto.id) Then
                    ltrp.vTrabajoPrecioIdAdic = lstTrabajoPrecio.Find(Function(x) x.lista_precio_id = vListaPreciosDefecto.id).vTrabajoPrecioIdAdic
                Else
                    ltrp.vTrabajoPrecioIdAdic = lstTrabajoPrecio.Find(Function(x) x.lista_precio_id = vListaPreciosDefecto.id).id
                End If
                ltrp.Update(getConn, gettrn)
            End If
            If ltrp.vTrabajoPrecioIdAdic > 0 Then
                Dim l_tits As List(Of trabajo_precio) = trabajo_precio.FillListByTrabajo(ltrp.trabajo_id, getConn)
                ' Only the default-list row whose id equals the link gets the code, note, brand
                ' and account. With costs on, the costo is copied too and either utilidad or
                ' precio_vta is recalculated, depending on es_precio_calculado.
                For Each tr_pr_op In l_tits.FindAll(Function(x) x.id = ltrp.vTrabajoPrecioIdAdic)
                    tr_pr_op.nro_trabajo = ltrp.nro_trabajo
                    tr_pr_op.observacion = ltrp.observacion
                    tr_pr_op.marca = ltrp.marca
                    tr_pr_op.cuenta_id = ltrp.cuenta_id
                    If cfg_Configuracion.Param_USA_COSTOS_TRABAJOS = "1" Then
                        tr_pr_op.costo = ltrp.costo
                        If Not tr_pr_op.es_precio_calculado Then
                            tr_pr_op.utilidad = trabajo_precio.calcularUtilidad(tr_pr_op.costo, tr_pr_op.precio)
                        Else
                            tr_pr_op.precio_vta = trabajo_precio.calcularPrecio(tr_pr_op.costo, tr_pr_op.utilidad)
                        End If
                    End If
                    tr_pr_op.Update(getConn, gettrn)
                Next
            End If
            For Each trf In ltrp.lst_trabajo_fornitura
                ' Supplies are attached to the row's id, which the InsertUpdate above has already
                ' written.
                trf.trabajo_precio_id = ltrp.id
                If trf.EstadoFila = "D" Then
                    trf.Delete(getConn, gettrn)
                Else
                    Dim trf_existente As New trabajo_fornitura
                    ' An existing supply is looked up by price row and supply. A fornitura_id of 0
                    ' after the lookup means none exists, so only missing supplies are inserted
                    ' and existing ones are left unchanged.
                    trf_existente.FillBytrabajo_fornitura(trf.trabajo_precio_id, trf.fornitura_id, getConn)
                    If trf_existente.fornitura_id = 0 Then trf.Insert(getConn, gettrn)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Writes only the jobs in lstTrabajo that are in state "U", using the caller's transaction.
    ''' ToList takes a snapshot before the updates run.
    ''' </summary>
    Public Sub UpdateTrabajos()
        For Each trab In lstTrabajo.Where(Function(tr) tr.EstadoFila = "U").ToList
            trab.Update(getConn, gettrn)
        Next
    End Sub

    ''' <summary>
    ''' Inserts Fornitura when its state is "N" and updates it when "U". Any other state writes
    ''' nothing. It uses the session's connection and transaction.
    ''' </summary>
    Public Sub PersistirFornitura()
        With Fornitura

            Select Case .EstadoFila
                Case "N"c
                    .Insert(ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.getTrn)
                Case "U"c
                    .Update(ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.getTrn)
            End Select
        End With

    End Sub
    ''' <summary>
    ''' A missing category is passed to CargarTrabajos as id 0.
    ''' </summary>
    Public Sub CargarTrabajosPrecios(Optional ByVal rubro As rubro = Nothing, Optional ByVal categoria As trabajo_categoria = Nothing, Optional ByVal lstPreciosId As Integer = 0)
        CargarTrabajos("", rubro, If(categoria IsNot Nothing, categoria.id, 0), False, lstPreciosId)
    End Sub
End Class
