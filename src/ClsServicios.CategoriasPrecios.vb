' Supplies ClsServicios with lookup lists, the work-category hierarchy, bulk work-price updates
' and autocomplete sources, all read from the shared lists in ClsEnumerados.Instancia. Categories
' link to their parent through trabajo_categoria_id, where 0 marks a root. That hierarchy is
' either flattened depth-first into a list for combos or built recursively into a TreeView. The
' price routines take the trabajo_precio rows held in lstTrabajoPrecio and apply the pending v_
' values to them. They recompute whichever of cost, utility or sale price depends on the change,
' then write each row and its log entries through the class's getConn connection and gettrn
' transaction.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports modEntities
Imports modFunciones.FuncUtiles
Imports modReportes.ClsReporte
Imports modReportes
Imports modFunciones
Imports modWebServices
Imports System.Windows.Forms
Imports System.Drawing

#End Region

Partial Public Class ClsServicios
    Inherits ClsMain

#Region "Facturacion"

#Region "Recibo"

    Public Property Usuarios_Vendedor As List(Of modEntities.usuario)
        Get
            If _Usuarios_Vendedor Is Nothing Then
                _Usuarios_Vendedor = New List(Of modEntities.usuario)
                Dim ustodos As New modEntities.usuario()
                ustodos.Entidad.apellido = "TODOS"
                ustodos.apellido = "TODOS"
                _Usuarios_Vendedor.Add(ustodos)
                _Usuarios_Vendedor.AddRange((From us In modEntities.ClsEnumerados.Instancia.lst_Usuario
                                            Join ur In modEntities.ClsEnumerados.Instancia.Usuario_Roles
                                            On us.id Equals ur.usuario_id
                                            Where ur.Rol.nombre = "VENDEDOR"
                                            Select us).ToList())
            End If
            Return _Usuarios_Vendedor
        End Get
        Set(ByVal value As List(Of modEntities.usuario))
            _Usuarios_Vendedor = value
        End Set
    End Property

#End Region

