' Loads jobs and their price rows for one price list, walks the rubro tree to build category
' lists, indented labels and job lists, and marks jobs for deletion. CargarTrabajos fills the
' shared fields lstTrabajo and lstTrabajoPrecio. If the requested list has no rows and depends on
' another list, it uses the base list's prices. It then adds zero-priced copies of default-list
' rows and sorts both lists. Deletion only sets EstadoFila flags after the user confirms; nothing
' is saved here.
Imports modEntities
Imports modStock

Partial Public Class ClsServicios
    Inherits ClsMain

    Public Sub CargarTrabajos(desc As String, Rubro As modEntities.rubro, IdtrabajoCat As Integer, Optional incluirBaja As Boolean = False, Optional lstPreciosId As Integer = 0)

        ' IIf(incluirBaja, Nothing, False) passes Nothing to drop the baja filter and False to
        ' keep only active rows; the same idiom recurs below.
        lstTrabajo = trabajo.FillListByFilter(getConn, Rubro, IdtrabajoCat, desc, IIf(incluirBaja, Nothing, False))

        Dim listaPrecioId As Integer = parametro.GetIdListaPrecioDefecto

        Dim lprecioId = lstPreciosId

        lstTrabajoPrecio = modEntities.trabajo.CargarRelaciones(lstTrabajo, IIf(incluirBaja, Nothing, False), Nothing, lprecioId, desc)

        If lstTrabajoPrecio.Any = False AndAlso lprecioId > 0 Then

            Dim lp = modEntities.ClsEnumerados.Instancia.lstListaPrecioActivas.Find(Function(l) l.id = lprecioId)

            If lp IsNot Nothing Then

                ' Only a dependent list falls back. A list with no rows and no base list leaves
                ' lstTrabajoPrecio empty, and only the padding step below can fill it.
                If lp.lista_precio_depende_id > 0 Then

                    With lp.vListaPrecioDependeBase(Nothing, Nothing)

                        lstTrabajoPrecio = modEntities.trabajo.CargarRelaciones(lstTrabajo, IIf(incluirBaja, Nothing, False), Nothing, .id, desc)

                        'Para que me respete el precio de esta lista, sino me trae el de la lista base
                        For Each tp In lstTrabajoPrecio

                            tp.lista_precio_id = lprecioId

                        Next

                    End With

                End If


            End If

        End If

        ' When the chosen list is not the default list, every default-list price row whose variation
        ' (vIdGrupo) has no row loaded is added as a copy that belongs to the chosen list, so each
        ' job can still be priced there.
        If lprecioId <> listaPrecioId Then

            Dim LprecioDefecto = trabajo_precio.FillListByTrabajoIds(lstTrabajo.Select(Function(x) x.id).Distinct.ToList, getConn, IIf(incluirBaja, Nothing, False), listaPrecioId, desc)

            For Each LP In LprecioDefecto

                If Not lstTrabajoPrecio.Exists(Function(tp) tp.vIdGrupo = LP.vIdGrupo) Then

                    ' The copy keeps the default row's id but is marked "N" with zero cost,
                    ' utility and sale price, so it shows as an unpriced row of the chosen list.
                    Dim Nue = LP.Clone

                    Nue.id = LP.id
                    Nue.lista_precio_id = lprecioId

                    Nue.costo = 0
                    Nue.utilidad = 0
                    Nue.precio_vta = 0

                    Nue.EstadoFila = "N"

                    lstTrabajoPrecio.Add(Nue)

                End If


            Next

        End If

        ' Price rows sort first by nro_trabajo, then by full rubro path, job name and category.
        ' Jobs use the same order without the number.
        lstTrabajoPrecio = lstTrabajoPrecio.OrderBy(Function(tp) tp.nro_trabajo).ThenBy(Function(tp) tp.Trabajo.v_rubro_completo).ThenBy(Function(tp) tp.Trabajo.trabajo).ThenBy(Function(tp) tp.Trabajo.vCategoria).ToList
        lstTrabajo = lstTrabajo.OrderBy(Function(t) t.v_rubro_completo).ThenBy(Function(t) t.trabajo).ThenBy(Function(t) t.vCategoria).ToList

    End Sub

    Public Function getTrabajosCategoriasRubro(rubro As rubro, incluirBaja As Boolean) As List(Of trabajo_categoria)
        Dim lstCat = New List(Of trabajo_categoria)

        If rubro.id > 0 Then
            ' A positive rubro id queries categories for that rubro. Otherwise the cached full or
            ' active-only list is used.
            lstCat = modEntities.trabajo_categoria.FillListByFilter(getConn, rubro, IIf(incluirBaja, Nothing, False))
        Else
            If incluirBaja Then
                lstCat = modEntities.ClsEnumerados.Instancia.lstTrabajoCategoria
            Else
                lstCat = modEntities.ClsEnumerados.Instancia.lstTrabajoCategoriaActivas
            End If

        End If

        ' The join keeps only categories also present in lstTrabajoCategoria and returns that
        ' field's instances, not those from lstCat.
        Return (From cat In lstTrabajoCategoria Join catR In lstCat On cat.id Equals catR.id Select cat).ToList

    End Function

    ''' <summary>
    ''' Depth-first recursion: the rubro's own jobs come first, then each child's subtree in the
    ''' order of the cached lst_Rubro.
    ''' </summary>
    Function GetTrabajosRubrosHijo(Rub As rubro) As List(Of trabajo)

        Dim retRub As New List(Of trabajo)

        Dim lstrubros = (From Rubro In ClsEnumerados.Instancia.lst_Rubro Where Rubro.rubro_padre_id = Rub.id).ToList

        If lstrubros.Count = 0 Then

            retRub.AddRange(Rub.lst_Trabajo)

        Else

            retRub.AddRange(Rub.lst_Trabajo)

            For Each Rubroh As rubro In lstrubros

                retRub.AddRange(Me.GetTrabajosRubrosHijo(Rubroh))

            Next

        End If

        Return retRub

    End Function

    Public Function getArbolRubros(Id As Integer, Separador As String) As List(Of rubro)

        Dim lstArbRub As List(Of rubro) = New List(Of rubro)

        For Each rubro As rubro In (From x In Rubros Where x.rubro_padre_id = Id Select x).ToList

            ' Builds labels by prefix. Starting from Id 0 with "", a root "A" gets "A" and its
            ' child "B" gets "A -> B". This overwrites DescripcionModif on the shared rubro
            ' objects.
            rubro.DescripcionModif = Separador & rubro.descripcion
            lstArbRub.Add(rubro)
            lstArbRub.AddRange(getArbolRubros(rubro.id, rubro.DescripcionModif & " -> "))

        Next
        Return lstArbRub

    End Function

    Public Function getTrabajosRubros(Rub As rubro) As List(Of trabajo)

        Dim lstTr As List(Of trabajo) = New List(Of trabajo)

        ' Walks upward: the rubro's jobs, then its parent's, and so on until a rubro with
        ' rubro_padre_id 0.
        If Rub.rubro_padre_id = 0 Then

            lstTr.AddRange(Rub.lst_Trabajo)

        Else

            lstTr.AddRange(Rub.lst_Trabajo)
            lstTr.AddRange(Me.getTrabajosRubros(Rub.Rubro_padre))

        End If

        Return lstTr

    End Function

    Public Function RubrosTodos() As List(Of rubro)

        Return rubro.GetArbolRubros(0, "", True)

    End Function

    <Obsolete("Creo que no se utiliza, quito el código.")>
    Public Function EliminarPrecio() As Boolean
        Return False
    End Function

    Public Function EliminarTrabajos(lstTrabajo As List(Of trabajo)) As Boolean

        Dim mensaje As String = "¿Está seguro de que desea eliminar "
        If lstTrabajo.Count = 1 Then
            mensaje = mensaje + "el trabajo?"
        Else
            ' For two jobs the prompt reads "los 2 trabajos?"; Button2 makes No the default.
            mensaje = mensaje & "los " & lstTrabajo.Count & " trabajos?"
        End If
        If MessageBox.Show(mensaje, "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            For Each Tra As trabajo In lstTrabajo
                Tra.EstadoFila = "D"
                ' ToList iterates a snapshot, so removing unsaved "N" rows from lst_TrabajoPrecio
                ' inside the loop does not disturb enumeration.
                For Each Tp As trabajo_precio In Tra.lst_TrabajoPrecio.ToList
                    If Tp.EstadoFila = "N" Then
                        Tra.lst_TrabajoPrecio.Remove(Tp)
                    Else
                        ' Stored price rows are marked "D" rather than removed, and so are their
                        ' trabajo_fornitura rows.
                        Tp.EstadoFila = "D"
                        For Each Tf As trabajo_fornitura In Tp.lst_trabajo_fornitura
                            Tf.EstadoFila = "D"
                        Next
                    End If
                Next
            Next
            Return True
        Else
            Return False
        End If


    End Function

    Public Shared Sub ArreglarProductosBloqueadosOT(ot As modEntities.orden)

        ClsMovimiento.ArreglarProductosBloqueadosOT(ot)

    End Sub

    Public Function VerificarNro(nroOrden As String) As Boolean
        Dim ord As New orden
        ord.FillByNroOrden(ClsVariablesSesion.Instancia.getConn, nroOrden)
        ' True means no order with that number was found, since id stays 0, so the number is free
        ' to use.
        Return ord.id = 0
    End Function

End Class