#Region "Ventas"

    ''' <summary>
    ''' Created empty on first read. Assigning Nothing through the setter makes the next read return
    ''' a new empty list rather than Nothing.
    ''' </summary>
    Public Property blackListOrden As List(Of modEntities.orden)
        Get
            If _blackListOrden Is Nothing Then
                _blackListOrden = New List(Of modEntities.orden)
            End If
            Return _blackListOrden
        End Get
        Set(value As List(Of modEntities.orden))
            _blackListOrden = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as blackListOrden: this getter never returns Nothing.
    ''' </summary>
    Public Property blackLisFornitura As List(Of modEntities.fornitura)
        Get
            If _blackLisFornitura Is Nothing Then
                _blackLisFornitura = New List(Of modEntities.fornitura)
            End If
            Return _blackLisFornitura
        End Get
        Set(value As List(Of modEntities.fornitura))
            _blackLisFornitura = value
        End Set
    End Property

#End Region

#End Region

#Region "TRABAJOS GRUPOS"

    ''' <summary>
    ''' Holds the full active category tree in depth-first order, computed on the first read and
    ''' reused afterwards. TrabajoCategoriaTodas, by contrast, rebuilds the tree on every call.
    ''' </summary>
    Public ReadOnly Property TreeTrabajoCategoria As List(Of modEntities.trabajo_categoria)
        Get
            If _treeTrabajoCategoria Is Nothing Then
                _treeTrabajoCategoria = New List(Of modEntities.trabajo_categoria)
                _treeTrabajoCategoria = GetArbolTrabajoCategoria(0, "")
            End If
            Return _treeTrabajoCategoria
        End Get
    End Property

    Public Function TrabajoCategoriaTodas() As List(Of modEntities.trabajo_categoria)
        Dim lst_uniones = (From t2 In (New List(Of modEntities.trabajo_categoria) From {New modEntities.trabajo_categoria() With {.nombre = "TODOS", .nombreTmp = "TODOS"}})
                           Select t2).Union(From t In GetArbolTrabajoCategoria(0, "")
                                            Select t).ToList()

        Return lst_uniones
    End Function

    ''' <summary>
    ''' Walks active categories depth-first, starting from those whose parent id equals Id, with 0
    ''' giving the roots. Siblings are sorted by name, and each node is followed immediately by its
    ''' descendants.
    ''' </summary>
    Public Function GetArbolTrabajoCategoria(ByVal Id As Integer, ByVal Separador As String, Optional ByVal incluirNinguna As Boolean = False) As List(Of modEntities.trabajo_categoria)
        Dim lstCategorias As New List(Of modEntities.trabajo_categoria)
        For Each cc In (From x In modEntities.ClsEnumerados.Instancia.lstTrabajoCategoriaActivas
                        Order By x.nombre
                        Where x.trabajo_categoria_id = Id
                        Select x).ToList()
            ' Writes onto the shared cached objects themselves. The prefix handed to children is
            ' only the parent's own name, not its full path: roots A > B > C give "A", "A -> B",
            ' "B -> C".
            cc.nombreTmp = Separador & cc.nombre
            lstCategorias.Add(cc)
            lstCategorias.AddRange(GetArbolTrabajoCategoria(cc.id, cc.nombre & " -> "))
        Next

        ' Recursive calls use the default False, so at most one "(NINGUNA)" entry appears, and it
        ' is placed at index 0 of the top-level result.
        If incluirNinguna Then
            Dim objPadreTmp As New modEntities.trabajo_categoria()
            objPadreTmp.nombre = "(NINGUNA)"
            lstCategorias.Insert(0, objPadreTmp)
        End If

        Return lstCategorias
    End Function

    ''' <summary>
    ''' Adds nodes to TrV without clearing it, so callers rebuild by clearing first. The filter
    ''' keeps rows whose name matches Like "*buscar*" and, unless incluirBaja is set, only rows with
    ''' baja False. A row that passes the filter is still left out when its parent does not pass,
    ''' because only filtered roots start the walk.
    ''' </summary>
    Public Sub ArmarArbolTrabajoCategoria(ByVal TrV As TreeView, Optional ByVal buscar As String = "", Optional ByVal incluirBaja As Boolean = False)
        Dim rubros As List(Of modEntities.trabajo_categoria) = (From r In modEntities.ClsEnumerados.Instancia.lstTrabajoCategoria Where If(String.IsNullOrEmpty(buscar), True, r.nombre Like "*" + buscar + "*") And If(incluirBaja, True, r.baja = incluirBaja) Select r).ToList
        For Each tc In (From x In rubros Where x.trabajo_categoria_id = 0).ToList
            ' Every node's Tag holds its trabajo_categoria, which crearHijos reads to find that
            ' node's children.
            Dim nodoPadre = New TreeNode() : nodoPadre.Tag = tc : nodoPadre.Text = tc.nombre : TrV.Nodes.Add(nodoPadre)
            crearHijos(nodoPadre, buscar, incluirBaja)
        Next
    End Sub

    ''' <summary>
    ''' Re-applies the same filter for each node, then adds the filtered rows whose parent id
    ''' matches the Tag of nodoPadre. It recurses into each child until no filtered row points at
    ''' the current node.
    ''' </summary>
    Private Sub crearHijos(ByVal nodoPadre As TreeNode, Optional ByVal buscar As String = "", Optional ByVal incluirBaja As Boolean = False)
        Dim rubros As List(Of modEntities.trabajo_categoria) = (From r In modEntities.ClsEnumerados.Instancia.lstTrabajoCategoria Where If(String.IsNullOrEmpty(buscar), True, r.nombre Like "*" + buscar + "*") And If(incluirBaja, True, r.baja = incluirBaja) Select r).ToList
        Dim nn As New TreeNode()
        For Each h As modEntities.trabajo_categoria In (From hijo In rubros Where hijo.trabajo_categoria_id = If(TypeOf (nodoPadre.Tag) Is modEntities.trabajo_categoria, CType(nodoPadre.Tag, modEntities.trabajo_categoria).id, "n/a")).ToList
            nn = nodoPadre.Nodes.Add(h.nombre) : nn.Tag = h : crearHijos(nn, buscar, incluirBaja)
        Next
    End Sub

    ''' <summary>
    ''' Candidates for a category's parent. With no category, or a root category, only roots are
    ''' returned. Otherwise every category except the one passed is returned, active or not.
    ''' </summary>
    Public Function CargarListaPadres(Optional ByVal objRub As modEntities.trabajo_categoria = Nothing) As List(Of modEntities.trabajo_categoria)
        If objRub Is Nothing OrElse objRub.trabajo_categoria_id = 0 Then
            Return (From objeto In modEntities.ClsEnumerados.Instancia.lstTrabajoCategoria
                    Where objeto.trabajo_categoria_id = 0
                    Select objeto).ToList
        Else
            Return (From objeto In modEntities.ClsEnumerados.Instancia.lstTrabajoCategoria
                    Where objeto.id <> objRub.id Select objeto).ToList
        End If
    End Function

    ''' <summary>
    ''' Saves TrabajoCategoria inside the class's current transaction.
    ''' </summary>
    Public Sub PreservarTrabajoCategoria()
        Me.TrabajoCategoria.InsertUpdate((Me.getConn), Me.gettrn)
        ' Clears the shared category list in ClsEnumerados once the row is saved, so that list no
        ' longer holds its pre-save contents.
        modEntities.ClsEnumerados.Instancia.lstTrabajoCategoria = Nothing
    End Sub

#End Region

#Region "TRABAJOS PRECIOS"

    'Objetivo: Si es llamado desde la ventana FrmActualizacionTrabajos lstPrecioId debería ser 0.
    '          Si es llamado desde la ventana FrmActualizacionTrabajosListaPrecios lstPrecioId es el ID de la lista de precio.
    Public Sub PersistirPreciosActualizados(ByVal componenteTipo As String, Optional ByVal lstPrecioId As Integer = 0)
        'DEBERIA SER 0: actualizo en trabajo_precio que cumplan los filtros.
        'DEBERIA SER > 0: genero nuevos registros en lista_trabajo_precio con los precios fijados del grupo.

        If lstPrecioId > 0 Then
            'Lista de precios.
            Dim listaPrecioDefecto As Integer = parametro.GetIdListaPrecioDefecto()

            ' The distinct ids of the loaded works are passed to FillListByTrabajoIds together
            ' with the default price list id.
            Dim lstTrabajoIds = (From x In lstTrabajo Select x.id).Distinct.ToList
            modEntities.trabajo_precio.FillListByTrabajoIds(lstTrabajoIds, Me.getConn, False, listaPrecioDefecto, "")

            For Each mylp In lstTrabajoPrecio
                If mylp IsNot Nothing Then

                    Dim infoAdicc As String = ""
                    ' The price-list name only changes the text of the log. An unknown lstPrecioId
                    ' just leaves that suffix empty.
                    Dim objListaPrecio = modEntities.ClsEnumerados.Instancia.lstListaPrecio.Find(Function(a) a.id = lstPrecioId)
                    If objListaPrecio IsNot Nothing Then
                        infoAdicc = " - Lista de Precios: " & objListaPrecio.nombre
                    End If

                    Dim log As modEntities.log
                    ' The message is built before any field changes, so it records the old values
                    ' next to the pending ones.
                    log = New modEntities.log("ACTUALIZAR TRABAJOS", "trabajo_precio", "Trabajo: " & mylp.v_trabajo_observacion & " - Costo: " & mylp.Moneda.simbolo & mylp.costo & " -> " & mylp.Moneda.simbolo & mylp.v_costoActualizado & " - Utilidad: " & mylp.utilidad & "% -> " & mylp.v_utilidadActualizada & "%" & infoAdicc)

                    ' The checks run in order COSTO, PRECIO, UTILIDAD on the upper-cased text, and
                    ' only the first match is applied. For example, "COSTO/PRECIO" only runs the
                    ' cost branch.
                    If componenteTipo.ToUpper().Contains("COSTO") Then
                        If mylp.costo <> mylp.v_costoActualizado Then
                            mylp.costo = mylp.v_costoActualizado
                            ' A calculated price follows the new cost at the same utility. A fixed
                            ' price is kept, and its utility is re-derived from the new cost.
                            If mylp.es_precio_calculado Then
                                If mylp.utilidad = 0 Then
                                    mylp.precio_vta = 0
                                Else
                                    mylp.precio_vta = modEntities.trabajo_precio.calcularPrecio(mylp.costo, mylp.utilidad)
                                End If
                            Else
                                mylp.utilidad = modEntities.trabajo_precio.calcularUtilidad(mylp.costo, mylp.precio_vta)
                            End If
                        End If

                    ElseIf componenteTipo.ToUpper().Contains("PRECIO") Then
                        If mylp.precio_vta <> mylp.v_precioVtaActualizado Then
                            mylp.precio_vta = mylp.v_precioVtaActualizado
                            ' A zero price forces zero utility instead of calling calcularUtilidad
                            ' with it.
                            If mylp.precio_vta = 0 Then
                                mylp.utilidad = 0
                            Else
                                mylp.utilidad = modEntities.trabajo_precio.calcularUtilidad(mylp.costo, mylp.precio_vta)
                            End If
                        End If

                    ElseIf componenteTipo.ToUpper().Contains("UTILIDAD") Then
                        If mylp.utilidad <> mylp.v_utilidadActualizada Then
                            mylp.utilidad = mylp.v_utilidadActualizada
                            ' A zero utility likewise forces a zero sale price in this branch.
                            If mylp.utilidad = 0 Then
                                mylp.precio_vta = 0
                            Else
                                mylp.precio_vta = modEntities.trabajo_precio.calcularPrecio(mylp.costo, mylp.utilidad)
                            End If
                        End If
                    End If

                    ' Runs for every row, whether or not a value changed. The log is written
                    ' afterwards so that setAdicional records the id the save leaves on the row.
                    mylp.InsertUpdate(Me.getConn, Me.gettrn)

                    log.setAdicional("id", mylp.id)
                    log.Insert(Me.getConn, Me.gettrn)
                End If
            Next

        Else

            ' Each of the three fields is compared and applied on its own, writing one log row per
            ' changed field. The other fields are not recalculated, so cost, utility and price are
            ' taken exactly as edited.
            For Each ag In lstTrabajoPrecio
                If ag IsNot Nothing Then
                    If ag.costo <> ag.v_costoActualizado Then
                        Dim log = New modEntities.log("ACTUALIZAR TRABAJOS", "trabajo_precio", "Trabajo: " & ag.v_trabajo_observacion & " - Costo: " & ag.Moneda.simbolo & ag.costo & " -> " & ag.Moneda.simbolo & ag.v_costoActualizado)
                        log.setAdicional("id", ag.id)
                        log.Insert(Me.getConn, Me.gettrn)
                        ag.costo = ag.v_costoActualizado
                    End If

                    If ag.utilidad <> ag.v_utilidadActualizada Then
                        Dim log = New modEntities.log("ACTUALIZAR TRABAJOS", "trabajo_precio", "Trabajo: " & ag.v_trabajo_observacion & " - Utilidad: " & ag.utilidad & "% -> " & ag.v_utilidadActualizada & "%")
                        log.setAdicional("id", ag.id)
                        log.Insert(Me.getConn, Me.gettrn)
                        ag.utilidad = ag.v_utilidadActualizada
                    End If

                    If ag.precio_vta <> ag.v_precioVtaActualizado Then
                        Dim log = New modEntities.log("ACTUALIZAR TRABAJOS", "trabajo_precio", "Trabajo: " & ag.v_trabajo_observacion & " - PrecioVta: " & ag.Moneda.simbolo & ag.precio_vta & " -> " & ag.Moneda.simbolo & ag.v_precioVtaActualizado)
                        log.setAdicional("id", ag.id)
                        log.Insert(Me.getConn, Me.gettrn)
                        ag.precio_vta = ag.v_precioVtaActualizado
                    End If

                    ' Update runs for every non-Nothing row, changed or not.
                    ag.Update(Me.getConn, Me.gettrn)
                End If
            Next

        End If

    End Sub

    Public Sub FijarCalcularPrecioVtaTrabajos(ByVal filas As Windows.Forms.DataGridViewSelectedRowCollection, ByVal idListaPrecio As Integer,
                                              ByVal fijar As Boolean, ByVal lstTrabPrecioIdAdicc As List(Of Integer))
        'Abro un form para la barra de progreso
        Dim BarraProgreso As New ProgressBar
        Dim el As New Label
        ' FormularioProgreso wires the bar and label into the form that is shown while the rows
        ' are processed.
        Dim Form As Form = FormularioProgreso(BarraProgreso, el)
        BarraProgreso.Maximum = filas.Count
        Form.Show()

        'Me aseguro de acceder siempre a los mismos objetos en memoria (tanto list precio como list trabajo).
        Dim lstTrabPrecio As New List(Of modEntities.trabajo_precio)

        'Listas adicionales seleccionadas por el usuario.
        If lstTrabPrecioIdAdicc IsNot Nothing Then
            ' List.Find returns Nothing for an id that has no matching vTrabajoPrecioIdAdic. Those
            ' gaps are why both loops below test for Nothing.
            For Each id As Integer In lstTrabPrecioIdAdicc
                lstTrabPrecio.Add(lstTrabajoPrecio.Find(Function(tp) tp.vTrabajoPrecioIdAdic = id))
            Next
        End If

        ' Only rows whose mode actually changes are touched and saved. Rows already in the
        ' requested mode are skipped.
        If fijar Then
            For Each tp In lstTrabPrecio
                If tp IsNot Nothing Then
                    If tp.es_precio_calculado Then
                        With tp
                            .es_precio_calculado = False
                            ' When a price becomes fixed, it is first recomputed from cost and
                            ' utility, so it starts from the value the calculated mode would have
                            ' produced. A utility of 0 gives a price of 0.
                            If .utilidad = 0 Then
                                .precio_vta = 0
                            Else
                                .precio_vta = modEntities.trabajo_precio.calcularPrecio(.costo, .utilidad)
                            End If
                        End With
                        tp.Update(Me.getConn, Me.gettrn)
                    End If
                End If
            Next
        Else
            For Each tp In lstTrabPrecio
                If tp IsNot Nothing Then
                    ' When a price becomes calculated again, its utility is derived from the
                    ' current cost and fixed price, so the next recalculation reproduces that
                    ' price.
                    If tp.es_precio_calculado = False Then
                        With tp
                            .es_precio_calculado = True
                            If .precio_vta = 0 Then
                                .utilidad = 0
                            Else
                                .utilidad = modEntities.trabajo_precio.calcularUtilidad(.costo, .precio_vta)
                            End If
                        End With
                        tp.Update(Me.getConn, Me.gettrn)
                    End If
                End If
            Next
        End If

        Form.Close()

    End Sub

#End Region

#Region "TRABAJOS"

	''' <summary>
	''' Returns the distinct trimmed, upper-cased work groups whose upper-cased text starts with
	''' strComienzo. The prefix itself is not upper-cased, so a lowercase letter in it matches
	''' nothing, and an empty prefix returns every group.
	''' </summary>
	Public Function FindTrabajos(ByVal strComienzo As String) _
	As AutoCompleteStringCollection

		Dim s As New AutoCompleteStringCollection
		s.AddRange((
		From g In ClsEnumerados.Instancia.lstTrabajoGrupos
		Where g.ToUpper.StartsWith(strComienzo)
		Select g.ToUpper.Trim).Distinct.ToArray)
		Return s
	End Function

#End Region

#Region "TRABAJOS VARIACION"

	''' <summary>
	''' Same matching as FindTrabajos, applied to lstTrabajoVariacion. Entries that differ only by
	''' trailing spaces or letter case collapse into one suggestion.
	''' </summary>
	Public Function FindTrabajoPrecios(ByVal strComienzo As String) _
	As System.Windows.Forms.AutoCompleteStringCollection

		Dim s As New AutoCompleteStringCollection
		s.AddRange((
		From v In ClsEnumerados.Instancia.lstTrabajoVariacion
		Where v.ToUpper.StartsWith(strComienzo)
		Select v.ToUpper.Trim).Distinct.ToArray)
		Return s
	End Function

#End Region

End Class
