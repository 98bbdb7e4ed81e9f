' Manages work orders through their life cycle. It loads order lists, moves one order or a batch
' through states such as EN LOGISTICA, ENVIADA, RECIBIDA, LISTA PARA ENTREGA and ENTREGADA, and
' records each change as an order line linked to a communication line. It also writes the stock
' movements of the attached products and handles characteristics (suspension, pending states,
' quality control), generic-to-real fornitura swaps, client changes and shipment listings. Most
' methods share the lazily created current-entity properties (Orden, OrdenLinea, Deposito,
' OrdenCaracteristica), so a caller sets Orden, and often OrdenLinea and Deposito, before calling
' them. Transactions come from IniciarTrn and gettrn: methods that take guardar=True or
' persistir=True open and commit their own, and the rest run inside the caller's.
Imports modComunicacion
Imports modEntities
Imports modEntidad
Imports modEstilos
Imports modFunciones
Imports modImagenes
Imports modPermisos
Imports modReportes
Imports modStock
Imports modVentas
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json
Imports Telerik.WinControls.UI

Public Class ClsOrdenesTrabajo
    Inherits ClsMain
    ''' <summary>
    ''' Used only by getEnvios, to show and advance a progress bar while envío lines are filtered.
    ''' </summary>
    Public ClsL As New ClsLayout
    Private WithEvents _Proveedor As modEntities.proveedor
    ''' <summary>
    ''' The getter creates an empty proveedor on first read, so Me.Proveedor.id is 0 rather than an
    ''' error when no provider was chosen; CargarOrdenes and the state methods pass that 0 or that
    ''' empty object straight through. Assigning Nothing makes the next read build a new empty
    ''' instance.
    ''' </summary>
    Public Property Proveedor As modEntities.proveedor
        Get
            If Me._Proveedor Is Nothing Then Me._Proveedor = New modEntities.proveedor
            Return Me._Proveedor
        End Get
        Set(value As modEntities.proveedor)
            Me._Proveedor = value
        End Set
    End Property
    Private WithEvents _Cliente As modEntities.cliente
    Public Property Cliente As modEntities.cliente
        Get
            If Me._Cliente Is Nothing Then Me._Cliente = New modEntities.cliente
            Return Me._Cliente
        End Get
        Set(value As modEntities.cliente)
            Me._Cliente = value
        End Set
    End Property
    Private WithEvents _Orden As modEntities.orden
    ''' <summary>
    ''' This is the current order that almost every method reads. CambiarEstadoOrdenes reassigns it
    ''' for each element of lstOrden. After Nothing is assigned, as the failed save in
    ''' AsignarFornituraReal does, the next read returns a blank orden, not the order that was
    ''' loaded.
    ''' </summary>
    Public Property Orden As modEntities.orden
        Get
            If Me._Orden Is Nothing Then Me._Orden = New modEntities.orden
            Return Me._Orden
        End Get
        Set(value As modEntities.orden)
            Me._Orden = value
        End Set
    End Property
    Private WithEvents _OrdenTrabajo As modEntities.orden_trabajo
    Public Property OrdenTrabajo As modEntities.orden_trabajo
        Get
            If Me._OrdenTrabajo Is Nothing Then Me._OrdenTrabajo = New modEntities.orden_trabajo
            Return Me._OrdenTrabajo
        End Get
        Set(value As modEntities.orden_trabajo)
            Me._OrdenTrabajo = value
        End Set
    End Property
    Private WithEvents _OrdenMaterial As modEntities.orden_material
    Public Property OrdenMaterial As modEntities.orden_material
        Get
            If Me._OrdenMaterial Is Nothing Then Me._OrdenMaterial = New modEntities.orden_material
            Return Me._OrdenMaterial
        End Get
        Set(value As modEntities.orden_material)
            Me._OrdenMaterial = value
        End Set
    End Property
    Private WithEvents _OrdenProductoStk As modEntities.orden_producto_stk
    ''' <summary>
    ''' This is the order product whose properties getPropiedadesProdOrden lists and which
    ''' ReingresarProductoPrestamo returns to stock; the caller sets it first.
    ''' </summary>
    Public Property OrdenProductoStk As modEntities.orden_producto_stk
        Get
            If Me._OrdenProductoStk Is Nothing Then Me._OrdenProductoStk = New modEntities.orden_producto_stk
            Return Me._OrdenProductoStk
        End Get
        Set(value As modEntities.orden_producto_stk)
            Me._OrdenProductoStk = value
        End Set
    End Property
    Private WithEvents _OrdenFornitura As modEntities.orden_fornitura
    Public Property OrdenFornitura As modEntities.orden_fornitura
        Get
            If Me._OrdenFornitura Is Nothing Then Me._OrdenFornitura = New modEntities.orden_fornitura
            Return Me._OrdenFornitura
        End Get
        Set(value As modEntities.orden_fornitura)
            Me._OrdenFornitura = value
        End Set
    End Property
    Private WithEvents _OrdenFornituraStk As modEntities.orden_producto_stk
    ''' <summary>
    ''' This holds the real stock product that replaces the generic fornitura in
    ''' AsignarFornituraReal. That method assigns Nothing first so that the With block reads a fresh
    ''' instance instead of reusing an earlier row.
    ''' </summary>
    Public Property OrdenFornituraStk As modEntities.orden_producto_stk
        Get
            If Me._OrdenFornituraStk Is Nothing Then Me._OrdenFornituraStk = New modEntities.orden_producto_stk
            Return Me._OrdenFornituraStk
        End Get
        Set(value As modEntities.orden_producto_stk)
            Me._OrdenFornituraStk = value
        End Set
    End Property
    Private WithEvents _OrdenLinea As modEntities.orden_linea
    ''' <summary>
    ''' This is the order line that PersistirLineaOrden saves and that InsertarMovimientoOrden
    ''' attaches movements to. It must have a non-zero id before any movement is written, or
    ''' InsertarMovimientoOrden throws.
    ''' </summary>
    Public Property OrdenLinea As modEntities.orden_linea
        Get
            If Me._OrdenLinea Is Nothing Then Me._OrdenLinea = New modEntities.orden_linea
            Return Me._OrdenLinea
        End Get
        Set(value As modEntities.orden_linea)
            Me._OrdenLinea = value
        End Set
    End Property
    Private WithEvents _Deposito As modEntities.deposito
    ''' <summary>
    ''' Unlike the other properties, this getter creates nothing, so it stays Nothing until it is
    ''' assigned. InsertarMovimientoOrden reads Me.Deposito.id for every ingreso and reubicado
    ''' movement, so each path sets it before inserting movements.
    ''' </summary>
    Public Property Deposito As modEntities.deposito
        Get
            Return Me._Deposito
        End Get
        Set(value As modEntities.deposito)
            Me._Deposito = value
        End Set
    End Property
    Private WithEvents _Sucursal As modEntities.sucursal
    ''' <summary>
    ''' This is the branch that OrdenASucursal, OrdenesASucursal, OrdenDeSucursal and
    ''' OrdenesDeSucursal pass as the destination or origin of a branch shipment.
    ''' </summary>
    Public Property Sucursal As modEntities.sucursal
        Get
            If Me._Sucursal Is Nothing Then Me._Sucursal = New modEntities.sucursal
            Return Me._Sucursal
        End Get
        Set(value As modEntities.sucursal)
            Me._Sucursal = value
        End Set
    End Property
    Private WithEvents _OrdenCaracteristica As modEntities.orden_caracteristica
    ''' <summary>
    ''' This is the characteristic being created, finished or saved. SetearCaracteristicaOrden,
    ''' AnularOrden and the private PersistirCaracteristicaOrden all fill this same shared object.
    ''' </summary>
    Public Property OrdenCaracteristica As modEntities.orden_caracteristica
        Get
            If Me._OrdenCaracteristica Is Nothing Then Me._OrdenCaracteristica = New modEntities.orden_caracteristica
            Return Me._OrdenCaracteristica
        End Get
        Set(value As modEntities.orden_caracteristica)
            Me._OrdenCaracteristica = value
        End Set
    End Property
    ''' <summary>
    ''' CambiarEstadoOrden passes this entity to DepositosSegunEstado for LISTA PARA ENTREGA, where
    ''' that method reads the entity only in its ENVIADA branch.
    ''' </summary>
    Public Property Entidad As modEntities.entidad
        Get
            If Me._Entidad Is Nothing Then Me._Entidad = New modEntities.entidad
            Return Me._Entidad
        End Get
        Set(value As modEntities.entidad)
            Me._Entidad = value
        End Set
    End Property
    Private WithEvents _Entidad As modEntities.entidad
    ''' <summary>
    ''' These caches back nroEnvio and nroRecepcion. A value of 0 means no number has been fetched
    ''' yet for this instance.
    ''' </summary>
    Private Property _nroEnvio As Integer
    Private Property _nroRecepcion As Integer
    Private _lstOrden As List(Of modEntities.orden)
    ''' <summary>
    ''' This is the order list that CargarOrdenes fills and that CambiarEstadoOrdenes walks when it
    ''' saves and changes state in one transaction.
    ''' </summary>
    Public Property lstOrden As List(Of orden)
        Get
            If Me._lstOrden Is Nothing Then Me._lstOrden = New List(Of orden)
            Return Me._lstOrden
        End Get
        Set(value As List(Of orden))
            Me._lstOrden = value
        End Set
    End Property
    Private _lstOrdenLinea As List(Of orden_linea)
    ''' <summary>
    ''' CargarEnvios fills this list with ENVIADA and RECIBIDA lines, and getEnvios groups it into
    ''' shipment rows.
    ''' </summary>
    Public Property lstOrdenLinea As List(Of orden_linea)
        Get
            If Me._lstOrdenLinea Is Nothing Then Me._lstOrdenLinea = New List(Of orden_linea)
            Return Me._lstOrdenLinea
        End Get
        Set(value As List(Of orden_linea))
            Me._lstOrdenLinea = value
        End Set
    End Property
    ''' <summary>
    ''' These are the seconds added to the timestamps of order lines, communications and movements
    ''' written in one pass. ServicioAgil sets it to 0, raises it to 2 after ENVIADA and to 3 after
    ''' RECIBIDA, so the three lines sort as ENVIADA at +0, RECIBIDA at +2 and LISTA PARA ENTREGA at
    ''' +3, then sets it back to 0.
    ''' </summary>
    Private incrementoSegundos As Integer = 0


    ''' <summary>
    ''' Fills lstOrden for a date range. The transit query filters by client only, and the filtered
    ''' query also passes the uppercased state and the provider id; both ids are 0 when nothing is
    ''' selected, because of the lazy getters. Relations are loaded only for a non-empty list.
    ''' </summary>
    Public Sub CargarOrdenes(desde As Date, hasta As Date, estado As String)
        ' The comparison literal contains the double-quote characters, so this branch is taken
        ' only when estado, uppercased, is TRANSITO wrapped in quotes; the bare word goes to
        ' FillListFiltros.
        If estado.ToUpper = """TRANSITO""" Then
            Me.lstOrden = orden.FillListTransito(Me.getConn, desde, hasta, Me.Cliente.id)
        Else
            Me.lstOrden = orden.FillListFiltros(Me.getConn, desde, hasta, estado.ToUpper, Me.Cliente.id, Me.Proveedor.id)
        End If
        If Me.lstOrden.Count > 0 Then Call orden.CargarRelaciones(Me.lstOrden, Me.Proveedor, Nothing)

    End Sub

    ''' <summary>
    ''' Returns a list of anonymous descripcion/valor pairs for the order's product. The properties
    ''' of the product's rubro and of every parent rubro decide which properties count.
    ''' Product-level values are joined against them, and so are the stock-level values valid
    ''' between the order date and the last communication line. The function has no declared return
    ''' type, so callers receive Object.
    ''' </summary>
    Public Function getPropiedadesProdOrden()
        Dim esIngresado As Boolean = False
        Dim listaPropOrden As New List(Of propiedad)
        Dim fechaOrden As Date
        Dim fechahora As Date

        ' Parent rubros are added first and the product's own rubro after them, so inherited
        ' properties appear in the join as well.
        For Each r As rubro In Me.OrdenProductoStk.Producto_stk.Producto.Rubro.RubrosPadres
            listaPropOrden.AddRange(r.lst_Propiedad)
        Next
        listaPropOrden.AddRange(Me.OrdenProductoStk.Producto_stk.Producto.Rubro.lst_Propiedad)

        fechaOrden = Me.Orden.fecha_hora
        fechahora = ClsMain.FechaHora
        ' The stock-property window ends at the newest communication line time. With no lines it
        ' ends at the current server time from ClsMain.FechaHora.
        If Me.Orden.v_Comunicacion.lst_ComunicacionLinea.Count > 0 Then
            fechahora = Me.Orden.v_Comunicacion.lst_ComunicacionLinea.Max(Function(x) x.fechahora)
        End If
        ' esIngresado is True when no stock-level property belongs to PRODUCTO. In that case
        ' product-level rows of every property are kept; otherwise product-level rows whose
        ' property pertenece is PRODUCTO are dropped and only the others remain.
        esIngresado = Not Me.OrdenProductoStk.Producto_stk.lst_PropiedadProducto_stk.Exists(Function(x) x.Propiedad.pertenece = "PRODUCTO")

        ' This is an inner join on propiedad_id, so a product value whose property is not defined
        ' on the rubro chain is left out. Rows are ordered by the property's vOrdenPertenece.
        Dim listaPropProd = (From p In Me.OrdenProductoStk.Producto_stk.Producto.lst_PropiedadProducto
                             Join pr In listaPropOrden
                                     On p.propiedad_id Equals pr.id
                             Order By p.Propiedad.vOrdenPertenece
                             Where esIngresado OrElse pr.pertenece <> "PRODUCTO"
                             Select descripcion = p.Propiedad_valor.Propiedad.nombre, valor = p.valor).ToList

        ' For stock values, a non-blank observación is appended after " - ". For example, valor
        ' "Oro " and observaciones " rayado" give "Oro - rayado", and a blank observación gives
        ' just "Oro".
        Dim listaPropStk = From p In Me.OrdenProductoStk.Producto_stk.v_lstPropiedadesProductoStk(fechaOrden, fechahora)
                           Join pr In listaPropOrden
                                   On p.propiedad_id Equals pr.id
                           Order By p.Propiedad.vOrdenPertenece
                           Select descripcion = p.Propiedad.nombre, valor = p.valor.Trim &
                                  If(p.observaciones.Trim.Length = 0, "", " - " & p.observaciones.Trim)

        Return listaPropProd.Union(listaPropStk).ToList
    End Function

    ''' <summary>
    ''' Places 100x100 thumbnails in two columns on the panel, 105 pixels apart. The first photo
    ''' goes at (0,0) and the counter becomes 1, which is odd, so x moves to 105. The second goes at
    ''' (105,0) and the counter becomes 2, so x returns to 0 and y moves to 105. The third goes at
    ''' (0,105). The local branch adds every photo in the list, while the web-service branch goes
    ''' through MostrarImagenWs.
    ''' </summary>
    Public Shared Sub CargarFotos(ByRef FotosPanel As Panel, fotosPorWebService As Boolean, listaFoto As List(Of foto), Optional formulario As modServicios.FrmOrden = Nothing)
        Dim posHorizontal As Integer
        Dim posVertical As Integer
        Dim contador As Integer
        Dim picBoxAdic As PictureBox

        If Not fotosPorWebService Then
            For Each foto As foto In listaFoto
                picBoxAdic = New PictureBox
                With picBoxAdic
                    .SizeMode = PictureBoxSizeMode.StretchImage
                    .Image = FuncUtiles.Bytes2Image(foto.foto)
                    .Location = New Point(posHorizontal, posVertical)
                    .Name = "PictureBox" & foto.id
                    .Size = New Size(100, 100)
                    .TabIndex = contador
                    .TabStop = False
                    .Tag = foto
                    .BringToFront()
                    ' In this branch a click calls the form's AgregarFoto; the web-service branch
                    ' wires SeleccionarFoto and a tooltip instead.
                    If Not formulario Is Nothing Then AddHandler .Click, AddressOf formulario.AgregarFoto
                End With

                FotosPanel.Controls.Add(picBoxAdic)

                contador += 1
                If contador Mod 2 <> 0 Then
                    posHorizontal = 105
                Else
                    posHorizontal = 0
                    posVertical += 105
                End If
            Next
        Else
            MostrarImagenWs(FotosPanel, listaFoto, formulario)
        End If


    End Sub

    ''' <summary>
    ''' Shows only photos whose EstadoFila is not "D", that are not Nothing, that are flagged
    ''' vEsImagen and whose bytes convert to an Image. Because the counter and position advance only
    ''' for photos actually added, skipped photos leave no gaps in the two-column grid.
    ''' </summary>
    Private Shared Sub MostrarImagenWs(ByRef FotosPanel As Panel, listaFoto As List(Of foto), formulario As FrmOrden)
        Dim posHorizontal As Integer
        Dim posVertical As Integer
        Dim contador As Integer
        Dim picBoxAdic As PictureBox

        Dim listaFotoNoBaja = listaFoto.Where(Function(fo) fo.EstadoFila <> "D").ToList

        For Each foto As foto In listaFotoNoBaja
            If foto IsNot Nothing AndAlso foto.vEsImagen Then
                Dim image As Image = FuncUtiles.Bytes2Image(foto.foto)
                If Not image Is Nothing Then
                    picBoxAdic = New PictureBox
                    With picBoxAdic
                        .SizeMode = PictureBoxSizeMode.StretchImage
                        .Image = image
                        .Location = New Point(posHorizontal, posVertical)
                        .Name = "PictureBox" & foto.id
                        .Size = New Size(100, 100)
                        .TabIndex = contador
                        .TabStop = False
                        .Tag = foto
                        .BringToFront()
                        If Not formulario Is Nothing Then
                            AddHandler .Click, AddressOf formulario.SeleccionarFoto
                            ' The tooltip shows the photo's observacion text.
                            formulario.ToolTip1.SetToolTip(picBoxAdic, foto.observacion)
                        End If
                    End With

                    FotosPanel.Controls.Add(picBoxAdic)

                    contador += 1
                    If contador Mod 2 <> 0 Then
                        posHorizontal = 105
                    Else
                        posHorizontal = 0
                        posVertical += 105
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' After the user confirms, CambiarEstadoOrden records REINGRESADA with its own transaction and
    ''' its own messages. The order is then refreshed and opened in FrmOrden; if that dialog ends
    ''' with OK, every pending task is finished. The function returns True whenever the user
    ''' confirmed, whatever the later steps did, and False only on a No.
    ''' </summary>
    Public Function ReingresarOrden() As Boolean
        If MessageBox.Show("¿Desea volver a ingresar la orden de trabajo del cliente? Deberá indicar una nueva fecha de compromiso.", "Confirmación", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Me.CambiarEstadoOrden("REINGRESADA", True, Nothing, Nothing, True)

            'Finalizar ORDEN de DEV
            Me.Orden.Refresh()
            ' The refresh above runs first so that FrmOrden shows the order with the REINGRESADA
            ' line just saved.
            If ClsPermisos.loadForm(New FrmOrden(Me.Orden, False), True).ShowDialog = DialogResult.OK Then
                Me.FinalizarTareasOrden()
            End If

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' After confirmation, every task of each order line's communication line that is not
    ''' FINALIZADA is set to FINALIZADA and gets "Orden entregada." appended, on a new line when
    ''' observations already exist. The updates use whatever transaction gettrn currently returns;
    ''' this method opens none.
    ''' </summary>
    Public Sub FinalizarTareasOrden()
        If MessageBox.Show("¿Desea dar por finalizadas todas las tareas de la orden de trabajo?", "Confirmación", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            For Each ol As orden_linea In Me.Orden.lst_OrdenLinea
                For Each t As tarea In ol.Comunicacion_Linea.lst_Tarea
                    If t.estado <> "FINALIZADA" Then
                        t.estado = "FINALIZADA"

                        If t.observaciones.Trim <> "" Then t.observaciones &= vbNewLine

                        t.observaciones &= "Orden entregada."

                        t.Update(Me.getConn, Me.gettrn)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds a readable summary of unsaved edits by comparing the in-memory order with a copy read
    ''' again through the session connection. For child rows, EstadoFila "N" is reported as added
    ''' and "D" as removed, and rows in any other state are re-read one by one and compared field by
    ''' field. The result is empty when nothing differs.
    ''' </summary>
    Public Function crearDescripcionDialogo() As String
        Dim ordOriginal As New orden
        Call ordOriginal.FillByorden(Me.Orden.id, ClsVariablesSesion.Instancia.getConn)

        Dim cambios As String = ""
        'Datos
        With Me.Orden
            If .nro_orden <> ordOriginal.nro_orden Then cambios &= "Nro: " & ordOriginal.nro_orden & " --> " & .nro_orden & ", "
            If .fecha_compromiso <> ordOriginal.fecha_compromiso Then cambios &= "Fecha cliente: " & ordOriginal.fecha_compromiso & " --> " & .fecha_compromiso & ", "
            If .fecha_trabajo <> ordOriginal.fecha_trabajo Then cambios &= "Fecha taller: " & ordOriginal.fecha_trabajo & " --> " & .fecha_trabajo & ", "
            If .observaciones <> ordOriginal.observaciones Then cambios &= "Observ cliente: " & ordOriginal.observaciones & " --> " & .observaciones & ", "
            If .observacion_proveedor.Trim <> ordOriginal.observacion_proveedor.Trim Then cambios &= "Observ taller: " & ordOriginal.observacion_proveedor.Trim & " --> " & .observacion_proveedor.Trim & ", "
            ' Each header change ends with ", ", so these lines swap the last separator for a
            ' period and a newline. For example, "Nro: 10 --> 11, " becomes "Nro: 10 --> 11."
            ' followed by a newline.
            If cambios.Length > 1 Then
                cambios = cambios.Substring(0, cambios.Length - 2)
                cambios &= "." & vbNewLine
            End If

            'Caracteristicas
            For Each o_c As orden_caracteristica In .lst_OrdenCaracteristica
                ' Characteristics are reported only when removed, or when they have a non-blank
                ' state and their caracteristica_id is absent from the stored copy; changes to an
                ' existing characteristic produce no text.
                If o_c.EstadoFila = "D" Then
                    cambios &= "Se eliminó la característica " & o_c.Caracteristica.descripcion & "." & vbNewLine
                ElseIf o_c.EstadoFila <> "" AndAlso Not ordOriginal.lst_OrdenCaracteristica.Exists(Function(x) x.caracteristica_id = o_c.caracteristica_id) Then
                    cambios &= "Se agregó la característica " & o_c.Caracteristica.descripcion & "." & vbNewLine
                End If
            Next

            'ProductoStk
            For Each o_p_s As orden_producto_stk In .lst_OrdenProducto_stk
                If o_p_s.EstadoFila = "N" Then
                    cambios &= "Se agregó el producto " & o_p_s.v_ProdCodBar & " " & o_p_s.v_ProdDescripcion & "." & vbNewLine
                ElseIf o_p_s.EstadoFila = "D" Then
                    cambios &= "Se eliminó el producto " & o_p_s.v_ProdCodBar & " " & o_p_s.v_ProdDescripcion & "." & vbNewLine
                Else
                    ' The stored product is loaded by producto_id and its rubro, description,
                    ' brand and details are compared against the same fields of the order's stock
                    ' item.
                    Dim pa As New producto
                    Call pa.FillByproducto(o_p_s.Producto_stk.producto_id, Me.getConn)
                    If pa.StringRubro.Trim <> o_p_s.Producto_stk.StringRubro.Trim Then cambios &= "Se modificó el producto - Rubro: " & pa.StringRubro.Trim & " --> " & o_p_s.Producto_stk.StringRubro.Trim & "." & vbNewLine
                    If pa.descripcion.Trim <> o_p_s.Producto_stk.descripcion.Trim Then cambios &= "Se modificó el producto - Descripción: " & pa.descripcion.Trim & " --> " & o_p_s.Producto_stk.descripcion.Trim & "." & vbNewLine
                    If pa.v_Marca.Trim <> o_p_s.Producto_stk.v_Marca.Trim Then cambios &= "Se modificó el producto - Marca: " & pa.v_Marca.Trim & " --> " & o_p_s.Producto_stk.v_Marca.Trim & "." & vbNewLine
                    If pa.detalles.Trim <> o_p_s.Producto_stk.detalles.Trim Then cambios &= "Se modificó el producto - Detalle: " & pa.detalles.Trim & " --> " & o_p_s.Producto_stk.detalles.Trim & "." & vbNewLine
                End If
            Next

            'Trabajos
            For Each o_t As orden_trabajo In .lst_OrdenTrabajo
                If o_t.EstadoFila = "N" Then
                    cambios &= "Se agregó el trabajo " & o_t.vCodDescripcion & "." & vbNewLine
                ElseIf o_t.EstadoFila = "D" Then
                    cambios &= "Se eliminó el trabajo " & o_t.vCodDescripcion & "." & vbNewLine
                Else
                    Dim ordenTrabajoBase As New orden_trabajo
                    ' The stored trabajo row is read by id, and price, client bonus, cost,
                    ' workshop bonus and observation are compared with the edited row.
                    Call ordenTrabajoBase.FillByOrden_trabajo(o_t.id, Me.getConn)

                    If ordenTrabajoBase.precio_pactado <> o_t.precio_pactado Then cambios &= o_t.vCodDescripcion.Trim & " - Precio: " & ordenTrabajoBase.precio_pactado & " --> " & o_t.precio_pactado & "." & vbNewLine
                    If ordenTrabajoBase.vPromocionCliImp <> o_t.vPromocionCliImp Then cambios &= o_t.vCodDescripcion.Trim & " - Bonif cliente: " & ordenTrabajoBase.vPromocionCliImp & " --> " & o_t.vPromocionCliImp & "." & vbNewLine
                    If ordenTrabajoBase.costo_pactado <> o_t.costo_pactado Then cambios &= o_t.vCodDescripcion.Trim & " - Costo: " & ordenTrabajoBase.costo_pactado & " --> " & o_t.costo_pactado & "." & vbNewLine
                    If ordenTrabajoBase.vPromocionProvImp <> o_t.vPromocionProvImp Then cambios &= o_t.vCodDescripcion.Trim & " - Bonif taller: " & ordenTrabajoBase.vPromocionProvImp & " --> " & o_t.vPromocionProvImp & "." & vbNewLine
                    If ordenTrabajoBase.observacion <> o_t.observacion Then cambios &= o_t.vCodDescripcion.Trim & " - Observación: " & ordenTrabajoBase.observacion & " --> " & o_t.observacion & "." & vbNewLine

                End If
            Next

            'Materiales
            For Each o_m As orden_material In .lst_OrdenMaterial
                If o_m.EstadoFila = "N" Then
                    cambios &= "Se agregó el material " & o_m.v_material & "." & vbNewLine
                ElseIf o_m.EstadoFila = "D" Then
                    cambios &= "Se eliminó el material " & o_m.v_material & "." & vbNewLine
                Else
                    Dim ordenMaterialBase As New orden_material
                    Call ordenMaterialBase.FillByorden_material(o_m.id, Me.getConn)

                    ' These two lines write only "old --> new" for the material's importe and
                    ' costo, with no label; only the promotion line names the material.
                    If ordenMaterialBase.v_MaterialPerteneceImporte <> o_m.v_MaterialPerteneceImporte Then cambios &= ordenMaterialBase.v_MaterialPerteneceImporte & " --> " & o_m.v_MaterialPerteneceImporte & "." & vbNewLine
                    If ordenMaterialBase.v_MaterialPerteneceCosto <> o_m.v_MaterialPerteneceCosto Then cambios &= ordenMaterialBase.v_MaterialPerteneceCosto & " --> " & o_m.v_MaterialPerteneceCosto & "." & vbNewLine
                    If ordenMaterialBase.vPromocionImp <> o_m.vPromocionImp Then cambios &= o_m.v_material & ": " & ordenMaterialBase.vPromocionImp & " --> " & o_m.vPromocionImp & "." & vbNewLine

                End If
            Next

            'Fornituras
            For Each o_f As orden_fornitura In .lst_OrdenFornitura
                If o_f.EstadoFila = "N" Then
                    cambios &= "Se agregó la fornitura genérica " & o_f.v_ProdDescripcion & "." & vbNewLine
                ElseIf o_f.EstadoFila = "D" Then
                    cambios &= "Se eliminó la fornitura genérica " & o_f.v_ProdDescripcion & "." & vbNewLine
                Else
                    Dim of_r As New orden_fornitura
                    ' For fornituras, only the description and the promotion amount are compared.
                    Call of_r.FillByorden_fornitura(o_f.id, Me.getConn)
                    If of_r.v_ProdDescripcion <> o_f.v_ProdDescripcion Then cambios &= of_r.v_ProdDescripcion & " --> " & o_f.v_ProdDescripcion & "." & vbNewLine

                    If of_r.vPromocionImp <> o_f.vPromocionImp Then cambios &= o_f.v_ProdDescripcion & ": " & of_r.vPromocionImp & " --> " & o_f.vPromocionImp & "." & vbNewLine


                End If
            Next

        End With

        ' Trim drops the newline after the last entry, so a single change yields one line with no
        ' trailing break.
        Return cambios.Trim
    End Function

    ''' <summary>
    ''' Returns the Clone of each order product's stock item. AsignarFornituraReal passes this list
    ''' to DlgProducto_Stk. The function has no declared return type.
    ''' </summary>
    Public Function ArmarListaProdStk()
        Dim listaProductoStk As New List(Of producto_stk)
        For Each opStk As orden_producto_stk In Me.Orden.lst_OrdenProducto_stk
            listaProductoStk.Add(opStk.Producto_stk.Clone)
        Next
        Return listaProductoStk
    End Function

    ''' <summary>
    ''' Replaces the generic fornitura in OrdenFornitura with a real stock product. It checks
    ''' authorization and warns when the order is invoiced, then lets the user pick and confirm a
    ''' product and prices the new row. It may ask for a promotion, then marks the generic row "D"
    ''' and adds the new row to the order. With persistir, it saves a communication line and the
    ''' rows in one transaction; without it, the change stays in memory.
    ''' </summary>
    Public Sub AsignarFornituraReal(persistir As Boolean)
        Dim frmA As Form

        ' A delivered order needs a separate permission key. In both cases FrmAutorizar appears
        ' only when the user lacks the permission, and cancelling it ends the method with nothing
        ' changed.
        If Me.Orden.v_Estado = "ENTREGADA" Then
            Dim frmAutorizar = New FrmAutorizar(ClsVariablesSesion.Instancia, "ASIGNAR FORNITURA REAL ORDEN ENTREGADA", "")
            If Not usuario_autorizado.EstaAutorizado("ASIGNAR FORNITURA REAL ORDEN ENTREGADA", 0) Then
                If frmAutorizar.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
            End If
        Else
            Dim frmAutorizar = New FrmAutorizar(ClsVariablesSesion.Instancia, "ASIGNAR FORNITURA REAL", "")
            If Not usuario_autorizado.EstaAutorizado("ASIGNAR FORNITURA REAL", 0) Then
                If frmAutorizar.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
            End If
        End If

        If Me.Orden.facturada Then
            If MessageBox.Show("La orden ya fue facturada, por lo que podrá indicar la fornitura real pero el precio será el mismo que se cobró al cliente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information) <> DialogResult.OK Then
                Exit Sub
            End If
        End If


        ' The product dialog returns its choice as a List(Of producto_stk) in Tag, and only the
        ' first element is used.
        frmA = ClsPermisos.loadForm(New DlgProducto_Stk(True, False, "", "", True,
                                            Me.ArmarListaProdStk(),
                                            "VENTA", True, 0, ClsEnumerados.PermisoDeposito.Todos), True)
        frmA.MdiParent = Nothing
        If frmA.ShowDialog() = DialogResult.OK Then
            If Not frmA.Tag Is Nothing Then
                Dim prodStkNuevo As producto_stk = CType(frmA.Tag, List(Of producto_stk)).First
                ' With Yes/No buttons, anything other than No means Yes, so the swap goes ahead
                ' only on Yes.
                If MessageBox.Show("¿Confirma que desea cambiar " & Me.OrdenFornitura.v_ProdDescripcion & " por " & prodStkNuevo.v_ProductoDescripcion & "?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> DialogResult.No Then
                    Me.OrdenFornituraStk = Nothing
                    Dim precioOrdFor As Decimal = Me.OrdenFornitura.precio_pactado
                    With Me.OrdenFornituraStk
                        .Producto_stk = prodStkNuevo
                        .producto_stk_id = .Producto_stk.id
                        ' An invoiced order keeps the generic row's price, promotion line and
                        ' bonus, because the client was already charged. Otherwise the new
                        ' product's public price applies, and the old promotion is carried over
                        ' only when that price equals the old one. For example, 500 against 500
                        ' keeps the bonus; 650 against 500 carries nothing and leads to the
                        ' difference check below.
                        If Me.Orden.facturada Then
                            .precio_pactado = precioOrdFor
                            .promocion_linea_id = Me.OrdenFornitura.promocion_linea_id
                            .bonificacion = Me.OrdenFornitura.bonificacion
                        Else
                            .precio_pactado = prodStkNuevo.v_PrecioPublico
                            If .precio_pactado = precioOrdFor Then
                                .promocion_linea_id = Me.OrdenFornitura.promocion_linea_id
                                .bonificacion = Me.OrdenFornitura.bonificacion
                            End If
                        End If
                        .tipo = "FORNITURA"
                        .EstadoFila = "N"
                    End With

                    If Not Me.Orden.facturada Then
                        'REALIZO PROMOCION SI EL PRECIO NUEVO ES DIFERENTE AL ANTERIOR
                        Dim importedif As Decimal = Me.OrdenFornituraStk.vSubTotal - Me.OrdenFornitura.vSubTotal
                        If importedif <> 0 Then
                            MessageBox.Show("El precio de la fornitura seleccionada difiere en $" & importedif & " de la fornitura genérica. Indique el tipo de promoción a aplicar.", "Atención")

                            Dim frmAutorizar = New FrmAutorizar(ClsVariablesSesion.Instancia, "AGREGAR PROMOCION A FORNITURA", "")
                            If Not usuario_autorizado.EstaAutorizado("AGREGAR PROMOCION A FORNITURA", 0) Then
                                If frmAutorizar.ShowDialog() <> DialogResult.OK Then
                                    Exit Sub
                                End If
                            End If

                            Dim frmP As New Form
                            ' DlgPromocion receives the difference, the new subtotal and the
                            ' generic row's promotion line, and returns the chosen promotion_linea
                            ' in Tag.
                            frmP = ClsPermisos.loadForm(New DlgPromocion(ClsVariablesSesion.Instancia, "ORDEN CLIENTE", importedif, Me.OrdenFornituraStk.vSubTotal, Me.OrdenFornitura.PromocionLinea), True)
                            If frmP.ShowDialog = DialogResult.OK Then
                                With Me.OrdenFornituraStk
                                    .PromocionLinea = CType(frmP.Tag, promocion_linea)
                                    .promocion_linea_id = .PromocionLinea.id
                                    ' A PORCENTAJE promotion gives a bonus of precio * descuento /
                                    ' 100, so 650 at 10 gives 65; any other type uses descuento as
                                    ' a fixed amount.
                                    If .PromocionLinea.tipo = "PORCENTAJE" Then
                                        .bonificacion = .precio_pactado * .PromocionLinea.descuento / 100
                                    Else
                                        .bonificacion = .PromocionLinea.descuento
                                    End If
                                End With
                            Else
                                ' Cancelling the promotion exits before the generic row is marked
                                ' or the new row is added, so the order in memory is still as it
                                ' was.
                                Exit Sub
                            End If
                        End If
                    End If
                    ' From here on the in-memory order holds the swap, even if the save below
                    ' fails.
                    Dim estadoPrevio As String = Me.OrdenFornitura.EstadoFila
                    Me.OrdenFornitura.EstadoFila = "D"
                    Me.Orden.lst_OrdenProducto_stk.Add(Me.OrdenFornituraStk)

                    'PERSISTIR
                    Dim objComunicacion As New ClsComunicacion
                    If persistir Then
                        objComunicacion.Comunicacion_linea = Nothing

                        With objComunicacion.Comunicacion_linea
                            ' The new communication line hangs off the communication of the
                            ' order's last line, and that communication is marked "U" so it is
                            ' updated along with it.
                            .Comunicacion = Me.Orden.vUltimaLinea.Comunicacion_Linea.Comunicacion
                            .Comunicacion.EstadoFila = "U"
                            .comunicacion_id = .Comunicacion.id

                            .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                            .entidad_id = ClsVariablesSesion.Instancia.Usuario.id

                            .observaciones = "Asignación de fornituras a la Orden de Trabajo Nro. " & Me.Orden.nro_orden & ":" & vbNewLine
                            ' The description is built after the swap, so it lists the generic
                            ' fornitura as removed ("Se eliminó la fornitura genérica ...") and
                            ' the chosen stock item as added ("Se agregó el producto ...").
                            .observaciones &= Me.crearDescripcionDialogo()

                            ' The inner lookup finds the parent motive ORDEN DE TRABAJO, and the
                            ' outer one finds ASIGNACION DE FORNITURA under it.
                            .motivo_id = motivo.getMotivoId("ASIGNACION DE FORNITURA", motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "INTERNA")
                            ' Without a configured motive nothing is saved, and the swap above is
                            ' undone in memory.
                            If .motivo_id = 0 Then
                                Me.OrdenFornitura.EstadoFila = estadoPrevio
                                Me.Orden.lst_OrdenProducto_stk.Remove(Me.OrdenFornituraStk)
                                Exit Sub
                            End If
                        End With
                    End If
                    If persistir Then
                        Dim guardo As Boolean = False
                        ' The communication and the fornitura rows go in one transaction, so a
                        ' stock error in PersistirFornituraReal also undoes the communication.
                        Me.IniciarTrn()
                        Try
                            Call objComunicacion.PersistirComunicacion(0)
                            Call Me.PersistirFornituraReal()
                            Me.gettrn.Commit()
                            guardo = True
                        Catch ex As Exception
                            Me.gettrn.Rollback()
                            MessageBox.Show("Ha ocurrido un error al intentar guardar los datos." & vbNewLine & ex.Message)

                            ' After a rollback, the order's collections and the order itself are
                            ' dropped. The next read of Me.Orden gives a blank orden, so the
                            ' caller has to reload the order before using it again.
                            Me.Orden.lst_OrdenFornitura = Nothing
                            Me.Orden.lst_OrdenProducto_stk = Nothing
                            Me.Orden = Nothing
                        End Try
                        If guardo Then MessageBox.Show("Se han guardado los datos.")
                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs inside the caller's transaction. It deletes the generic fornitura when it is marked
    ''' "D", then inserts every product row in state "N". Each row must report stock, otherwise an
    ''' exception aborts the caller's transaction. Each inserted row gets a REUBICADO ingreso into
    ''' the order's deposit, attached to the newest order line, and on a delivered order also an
    ''' EGRESO.
    ''' </summary>
    Public Sub PersistirFornituraReal()
        If Me.OrdenFornitura.EstadoFila = "D" Then Call Me.OrdenFornitura.Delete(Me.getConn, Me.gettrn)
        For Each opStk As orden_producto_stk In Me.Orden.lst_OrdenProducto_stk.FindAll(Function(x) x.EstadoFila = "N").ToList
            If opStk.Producto_stk.isStock(0) Then
                opStk.orden_id = Me.Orden.id
                Call opStk.Insert(Me.getConn, Me.gettrn)

                ' Deposito and OrdenLinea are set before each insert because
                ' InsertarMovimientoOrden reads both; the newest line is chosen by fechahora, not
                ' by list position.
                Me.Deposito = Me.Orden.v_Deposito
                Me.OrdenLinea = Me.Orden.lst_OrdenLinea.OrderBy(Function(x) x.fechahora).Last
                Call Me.InsertarMovimientoOrden("REUBICADO", opStk, "INGRESO")
                If Me.Orden.v_Estado = "ENTREGADA" Then
                    Dim movEgreso As movimiento = Me.InsertarMovimientoOrden("EGRESO", opStk, "EGRESO")

                    ' The egreso receives IncrementarSegundos twice, where the REUBICADO ingreso
                    ' written just before received it once inside InsertarMovimientoOrden while
                    ' incrementoSegundos is 0.
                    Call movEgreso.IncrementarSegundos(Me.getConn, Me.gettrn)
                    Call movEgreso.IncrementarSegundos(Me.getConn, Me.gettrn)
                End If


            Else
                Throw New Exception("No se encuentra stock del producto " & opStk.Producto_stk.v_CodigoBarra & " " & opStk.Producto_stk.descripcion & ".")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes the stock movements of one order product against Me.OrdenLinea. REUBICADO writes two
    ''' rows: an egreso from the deposit of the product's last movement, then an ingreso into
    ''' Me.Deposito. It returns that object, which then holds the ingreso values. Any other estado
    ''' writes one row whose deposit comes from the last movement when efecto is EGRESO, and from
    ''' Me.Deposito otherwise.
    ''' </summary>
    Private Function InsertarMovimientoOrden(estado As String, prod As orden_producto_stk, Optional efecto As String = "INGRESO") As movimiento
        Dim propio As Boolean = False
        ' Movements are flagged propio for fornituras, for loan products, and for any product when
        ' the order's client is the session branch's own entity.
        If prod.tipo = "FORNITURA" OrElse prod.tipo = "PRODUCTO_PRESTAMO" OrElse Me.Orden.Cliente.entidad_id = modEntities.ClsVariablesSesion.Instancia.Sucursal.entidad_id Then propio = True

        ' The order line must already be saved; movements written before that would have no line
        ' to point to.
        If Me.OrdenLinea.id = 0 Then Throw New Exception("No se pudo identificar la Orden de Trabajo asociada a los Movimientos.")

        If estado = "REUBICADO" Then
            Dim prodStk As New producto_stk
            Dim movimUltimo As New movimiento
            Dim movimSalida As movimiento 'EGRESO
            With prodStk
                Call .FillByproducto_stk(prod.producto_stk_id, Me.getConn)
                ' The clone of the last movement provides only the stock id and the deposit the
                ' product is leaving.
                movimSalida = .vUltimoMovimiento.Clone

                With movimUltimo
                    .producto_stk_id = movimSalida.producto_stk_id
                    .movimiento_estado_id = movimiento_estado.getIdEstado("REUBICADO EGRESO", "EGRESO")
                    .Movimiento_estado = Nothing
                    .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                    .orden_linea_id = Me.OrdenLinea.id
                    .deposito_id = movimSalida.deposito_id
                    .propio = propio
                    .Insert(Me.getConn, Me.gettrn)
                    ' With a positive counter the egreso is shifted by it, and the ingreso below
                    ' one second more: with a counter of 2, 2 then 3 seconds.
                    If Me.incrementoSegundos > 0 Then
                        .fechahora = .fechahora.AddSeconds(Me.incrementoSegundos)
                        .Update(Me.getConn, Me.gettrn)
                    End If

                    ' The same movimiento object is inserted a second time after its estado,
                    ' deposit, user and propio flag are set for the ingreso.
                    .orden_linea_id = Me.OrdenLinea.id
                    .movimiento_estado_id = movimiento_estado.getIdEstado("REUBICADO INGRESO", "INGRESO")
                    .Movimiento_estado = Nothing
                    .deposito_id = Me.Deposito.id
                    .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                    .propio = propio
                    .Insert(Me.getConn, Me.gettrn)
                    ' With a positive counter the ingreso is pushed one more second by hand; with
                    ' a counter of 0, IncrementarSegundos is used instead.
                    If Me.incrementoSegundos > 0 Then
                        .fechahora = .fechahora.AddSeconds(1)
                        .Update(Me.getConn, Me.gettrn)
                    Else
                        .IncrementarSegundos(Me.getConn, Me.gettrn)
                    End If

                End With
            End With
            Return movimUltimo
        Else
            Dim mOrd As New movimiento
            With mOrd
                .orden_linea_id = Me.OrdenLinea.id
                .producto_stk_id = prod.producto_stk_id
                .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                .movimiento_estado_id = movimiento_estado.getIdEstado(estado, efecto)
                .fechahora = ClsMain.FechaHora

                ' An egreso leaves the deposit of the product's last movement, so lst_Movimiento
                ' is cleared just before vUltimoMovimiento is read; an ingreso goes into
                ' Me.Deposito, which must be set.
                If efecto = "EGRESO" Then
                    prod.Producto_stk.lst_Movimiento = Nothing
                    .deposito_id = prod.Producto_stk.vUltimoMovimiento.deposito_id
                Else
                    .deposito_id = Me.Deposito.id
                End If

                .propio = propio

                .Insert(Me.getConn, Me.gettrn)
                If Me.incrementoSegundos > 0 Then
                    .fechahora = .fechahora.AddSeconds(Me.incrementoSegundos)
                    .Update(Me.getConn, Me.gettrn)
                End If


            End With
            Return mOrd
        End If


    End Function

    ''' <summary>
    ''' Each of these wrappers builds its own ClsServicios and hands it the current order or the
    ''' given list. Single-order calls pass True for its save and characteristics flags, and the
    ''' Proveedor or Sucursal property supplies the taller or branch argument.
    ''' </summary>
    Public Sub OrdenALogistica()
        Dim S As New ClsServicios
        S.Orden = Me.Orden
        S.CambiarEstadoOrden("EN LOGISTICA", True, Nothing, Nothing, True)
    End Sub


    Public Sub OrdenesALogistica(lstOrden As List(Of orden))
        Dim S As New ClsServicios
        S.lst_Orden = lstOrden
        S.CambiarEstadoOrdenes("EN LOGISTICA", Nothing, Nothing)
    End Sub

    Public Sub OrdenAProveedor()
        Dim S As New ClsServicios
        S.Orden = Me.Orden
        S.CambiarEstadoOrden("ENVIADA", True, Me.Proveedor, Nothing, True)
    End Sub

    Public Function OrdenesAProveedor(lstOrden As List(Of orden)) As Boolean
        Dim S As New ClsServicios
        S.lst_Orden = lstOrden
        Return S.CambiarEstadoOrdenes("ENVIADA", Me.Proveedor, Nothing)
    End Function

    ''' <summary>
    ''' Unlike the other single-order wrappers, this one wraps the order in a list and goes through
    ''' the batch method.
    ''' </summary>
    Public Sub OrdenDeProveedor()
        Dim lstO As New List(Of orden)
        lstO.Add(Me.Orden)
        Me.OrdenesDeProveedor(lstO)
    End Sub

    Public Function OrdenesDeProveedor(lstOrden As List(Of orden)) As Boolean
        Dim S As New ClsServicios
        S.lst_Orden = lstOrden
        Return S.CambiarEstadoOrdenes("RECIBIDA", Me.Proveedor, Nothing)
    End Function

    Public Sub OrdenASucursal()
        Dim S As New ClsServicios
        S.Orden = Me.Orden
        S.CambiarEstadoOrden("ENVIADA", True, Nothing, Me.Sucursal, True)
    End Sub

    Public Sub OrdenesASucursal(lstOrden As List(Of orden))
        Dim S As New ClsServicios
        S.lst_Orden = lstOrden
        S.CambiarEstadoOrdenes("ENVIADA", Nothing, Me.Sucursal)
    End Sub

    Public Sub OrdenDeSucursal()
        Dim s As New ClsServicios
        s.Orden = Me.Orden
        s.CambiarEstadoOrden("RECIBIDA", True, Nothing, Me.Sucursal, True)
    End Sub

    Public Sub OrdenesDeSucursal(lstOrden As List(Of orden))
        Dim S As New ClsServicios
        S.lst_Orden = lstOrden
        S.CambiarEstadoOrdenes("RECIBIDA", Nothing, Me.Sucursal)
    End Sub

    Public Sub OrdenParaEntrega()
        Dim S As New ClsServicios
        S.Orden = Me.Orden
        S.CambiarEstadoOrden("LISTA PARA ENTREGA", True, Nothing, Nothing, True)
    End Sub

    ''' <summary>
    ''' After the batch change, the notification mails for the same orders are sent through
    ''' ClsServicios.
    ''' </summary>
    Public Sub OrdenesParaEntrega(lstOrden As List(Of orden))
        Dim S As New ClsServicios
        S.lst_Orden = lstOrden
        S.CambiarEstadoOrdenes("LISTA PARA ENTREGA", Nothing, Nothing)

        'ENVIAR MAILS
        ClsServicios.EnviarMailsOrdenLista(lstOrden)
    End Sub

    ''' <summary>
    ''' Checks whether the order can become LISTA PARA ENTREGA and shows a message for the first
    ''' failing rule. A trabajo marked REEMPLAZARSE blocks, and so does a PRECIO MODIFICABLE trabajo
    ''' with price 0. A COSTO MODIFICABLE trabajo with cost 0 may be accepted with authorization.
    ''' Work or materials without a workshop block unless previoEnvio is set. Any generic fornitura
    ''' blocks, and so does an unfinished pending-state characteristic.
    ''' </summary>
    Public Function OrdenListaParaEntrega(Optional previoEnvio As Boolean = False, Optional yaFueAutorizado As Boolean = False) As Boolean
        If Me.Orden.lst_OrdenTrabajo.Exists(Function(x) x.Trabajo_precio.marca.ToUpper.Contains("REEMPLAZARSE")) Then
            MessageBox.Show("La orden posee trabajos que deben ser reemplazados antes de enviarse a Listas.", "Atención")
            Return False
        ElseIf Me.Orden.lst_OrdenTrabajo.Exists(Function(x) x.Trabajo_precio.marca.ToUpper.Contains("PRECIO MODIFICABLE") And x.precio_pactado = 0) Then
            MessageBox.Show("La orden posee trabajos sin el precio definido.", "Atención")
            Return False
        ElseIf Me.Orden.lst_OrdenTrabajo.Exists(Function(x) x.Trabajo_precio.marca.ToUpper.Contains("COSTO MODIFICABLE") And x.costo_pactado = 0) AndAlso Not yaFueAutorizado Then
            If MessageBox.Show("La orden posee trabajos sin el costo definido. ¿Desea continuar de todos modos?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                'AUTORIZACION para continuar de todos modos 
                Dim frmAutorizar = New FrmAutorizar(ClsVariablesSesion.Instancia, "ORDEN LISTA SIN COSTO", "")
                If Not usuario_autorizado.EstaAutorizado("ORDEN LISTA SIN COSTO", 0) Then
                    If frmAutorizar.ShowDialog() <> DialogResult.OK Then
                        Return False
                    End If
                End If
            Else : Return False
            End If
        End If

        ' A trabajo or material counts as assigned to a workshop once it has at least one
        ' orden_extraordinaria.
        If Not previoEnvio AndAlso Me.Orden.lst_OrdenTrabajo.Exists(Function(x) x.lstOrdenExtraordinaria.Count = 0) Then
            MessageBox.Show("La orden posee trabajos sin asignar a un taller.", "Atención")
            Return False
        ElseIf Not previoEnvio AndAlso Me.Orden.lst_OrdenMaterial.Exists(Function(x) x.lstOrdenExtraordinaria.Count = 0) Then
            MessageBox.Show("La orden posee materiales sin asignar a un taller", "Atención")
            Return False
        ElseIf Me.Orden.lst_OrdenFornitura.Count > 0 Then
            MessageBox.Show("Faltan asignarle fornituras reales a la orden.", "Atención")
            Return False
        ElseIf Me.Orden.lst_OrdenCaracteristica.Exists(Function(x) x.Caracteristica.tipo = "ESTADO ORDEN PENDIENTE" And x.usuario_fin_id = 0) Then
            MessageBox.Show("La orden posee estados pendientes.", "Atención")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs the quick path inside the caller's transaction and signals failure by throwing. It
    ''' flags the order and saves it. With a provider, it records ENVIADA and RECIBIDA, each on a
    ''' new order line with workshop assignments for every unassigned trabajo and material. It then
    ''' records LISTA PARA ENTREGA.
    ''' </summary>
    Public Sub ServicioAgil(Optional proveedor As proveedor = Nothing)
        'MARCA AGIL
        Me.Orden.vAdicServicioAgil = True
        Call Me.Orden.Update(Me.getConn, Me.gettrn)
        Me.incrementoSegundos = 0

        Dim estado As String
        Dim lstDep As List(Of deposito)
        'ENVIADA y RECIBIDA 
        If proveedor IsNot Nothing Then
            Dim ol As New orden_linea
            ol.EstadoFila = "N"
            Me.Orden.lst_OrdenLinea.Add(ol)
            ' These lists remember which items were unassigned before ENVIADA. After that step
            ' every item has an assignment, so the FindAll used here would return nothing when the
            ' RECIBIDA line is built.
            Dim lstTr As New List(Of orden_trabajo)
            Dim lstMat As New List(Of orden_material)

            ' Only items with no assignment at all get one; items already sent to a workshop keep
            ' theirs.
            For Each ot As orden_trabajo In Me.Orden.lst_OrdenTrabajo.FindAll(Function(x) x.lstOrdenExtraordinaria.Count = 0)
                Dim oe As New orden_extraordinaria
                oe.orden_trabajo_id = ot.id
                oe.Orden_linea = ol
                ot.lstOrdenExtraordinaria.Add(oe)
                ol.lst_orden_extraordinaria.Add(oe)
                lstTr.Add(ot)

            Next
            For Each om As orden_material In Me.Orden.lst_OrdenMaterial.FindAll(Function(x) x.lstOrdenExtraordinaria.Count = 0)
                Dim oe As New orden_extraordinaria
                oe.orden_material_id = om.id
                oe.Orden_linea = ol
                om.lstOrdenExtraordinaria.Add(oe)
                ol.lst_orden_extraordinaria.Add(oe)
                lstMat.Add(om)
            Next

            estado = "ENVIADA"
            ' For ENVIADA, the deposits come from the provider's entity. For a non-LISTA state
            ' DepositoPorDefecto returns the first one, and when none is found v_DepositoId keeps
            ' its earlier value.
            lstDep = Me.DepositosSegunEstado(estado, proveedor.Entidad)
            Me.Orden.v_Deposito = Me.DepositoPorDefecto(estado, lstDep)
            If Me.Orden.v_Deposito IsNot Nothing Then Me.Orden.v_DepositoId = Me.Orden.v_Deposito.id

            ' guardar False keeps everything in the caller's transaction. agregarCaracteristicas
            ' False means no RECIBIDA quality-control characteristic is added on this path.
            Call Me.CambiarEstadoOrden(estado, False, proveedor, Nothing, False)

            incrementoSegundos += 2

            Dim olt As New orden_linea
            olt.EstadoFila = "N"
            Me.Orden.lst_OrdenLinea.Add(olt)

            For Each ot As orden_trabajo In lstTr
                Dim oe As New orden_extraordinaria
                oe.orden_trabajo_id = ot.id
                oe.Orden_linea = olt
                ot.lstOrdenExtraordinaria.Add(oe)
                olt.lst_orden_extraordinaria.Add(oe)
            Next
            For Each om As orden_material In lstMat
                Dim oe As New orden_extraordinaria
                oe.orden_material_id = om.id
                oe.Orden_linea = olt
                om.lstOrdenExtraordinaria.Add(oe)
                olt.lst_orden_extraordinaria.Add(oe)
            Next

            estado = "RECIBIDA"
            lstDep = Me.DepositosSegunEstado(estado, proveedor.Entidad)
            Me.Orden.v_Deposito = Me.DepositoPorDefecto(estado, lstDep)
            If Me.Orden.v_Deposito IsNot Nothing Then Me.Orden.v_DepositoId = Me.Orden.v_Deposito.id

            Call Me.CambiarEstadoOrden(estado, False, proveedor, Nothing, False)
            incrementoSegundos += 1

        End If

        estado = "LISTA PARA ENTREGA"
        lstDep = Me.DepositosSegunEstado(estado, Nothing)
        Me.Orden.v_Deposito = Me.DepositoPorDefecto(estado, lstDep)
        If Me.Orden.v_Deposito IsNot Nothing Then Me.Orden.v_DepositoId = Me.Orden.v_Deposito.id

        ' previoEnvio False demands that every trabajo and material has a workshop assignment at
        ' this point, while yaFueAutorizado True skips the zero-cost question.
        If Not Me.OrdenListaParaEntrega(False, True) Then
            ' Only the in-memory flag is reset. The Update above already ran in the transaction,
            ' and the thrown exception lets the caller roll it back.
            Me.Orden.vAdicServicioAgil = False
            Throw New Exception("Modifique los datos e intente nuevamente.")
        Else
            Call Me.CambiarEstadoOrden(estado, False, Nothing, Nothing, True)
            incrementoSegundos = 0

        End If

    End Sub
    ''' <summary>
    ''' For ENVIADA, returns the deposits of the entity's provider relations; when there are none it
    ''' shows a message and returns an empty list. For ENTREGADA, it returns Nothing. For any other
    ''' state, it reads the branch parameter "Sector Orden &lt;state&gt;" (for example "Sector Orden
    ''' LISTA PARA ENTREGA") and returns the branch deposits with that sector_id. A non-numeric or
    ''' zero value shows a message and returns Nothing.
    ''' </summary>
    Public Function DepositosSegunEstado(nuevoEstado As String, Optional entidad As entidad = Nothing) As List(Of deposito)
        Try
            If nuevoEstado = "ENVIADA" Then
                Dim lstDeposito As New List(Of deposito)
                Dim lstDepEntidad As New List(Of deposito_entidad)

                lstDepEntidad = entidad.vLstDepositoEntidadProv(True, True)
                If lstDepEntidad.Count = 0 Then
                    MessageBox.Show("No se encontraron depósitos para la entidad.")
                Else : lstDeposito = lstDepEntidad.Select(Function(de) de.Deposito).ToList
                End If

                Return lstDeposito

            ElseIf nuevoEstado <> "ENTREGADA" Then
                Dim nombreParametro As String = "Sector Orden " & nuevoEstado.Trim
                Dim sector As String = parametro.GetValor(nombreParametro, "0", "", ClsVariablesSesion.Instancia.Sucursal.id)
                If IsNumeric(sector) AndAlso sector > 0 Then
                    Return ClsEnumerados.Instancia.lst_DepositoSucursal.Where(Function(d) d.sector_id = sector).ToList
                Else
                    Throw New Exception("No está configurado el parámetro " & nombreParametro & " para esta sucursal.")
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' For LISTA PARA ENTREGA, the candidates are the deposits whose nro_deposito equals the last
    ''' character of nro_orden. Among them, the first whose name contains the root rubro description
    ''' of the order's PRODUCTO_STK item wins, and otherwise the first candidate. For example, order
    ''' "A1237" takes deposits numbered 7 and prefers one named with the product's rubro. Errors are
    ''' ignored and the method falls back to the first deposit of the list.
    ''' </summary>
    Public Function DepositoPorDefecto(nuevoEstado As String, listaDep As List(Of deposito)) As deposito
        Try
            If nuevoEstado = "LISTA PARA ENTREGA" Then
                Dim depLista As List(Of deposito) = listaDep.Where(Function(d) d.nro_deposito = Orden.nro_orden.Substring(Orden.nro_orden.Length - 1, 1)).ToList

                If depLista.Count > 0 Then
                    Dim sector As String = Me.Orden.lst_OrdenProducto_stk.Find(Function(x) x.tipo = "PRODUCTO_STK").Producto_stk.Rubro.vRaiz.descripcion

                    Dim depSector = depLista.Find(Function(d) d.nombre.ToUpper.Contains(sector.ToUpper))
                    If depSector IsNot Nothing Then
                        Return depSector
                    Else
                        Return depLista.First
                    End If
                End If

            End If
        Catch ex As Exception

        End Try

        ' This fallback requires at least one deposit; Enumerable.First throws on an empty list.
        Return listaDep.First
    End Function

    ''' <summary>
    ''' Saves and changes the state of every order in lstOrden inside a single transaction. Each
    ''' order becomes Me.Orden, is written by PersistirOrden, and is moved by CambiarEstadoOrden
    ''' without its own commit. Any exception rolls back the whole batch and returns False.
    ''' </summary>
    Public Function CambiarEstadoOrdenes(nuevoEstado As String, Optional taller As proveedor = Nothing, Optional sucurs As sucursal = Nothing) As Boolean
        Dim guardo = False

        Dim ObjComunic As New ClsComunicacion(ClsVariablesSesion.Instancia)

        Me.IniciarTrn()
        Try
            For Each ordenT As orden In Me.lstOrden
                Me.Orden = ordenT
                Me.PersistirOrden(False)
                ' Because nroEnvio and nroRecepcion are cached on this instance, every order in
                ' the batch gets the same comprobante number, and getEnvios later groups them into
                ' one shipment row by that number.
                Me.CambiarEstadoOrden(nuevoEstado, False, taller, sucurs, True)
            Next

            Me.gettrn.Commit()
            guardo = True
        Catch ex As Exception
            Me.gettrn.Rollback()
            MessageBox.Show("Ha ocurrido un error." & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        If guardo Then
            MessageBox.Show("Las órdenes se han colocado en estado " & nuevoEstado.ToUpper & ".", "¡Exito!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Records a state change for the current order. It writes a communication line on the order's
    ''' communication and fills and saves the order line marked "N". It picks the deposit and writes
    ''' movements for every non-loan product, then adds the characteristics tied to the state. With
    ''' guardar it runs in its own transaction and reports errors in a message; without it, it
    ''' rethrows for the caller.
    ''' </summary>
    Public Sub CambiarEstadoOrden(nuevoEstado As String, guardar As Boolean, Optional taller As proveedor = Nothing, Optional sucurs As sucursal = Nothing, Optional agregarCaracteristicas As Boolean = True)
        Dim ObjComunic As New ClsComunicacion(ClsVariablesSesion.Instancia)

        If guardar Then Call Me.IniciarTrn()
        Dim guardo = False
        Try
            ObjComunic.Comunicacion_linea = New comunicacion_linea
            With ObjComunic.Comunicacion_linea
                ' The communication is taken from the first order line, so the order needs at
                ' least one line.
                .Comunicacion = Me.Orden.lst_OrdenLinea.First.Comunicacion_Linea.Comunicacion
                .comunicacion_id = .Comunicacion.id

                .observaciones = "Orden de Trabajo Nro.: " & Me.Orden.nro_orden & " " & nuevoEstado
                ' The observation names the destination or origin. ENVIADA and RECIBIDA without a
                ' taller read the branch name, so one of taller or sucurs must be given for those
                ' states.
                If nuevoEstado = "ENVIADA" Then
                    If taller IsNot Nothing Then
                        .observaciones &= " a " & taller.fnombre
                    Else
                        .observaciones &= " a Sucursal " & sucurs.nombre
                    End If
                ElseIf nuevoEstado = "RECIBIDA" Then
                    If taller IsNot Nothing Then
                        .observaciones &= " de " & taller.fnombre
                    Else
                        .observaciones &= " en Sucursal " & sucurs.nombre
                    End If
                End If

                ' The communication entity is the workshop, then the branch, and otherwise the
                ' order's client.
                If taller IsNot Nothing Then
                    .entidad_id = taller.entidad_id
                ElseIf sucurs IsNot Nothing Then
                    .entidad_id = sucurs.entidad_id
                Else
                    .entidad_id = Me.Orden.Cliente.entidad_id
                End If

                .motivo_id = ObjComunic.getMotivoId("ORDEN " & nuevoEstado.ToUpper, "ORDEN DE TRABAJO")
                ' When no motive matches "ORDEN <state>", the method returns without saving and
                ' without an error, and a caller using guardar False carries on as if the state
                ' had changed.
                If .motivo_id = 0 Then
                    If guardar Then Me.gettrn.Rollback()
                    Exit Sub
                End If

                .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                .valoracion = ClsEnumerados.Instancia.lst_Valoracion_Com_Linea.Last

                .Comunicacion.EstadoFila = "U"
                .EstadoFila = "N"
            End With

            ' The counter is passed so the communication time moves with the line's time on the
            ' multi-step ServicioAgil path.
            ObjComunic.PersistirComunicacion(Me.incrementoSegundos)


            ' The line to fill is the one whose EstadoFila is "N", which the caller must have
            ' added to the order's line list.
            Me.OrdenLinea = Me.Orden.lst_OrdenLinea.Find(Function(x) x.EstadoFila = "N")
            With Me.OrdenLinea
                .comunicacion_linea_id = ObjComunic.Comunicacion_linea.id
                If taller IsNot Nothing Then .proveedor_id = taller.id
                If sucurs IsNot Nothing Then
                    .sucursal_id = sucurs.id
                Else : .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                End If

                If nuevoEstado.Contains("ENVIADA") Then
                    ' Envío and recepción numbers come from the cached properties, so the
                    ' sucursal_id passed here matters only when no number has been fetched yet on
                    ' this instance.
                    .nro_comprobante = Me.nroEnvio(.sucursal_id)
                ElseIf nuevoEstado.Contains("RECIBIDA") Then
                    .nro_comprobante = Me.nroRecepcion
                End If
            End With

            Call Me.PersistirLineaOrden(nuevoEstado)
            ' ENVIADA A SUCURSAL takes the envío number because it contains ENVIADA, then
            ' PersistirLineaOrden runs a second time on the same line object with the branch id
            ' and estado ENVIADA, so sucurs is required for this state.
            If nuevoEstado = "ENVIADA A SUCURSAL" Then
                OrdenLinea.sucursal_id = sucurs.id
                Call Me.PersistirLineaOrden("ENVIADA")
            End If

            'DEPOSITO
            If nuevoEstado <> "ENTREGADA" AndAlso nuevoEstado <> "LISTA PARA ENTREGA" AndAlso Me.Orden.v_DepositoId > 0 Then
                Me.Deposito = New deposito
                Call Me.Deposito.FillBydeposito(Me.Orden.v_DepositoId, Me.getConn)
            ElseIf nuevoEstado = "LISTA PARA ENTREGA" Then
                Dim lstDep As New List(Of deposito)
                lstDep = Me.DepositosSegunEstado(nuevoEstado, Me.Entidad)

                Dim dep As New deposito
                ' With an empty list the preselected id is that of a blank deposito, since
                ' DepositoPorDefecto is called only when there is something to choose.
                If lstDep.Count > 0 Then dep = Me.DepositoPorDefecto(nuevoEstado, lstDep)

                Dim frm As New Form
                frm = ClsPermisos.loadForm(New FrmIngresar("Indique el depósito para la orden:", "Depósito", lstDep, "id", "v_NroNombre", dep.id), True)

                If frm.ShowDialog = DialogResult.OK Then
                    Me.Deposito = CType(frm.Tag, deposito)
                Else
                    Throw New Exception("No se indicó el depósito.")
                End If
            End If

            ' Loan products are skipped here; PersistirOrden and ReingresarProductoPrestamo handle
            ' their movements.
            For Each OrdPStk As orden_producto_stk In Me.Orden.lst_OrdenProducto_stk.FindAll(Function(x) x.tipo <> "PRODUCTO_PRESTAMO")
                If nuevoEstado = "ENTREGADA" Then
                    ' On delivery, an own stock product goes back to the deposit of its newest
                    ' movement from another order, meaning where it stood before this order,
                    ' through a REUBICADO pair. Any other product gets an EGRESO-state movement
                    ' with efecto INGRESO into the deposit of its last movement.
                    If OrdPStk.tipo = "PRODUCTO_STK" And OrdPStk.Producto_stk.vUltimoMovimiento.propio Then
                        For Each movim As movimiento In OrdPStk.Producto_stk.lst_Movimiento.OrderByDescending(Function(x) x.fechahora) 'Productos_stk
                            If movim.Orden_linea.orden_id <> Me.Orden.id Then
                                Me.Deposito = movim.Deposito
                                Exit For
                            End If
                        Next
                        ' The REUBICADO branch of InsertarMovimientoOrden does not read efecto, so
                        ' the empty string has no effect.
                        Call Me.InsertarMovimientoOrden("REUBICADO", OrdPStk, "")

                    Else
                        Me.Deposito = OrdPStk.Producto_stk.vUltimoMovimiento.Deposito
                        Call Me.InsertarMovimientoOrden("EGRESO", OrdPStk, "INGRESO") 'EGRESO PARA CLIENTE
                    End If
                ElseIf nuevoEstado = "ENVIADA" And sucurs IsNot Nothing Then
                    Me.Deposito = OrdPStk.Producto_stk.vUltimoMovimiento.Deposito
                    ' A shipment to a branch writes an egreso from the deposit of the product's
                    ' last movement.
                    Call Me.InsertarMovimientoOrden("EGRESO", OrdPStk, "EGRESO") 'EGRESO PARA SUCURSAL
                ElseIf nuevoEstado = "RECIBIDA" And sucurs IsNot Nothing Then
                    ' Receiving from a branch writes RECIBIDO into Me.Deposito, which was loaded
                    ' from the order's v_DepositoId above.
                    Call Me.InsertarMovimientoOrden("RECIBIDO", OrdPStk, "INGRESO") 'INGRESO PARA SUCURSAL
                Else
                    ' Every other case, including workshop shipments and LISTA PARA ENTREGA, moves
                    ' the product into Me.Deposito through a REUBICADO pair.
                    Call Me.InsertarMovimientoOrden("REUBICADO", OrdPStk, "INGRESO") 'POR ABAJO GENERA INGRESO DE REUBICACION
                End If
            Next

            If agregarCaracteristicas Then Me.AgregarCaracteristicaPorCambioEstado(nuevoEstado)

            If guardar Then
                Me.gettrn.Commit()
                guardo = True
            End If
        Catch ex As Exception
            If guardar Then
                Me.gettrn.Rollback()
                MessageBox.Show("Ha ocurrido un error al intentar guardar la orden." & vbNewLine & "Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Only the message is kept, so the caller's Catch sees a plain Exception and can
                ' roll back its own transaction.
                Throw New Exception(ex.Message)
            End If
        End Try

        If guardo Then
            MessageBox.Show("La orden se ha colocado en estado " & nuevoEstado.ToUpper & ".", "¡Exito!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
        ' The cached lines are dropped on success and on handled failure. The early exit when no
        ' motive matches and the rethrow path both leave before this point.
        Me.Orden.lst_OrdenLinea = Nothing

    End Sub

    ''' <summary>
    ''' Writes the current order and its child collections inside the caller's transaction,
    ''' following each row's EstadoFila: "N" inserts, "U" updates, "D" deletes. A new order also
    ''' gets its INGRESADA line at the session branch. Any failure is rethrown as a plain Exception
    ''' that keeps only the message.
    ''' </summary>
    Public Sub PersistirOrden(Optional crearTareaCliente As Boolean = False)
        Try
            ' A new order needs OrdenLinea prepared by the caller; the lazy getter otherwise
            ' supplies an empty line that is saved as INGRESADA.
            If Me.Orden.EstadoFila = "N" Then
                Me.Orden.Insert(Me.getConn, Me.gettrn)

                Me.OrdenLinea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                Call Me.PersistirLineaOrden("INGRESADA")
            ElseIf Me.Orden.EstadoFila = "U" Then
                Me.Orden.Update(Me.getConn, Me.gettrn)

                ' For an updated order, the newest line becomes OrdenLinea so that any movement
                ' written below attaches to it.
                Me.OrdenLinea = Me.Orden.vUltimaLinea
            End If

            For Each ordCar As orden_caracteristica In Me.Orden.lst_OrdenCaracteristica
                If ordCar.EstadoFila = "D" Then
                    Call ordCar.Delete(Me.getConn, Me.gettrn)
                ElseIf ordCar.EstadoFila <> Nothing Then
                    ordCar.orden_id = Me.Orden.id
                    Call ordCar.InsertUpdate(Me.getConn, Me.gettrn)
                End If
            Next

            For Each ordPStk As orden_producto_stk In Me.Orden.lst_OrdenProducto_stk
                With ordPStk
                    Select Case ordPStk.EstadoFila
                        Case "N"
                            .orden_id = Me.Orden.id
                            'Cargar partida 
                            If .producto_stk_id = 0 Then
                                .Producto.setAdicional("pertenece", "CLIENTE")
                                .Producto_stk.producto_id = .Producto_stk.Producto.Insert(Me.getConn, Me.gettrn)
                                .producto_stk_id = .Producto_stk.Insert(Me.getConn, Me.gettrn)

                                For Each propP As propiedad_producto In .Producto_stk.Producto.lst_PropiedadProducto
                                    propP.producto_id = .Producto_stk.producto_id
                                    Call propP.Insert(Me.getConn, Me.gettrn)
                                Next
                            Else
                                'Validar que el stock del prod tenga stock.
                                If Me.Orden.Cliente.entidad_id = ClsVariablesSesion.Instancia.Sucursal.entidad_id Then
                                    If Not .Producto_stk.isStock(.Producto_stk.vUltimoDeposito) Then
                                        Throw New Exception("El producto " & .Producto_stk.descripcion & " Cod: " & .Producto_stk.cod_bar & " ha sido movido del déposito " & .Producto_stk.vUltimoDeposito.nombre & " y no hay mas stock en este depósito. Por favor verifique nuevamente la disponibilidad. ")
                                    End If
                                End If

                                'Modif partida si tiene cambios
                                If .Producto_stk.EstadoFila = "U" Then .Producto_stk.Update(Me.getConn, Me.gettrn)
                                ' The product's stored properties are all deleted and the
                                ' in-memory set is written again, so properties removed in the UI
                                ' disappear too.
                                Dim lstPPOrigen As List(Of propiedad_producto) = propiedad_producto.FillListByProducto(.Producto_stk.producto_id, Me.getConn)
                                For Each ppOrig As propiedad_producto In lstPPOrigen
                                    Call ppOrig.Delete(Me.getConn, Me.gettrn)
                                Next
                                For Each propP As propiedad_producto In .Producto_stk.Producto.lst_PropiedadProducto
                                    propP.producto_id = .Producto_stk.producto_id
                                    Call propP.InsertUpdate(Me.getConn, Me.gettrn)
                                Next
                            End If

                            'Cargar Propiedades Stk
                            For Each PropStk As propiedad_producto_stk In .Producto_stk.v_lst_UltimasPropiedadesProducto_stk
                                If PropStk.propiedad_id = 0 Then
                                    PropStk.propiedad_id = PropStk.Propiedad.Insert(Me.getConn, Me.gettrn)

                                    For Each PropValor As propiedad_valor In PropStk.Propiedad.lst_PropiedadValor
                                        If PropValor.id = 0 Then
                                            PropValor.propiedad_id = PropStk.propiedad_id
                                            Call PropValor.Insert(Me.getConn, Me.gettrn)
                                        End If
                                    Next
                                End If

                                PropStk.producto_stk_id = .Producto_stk.id
                                PropStk.fecha_hora = Me.Orden.fecha_hora
                                Call PropStk.Insert(Me.getConn, Me.gettrn)
                            Next

                            'MOVIMIENTO 
                            If .tipo = "PRODUCTO_PRESTAMO" Then
                                Call Me.InsertarMovimientoOrden("EGRESO POR PRESTAMO", ordPStk, "EGRESO")
                            Else
                                If .Producto_stk.lst_Movimiento.Count > 0 AndAlso .Producto_stk.vUltimoMovimiento.propio Then
                                    Call Me.InsertarMovimientoOrden("REUBICADO", ordPStk, "INGRESO")
                                Else
                                    Call Me.InsertarMovimientoOrden("INGRESO", ordPStk, "INGRESO")
                                End If

                            End If

                            ' The order-product row itself is inserted only after its stock rows
                            ' and movements succeed.
                            Call .Insert(Me.getConn, Me.gettrn)
                        Case "U"
                            .Producto_stk.Producto.Update(Me.getConn, Me.gettrn)


                            .Producto_stk.Update(Me.getConn, Me.gettrn)
                            ' While the order is still INGRESADA, a change of Deposito compared
                            ' with the last movement's deposit writes a REUBICADO pair to move the
                            ' item.
                            If .tipo <> "PRODUCTO_PRESTAMO" AndAlso Me.Orden.v_Estado = "INGRESADA" AndAlso Me.Deposito.id <> .Producto_stk.lst_Movimiento.Last.deposito_id Then
                                Call Me.InsertarMovimientoOrden("REUBICADO", ordPStk, "INGRESO") 'CAMBIO DE DEPOSITO
                            End If

                            For Each PP As propiedad_producto In propiedad_producto.FillListByProducto(.Producto_stk.producto_id, Me.getConn)
                                Call PP.Delete(Me.getConn, Me.gettrn)
                            Next
                            For Each PPStk As propiedad_producto In .Producto_stk.Producto.lst_PropiedadProducto
                                PPStk.producto_id = .Producto_stk.producto_id
                                Call PPStk.Insert(Me.getConn, Me.gettrn)
                            Next

                            Dim prodStk As New producto_stk
                            Call prodStk.FillByproducto_stk(.producto_stk_id, Me.getConn)
                            prodStk.DatosFromProducto()

                            ' The stored latest stock properties are copied into a new list before
                            ' they are deleted, so they can still be looked up when deciding each
                            ' row's timestamp.
                            Dim lstPropStkBD As New List(Of propiedad_producto_stk)(prodStk.v_lst_UltimasPropiedadesProducto_stk)
                            For Each propStkLast As propiedad_producto_stk In lstPropStkBD
                                Call propStkLast.Delete(Me.getConn, Me.gettrn)
                            Next

                            For Each PPStk As propiedad_producto_stk In .Producto_stk.v_lst_UltimasPropiedadesProducto_stk
                                If PPStk.propiedad_id = 0 Then
                                    PPStk.propiedad_id = PPStk.Propiedad.Insert(Me.getConn, Me.gettrn)

                                    For Each PropValor As propiedad_valor In PPStk.Propiedad.lst_PropiedadValor
                                        If PropValor.id = 0 Then
                                            PropValor.propiedad_id = PPStk.propiedad_id
                                            Call PropValor.Insert(Me.getConn, Me.gettrn)
                                        End If
                                    Next
                                End If
                                PPStk.producto_stk_id = .Producto_stk.id

                                ' The stored row is looked up among those read before the delete.
                                Dim PropStKOrig As propiedad_producto_stk = If(lstPropStkBD.Find(Function(x) x.propiedad_id = PPStk.propiedad_id AndAlso x.fecha_hora = PPStk.fecha_hora), New propiedad_producto_stk)

                                ' A row keeps its timestamp unless it has none or its value
                                ' differs from the stored row with the same property and time. For
                                ' example, "Oro" edited to "Plata" is re-stamped with now, an
                                ' unchanged "Oro" is reinserted with its old time, and a new
                                ' property keeps its time unless that time is the default.
                                If PPStk.fecha_hora = dbCOLUMNS.getDefaultValue(PPStk.fecha_hora.GetType) OrElse
                                    (PropStKOrig.propiedad_id > 0 AndAlso PropStKOrig.valor <> PPStk.valor) Then
                                    PPStk.fecha_hora = ClsMain.FechaHora
                                End If

                                Call PPStk.Insert(Me.getConn, Me.gettrn)
                            Next

                            Call .Update(Me.getConn, Me.gettrn)

                        Case "D"
                            Call .Delete(Me.getConn, Me.gettrn)

                            ' Deleting an order product also removes the movements of that stock
                            ' item written by this order's lines.
                            For Each MovSt As movimiento In .Producto_stk.lst_Movimiento.FindAll(Function(x) x.Orden_linea.orden_id = Me.Orden.id)
                                Call MovSt.Delete(Me.getConn, Me.gettrn)
                            Next

                    End Select
                End With
            Next

            For Each ordMat As orden_material In Me.Orden.lst_OrdenMaterial
                With ordMat
                    Select Case .EstadoFila
                        Case "N"
                            .orden_id = Me.Orden.id
                            Call .Insert(Me.getConn, Me.gettrn)
                        Case "U"
                            Call .Update(Me.getConn, Me.gettrn)
                        Case "D"
                            ' Workshop assignments of a deleted material or trabajo are removed
                            ' before the row itself.
                            For Each ordExt As orden_extraordinaria In Me.Orden.v_lstOrdenExtraordinaria.FindAll(Function(x) x.orden_material_id = ordMat.id)
                                Call ordExt.Delete(Me.getConn, Me.gettrn)
                            Next

                            Call .Delete(Me.getConn, Me.gettrn)
                    End Select
                End With
            Next

            For Each ordTrab As orden_trabajo In Me.Orden.lst_OrdenTrabajo
                Select Case ordTrab.EstadoFila
                    Case "N"
                        ordTrab.orden_id = Me.Orden.id
                        Call ordTrab.Insert(Me.getConn, Me.gettrn)

                        ' A new trabajo is inserted first, so its assignments can take the new id.
                        For Each ordExt As orden_extraordinaria In ordTrab.lstOrdenExtraordinaria
                            ordExt.orden_trabajo_id = ordTrab.id

                            Call ordExt.InsertUpdate(Me.getConn, Me.gettrn)
                        Next
                    Case "U"
                        Call ordTrab.Update(Me.getConn, Me.gettrn)
                    Case "D"
                        For Each ordExt As orden_extraordinaria In Me.Orden.v_lstOrdenExtraordinaria.FindAll(Function(x) x.orden_trabajo_id = ordTrab.id)
                            Call ordExt.Delete(Me.getConn, Me.gettrn)
                        Next

                        Call ordTrab.Delete(Me.getConn, Me.gettrn)

                End Select
            Next
            ' Deleted trabajos and fornituras are also dropped from memory, so a later save does
            ' not try to delete them again.
            Me.Orden.lst_OrdenTrabajo.RemoveAll(Function(x) x.EstadoFila = "D")


            For Each ordForn As orden_fornitura In Me.Orden.lst_OrdenFornitura
                Select Case ordForn.EstadoFila
                    Case "D"
                        Call ordForn.Delete(Me.getConn, Me.gettrn)
                    Case "N"
                        ordForn.orden_id = Me.Orden.id
                        ordForn.id = ordForn.Insert(Me.getConn, Me.gettrn)
                    ' Any state other than "D" and "N", blank included, leads to an Update of the
                    ' fornitura.
                    Case Else
                        Call ordForn.Update(Me.getConn, Me.gettrn)
                End Select

            Next
            Me.Orden.lst_OrdenFornitura.RemoveAll(Function(x) x.EstadoFila = "D")

            If crearTareaCliente Then Call Me.CrearTareaLlamarCliente()

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for the detail text of a characteristic and fills OrdenCaracteristica. An existing
    ''' OrdCar with a characteristic id counts as an edit and preloads its observación. When OrdCar
    ''' is Nothing, assigning it makes the With block read a fresh object. With persistir, it saves
    ''' the characteristic and a communication line in its own transaction and returns whether that
    ''' succeeded; without it, it returns True on OK and leaves the characteristic in memory only.
    ''' </summary>
    Public Function SetearCaracteristicaOrden(caracteristica As caracteristica, Optional texto As String = "Estado Pendiente", Optional persistir As Boolean = True, Optional precargarDetalle As Boolean = False, Optional OrdCar As orden_caracteristica = Nothing) As Boolean
        Dim esModif As Boolean = OrdCar IsNot Nothing AndAlso OrdCar.caracteristica_id > 0

        Dim detalle As String = ""
        If precargarDetalle Then detalle = caracteristica.vDetalleAdic
        If esModif Then detalle = OrdCar.observacion_inicio

        Dim frmIng As Form = New FrmIngresar(texto & ": " & caracteristica.descripcion, IIf(esModif, "Modificar Motivo", "Nuevo Motivo"), detalle, "V"c, 0D, True, True)
        ClsEstilo.AplicarEstilo(frmIng, ClsVariablesSesion.Instancia)

        Using frmIng
        If frmIng.ShowDialog = DialogResult.OK Then
            Me.OrdenCaracteristica = OrdCar

            With Me.OrdenCaracteristica
                .caracteristica_id = caracteristica.id
                .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                .observacion_inicio = frmIng.Tag
                .orden_id = Me.Orden.id

                If persistir Then
                    Dim objComunic As New comunicacion_linea
                    ' A communication line is prepared only when the USA COMUNICACIONES parameter
                    ' is on; otherwise its comunicacion_id stays 0 and the insert below is
                    ' skipped.
                    If parametro.GetValor("USA COMUNICACIONES", "0", "Si el sistema utiliza o no comunicaciones en los procesos.", ClsEnumerados.Acceso.Interno, "INTERNO") Then
                        objComunic.comunicacion_id = .Orden.v_Comunicacion.id
                        objComunic.entidad_id = .usuario_inicio_id
                        objComunic.fechahora = .inicio
                        objComunic.motivo_id = motivo.getMotivoId(.Caracteristica.tipo, motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "INTERNA")
                        objComunic.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                        objComunic.valoracion = "MUY BUENA"
                        objComunic.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                        objComunic.observaciones = (IIf(esModif, "Modificacion: ", "") & "*" & .Caracteristica.descripcion.Trim & "*" & vbNewLine & vbNewLine &
                                                    "Detalle: " & .observacion_inicio.Trim)

                    End If

                    Dim guardo As Boolean = False
                    Me.IniciarTrn()
                    Try
                        Call .InsertUpdate(Me.getConn, Me.gettrn)
                        If objComunic.comunicacion_id > 0 Then
                            Call objComunic.Insert(Me.getConn, Me.gettrn)
                        End If

                        Me.gettrn.Commit()
                        guardo = True
                    Catch ex As Exception
                        Me.gettrn.Rollback()
                        MessageBox.Show("Ha ocurrido un error." & vbNewLine & ex.Message, "Error")
                    End Try

                    If guardo Then
                        MessageBox.Show("Los datos se han guardado correctamente.", "Éxito")

                        SetearCaracteristicaOrden = True
                    Else : SetearCaracteristicaOrden = False
                    End If

                Else
                    SetearCaracteristicaOrden = True
                End If

            End With

        Else
            SetearCaracteristicaOrden = False
        End If
        End Using
    End Function

    ''' <summary>
    ''' Fills and inserts the shared OrdenCaracteristica object for the given characteristic in its
    ''' own transaction, with an automatic-load communication line when communications are enabled.
    ''' Errors are shown to the user and not rethrown, so the caller cannot tell whether the insert
    ''' worked.
    ''' </summary>
    Private Sub PersistirCaracteristicaOrden(caracteristica As caracteristica, Optional texto As String = "")
        Dim ordenCar As orden_caracteristica
        ordenCar = OrdenCaracteristica
        With ordenCar
            .caracteristica_id = caracteristica.id
            .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
            .observacion_inicio = texto
            .orden_id = Me.Orden.id

            Dim objComunic As New comunicacion_linea
            If parametro.GetValor("USA COMUNICACIONES", "0", "Si el sistema utiliza o no comunicaciones en los procesos.", ClsEnumerados.Acceso.Interno, "INTERNO") Then
                objComunic.comunicacion_id = .Orden.v_Comunicacion.id
                objComunic.entidad_id = .usuario_inicio_id
                objComunic.fechahora = .inicio
                objComunic.motivo_id = motivo.getMotivoId(.Caracteristica.tipo, motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "INTERNA")
                objComunic.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                objComunic.valoracion = "MUY BUENA"
                objComunic.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                objComunic.observaciones = "Cargada Automaticamente *" & .Caracteristica.descripcion.Trim & "*" & vbNewLine & vbNewLine & "Detalle: " & .observacion_inicio.Trim
            End If

            Me.IniciarTrn()
            Try
                Call .Insert(Me.getConn, Me.gettrn)
                If objComunic.comunicacion_id > 0 Then
                    Call objComunic.Insert(Me.getConn, Me.gettrn)
                End If

                Me.gettrn.Commit()
            Catch ex As Exception
                Me.gettrn.Rollback()
                MessageBox.Show("Ha ocurrido un error." & vbNewLine & ex.Message, "Error")
            End Try

        End With

    End Sub

    ''' <summary>
    ''' A non-empty list takes precedence over the single characteristic, and each element is saved
    ''' with its own grupo as the text. Every call fills the same OrdenCaracteristica object.
    ''' </summary>
    Public Sub PersistirCaracteristicaOrden(caracteristica As caracteristica, Optional texto As String = "", Optional lstCaracteristicas As List(Of caracteristica) = Nothing)
        If lstCaracteristicas IsNot Nothing AndAlso lstCaracteristicas.Count > 0 Then
            For Each c As caracteristica In lstCaracteristicas
                Call Me.PersistirCaracteristicaOrden(c, c.grupo)
            Next
        ElseIf caracteristica IsNot Nothing Then
            Call Me.PersistirCaracteristicaOrden(caracteristica, texto)
        End If

    End Sub

    ''' <summary>
    ''' Closes a characteristic with the current time, the session user and the typed reason. With
    ''' persistir, it updates the row and adds a communication line whose motive is "FINALIZA
    ''' &lt;tipo&gt;" in its own transaction; without it, the change stays in memory and the result
    ''' is True on OK.
    ''' </summary>
    Public Function FinalizarCaracteristicaOrden(ordenCaracteristica As orden_caracteristica, Optional texto As String = "Indique el motivo de la suspensión", Optional persistir As Boolean = True) As Boolean
        Dim frmIng As Form = New FrmIngresar(texto, ordenCaracteristica.Caracteristica.descripcion, "", "V"c, 0D, True, True)
        ClsEstilo.AplicarEstilo(frmIng, ClsVariablesSesion.Instancia)

        Using frmIng
        If frmIng.ShowDialog = DialogResult.OK Then
            With ordenCaracteristica
                .fin = ClsMain.FechaHora
                .usuario_fin_id = ClsVariablesSesion.Instancia.Usuario.id
                .observacion_fin = frmIng.Tag

                If persistir Then
                    Dim objComunic_nueva As New comunicacion_linea
                    If parametro.GetValor("USA COMUNICACIONES", "0", "Si el sistema utiliza o no comunicaciones en los procesos.", ClsEnumerados.Acceso.Interno, "INTERNO") Then
                        objComunic_nueva.comunicacion_id = .Orden.v_Comunicacion.id
                        objComunic_nueva.entidad_id = .usuario_fin_id
                        objComunic_nueva.fechahora = .fin
                        objComunic_nueva.motivo_id = motivo.getMotivoId("FINALIZA " & .Caracteristica.tipo, motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "INTERNA")
                        objComunic_nueva.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                        objComunic_nueva.valoracion = "MUY BUENA"
                        objComunic_nueva.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                        objComunic_nueva.observaciones = "*" & .Caracteristica.descripcion.Trim & "*" & vbNewLine & vbNewLine & "Detalle: " & .observacion_fin.Trim
                    End If

                    Dim guardo As Boolean = False
                    Me.IniciarTrn()
                    Try
                        Call .Update(Me.getConn, Me.gettrn)
                        If objComunic_nueva.comunicacion_id > 0 Then
                            Call objComunic_nueva.Insert(Me.getConn, Me.gettrn)
                        End If

                        Me.gettrn.Commit()
                        guardo = True
                    Catch ex As Exception
                        Me.gettrn.Rollback()
                        MessageBox.Show("Ha ocurrido un error." & vbNewLine & ex.Message, "Error")
                    End Try

                    If guardo Then
                        MessageBox.Show("Los datos se han guardado correctamente.", "Éxito")

                        FinalizarCaracteristicaOrden = True
                    Else : FinalizarCaracteristicaOrden = False
                    End If

                Else
                    FinalizarCaracteristicaOrden = True
                End If

            End With
        Else
            FinalizarCaracteristicaOrden = False
        End If
        End Using

    End Function

    ''' <summary>
    ''' Completes the current line for the given state and inserts it. The user is kept when already
    ''' set, recibida is reset, and the time is now plus incrementoSegundos. Workshop shipments and
    ''' receptions also save the assignments of every ENVIADA or RECIBIDA line of the order.
    ''' </summary>
    Public Sub PersistirLineaOrden(estado As String)
        With Me.OrdenLinea
            .orden_id = Me.Orden.id
            .estado = estado
            .recibida = False
            If .usuario_id = 0 Then .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            .fechahora = ClsMain.FechaHora.AddSeconds(incrementoSegundos)

            .Insert(Me.getConn, Me.gettrn)

            'ORDENES EXTRAORDINARIAS
            If (estado = "ENVIADA" Or estado = "RECIBIDA") And .proveedor_id > 0 Then Call Me.PersistirOrdenesExtraordinarias()
        End With
    End Sub

    ''' <summary>
    ''' Creates a priority-5 INICIADA task to call the client, owned and registered by the session
    ''' user and linked to the communication line of the newest order line. An insert failure is
    ''' rethrown with a prefixed message, so the caller's transaction can roll back.
    ''' </summary>
    Private Sub CrearTareaLlamarCliente()
        Dim t As New tarea
        With t
            .descripcion = "Llamar al titular de la Orden de Trabajo Nro: " & Me.Orden.nro_orden
            .prioridad = 5
            .fecha_hora = ClsMain.FechaHora
            .fecha_hora_tarea = ClsMain.FechaHora

            .Entidad = Me.Orden.Cliente.Entidad
            .telefono_contacto = .Entidad.v_telefonos
            .estado = "INICIADA"
            If Me.Orden.lst_OrdenLinea.Count > 0 Then .comunicacion_linea_id = Me.Orden.lst_OrdenLinea.OrderBy(Function(x) x.fechahora).Last.comunicacion_linea_id
            .entidad_id = .Entidad.id
            .usuario_id_registro = ClsVariablesSesion.Instancia.Usuario.id
            .usuario_id_responsable = ClsVariablesSesion.Instancia.Usuario.id
            .tarea_categoria_id = tarea_categoria.getTareaCategoriaId("LLAMAR AL TITULAR", "ORDEN DE TRABAJO")

            Try
                Call .Insert(Me.getConn, Me.gettrn)
            Catch ex As Exception
                Throw New Exception("Ocurrió un error al intentar crear la tarea de Llamar al Titular. " & vbNewLine & ex.Message)
            End Try

        End With
    End Sub

    ''' <summary>
    ''' Inserts, inside the caller's transaction, the characteristic that a state brings with it. EN
    ''' LOGISTICA and RECIBIDA get a quality-control characteristic, with a checklist for logística.
    ''' LISTA PARA ENTREGA gets a pending notice call. Other states add nothing. The order's
    ''' characteristic list is cleared afterwards.
    ''' </summary>
    Public Sub AgregarCaracteristicaPorCambioEstado(nuevoEstado As String)
        Select Case nuevoEstado
            Case "EN LOGISTICA", "RECIBIDA"
                Me.OrdenCaracteristica = New orden_caracteristica
                With Me.OrdenCaracteristica
                    ' The characteristic is looked up by a composed description, for example
                    ' "Controlar orden RECIBIDA." in group CONTROL DE CALIDAD ORDEN.
                    .caracteristica_id = caracteristica.getCaracteristicaId("Controlar orden " & nuevoEstado.ToUpper & ".", "CONTROL DE CALIDAD ORDEN")
                    .Orden = Me.Orden
                    .orden_id = .Orden.id
                    .inicio = ClsMain.FechaHora
                    .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                    .observacion_inicio = "Controlar Orden Nro " & Me.Orden.nro_orden
                    If nuevoEstado = "EN LOGISTICA" Then
                        .observacion_inicio &= ": " & vbNewLine & "    - ¿Está bien la descripcion del producto?" & vbNewLine & "    - ¿Está bien el estado del producto?" &
                                                vbNewLine & "    - ¿Están bien los trabajos a realizar?" & vbNewLine & "    - ¿Están bien las fechas de compromiso?"
                    Else
                        .observacion_inicio &= "."
                    End If


                    Call .Insert(Me.getConn, Me.gettrn)

                    Me.Orden.lst_OrdenCaracteristica = Nothing

                End With

            Case "LISTA PARA ENTREGA"
                Me.OrdenCaracteristica = New orden_caracteristica
                With Me.OrdenCaracteristica
                    .caracteristica_id = caracteristica.getCaracteristicaId("LLAMADA DE AVISO: PENDIENTE", "SITUACION ORDEN")
                    .Orden = Me.Orden
                    .orden_id = .Orden.id
                    .inicio = ClsMain.FechaHora
                    .usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                    .observacion_inicio = "LLAMAR AL CLIENTE CUANDO LA OT. ESTE EN LISTA"

                    Call .Insert(Me.getConn, Me.gettrn)

                    Me.Orden.lst_OrdenCaracteristica = Nothing
                End With
        End Select

    End Sub

    ''' <summary>
    ''' For every ENVIADA or RECIBIDA line, assignments with a non-blank state are deleted ("D") or
    ''' linked to the line and upserted. Their state is then cleared, so later calls within the same
    ''' save do not write them again.
    ''' </summary>
    Private Sub PersistirOrdenesExtraordinarias()
        For Each ol As orden_linea In Me.Orden.lst_OrdenLinea.FindAll(Function(x) x.estado = "ENVIADA" Or x.estado = "RECIBIDA")
            For Each oe As orden_extraordinaria In ol.lst_orden_extraordinaria.FindAll(Function(x) x.EstadoFila <> "")

                If oe.EstadoFila = "D" Then
                    Call oe.Delete(Me.getConn, Me.gettrn)
                Else
                    oe.orden_linea_id = ol.id

                    Call oe.InsertUpdate(Me.getConn, Me.gettrn)
                End If
                oe.EstadoFila = Nothing
            Next
        Next
    End Sub

    ''' <summary>
    ''' Suspends the order, or lifts a suspension when anular is False. It first fills or finishes
    ''' the characteristic in memory. When communication categories exist, the user also edits a
    ''' communication line with motive SUSPENDIDA or NO SUSPENDIDA. The communication, the order's
    ''' anulado flag with its appended note, and the characteristic are then saved in one
    ''' transaction. It returns True only after a successful commit.
    ''' </summary>
    Public Function AnularOrden(Optional anular As Boolean = True, Optional tipoCaracteristica As String = "") As Boolean
        ' A blank characteristic type falls back to SUSPENSION ORDEN.
        If tipoCaracteristica.Trim = "" Then tipoCaracteristica = "SUSPENSION ORDEN"

        Dim ObjComunic As ClsComunicacion
        If anular Then
            'PROCESO Para ANULAR
            Dim frm As Form
            frm = ClsPermisos.loadForm(New FrmCaracteristica(ClsVariablesSesion.Instancia, True, tipoCaracteristica, True), True)

            Using frm
            If frm.ShowDialog = DialogResult.OK Then
                Dim carSusp As caracteristica = CType(frm.Tag, List(Of caracteristica)).First
                ' persistir False keeps the characteristic in memory for the transaction below;
                ' Exit Function leaves the default False as the result.
                If Not SetearCaracteristicaOrden(carSusp, "Motivo de Suspensión", False, False, Nothing) Then Exit Function

            Else
                Exit Function
            End If
            End Using
        Else
            'PROCESO para habilitar
            Me.OrdenCaracteristica = Me.Orden.lst_OrdenCaracteristica.Find(Function(x) x.Caracteristica.tipo = tipoCaracteristica And x.usuario_fin_id = 0)
            If Not FinalizarCaracteristicaOrden(Me.OrdenCaracteristica, "Indique el motivo para cancelar la suspensión", False) Then Exit Function

        End If

        ObjComunic = New ClsComunicacion
        If ClsEnumerados.Instancia.lst_ComunicacionCat.Count > 0 Then
            ' A new line each time: the one an earlier action left here is saved already.
            Me.OrdenLinea = Nothing
            Me.OrdenLinea.Comunicacion_Linea.Comunicacion = Me.Orden.lst_OrdenLinea.First.Comunicacion_Linea.Comunicacion
            Me.OrdenLinea.Comunicacion_Linea.comunicacion_id = Me.OrdenLinea.Comunicacion_Linea.Comunicacion.id

            Me.OrdenLinea.Comunicacion_Linea.Comunicacion.Entidad = Me.Orden.Cliente.Entidad
            Me.OrdenLinea.Comunicacion_Linea.Comunicacion.entidad_id = Me.Orden.Cliente.entidad_id

            If anular Then
                Me.OrdenLinea.Comunicacion_Linea.observaciones = "Suspensión de Servicio Orden Nro.: " & Me.Orden.nro_orden &
                                        " Motivo: " & Me.OrdenCaracteristica.Caracteristica.descripcion & " - " & Me.OrdenCaracteristica.observacion_inicio
                Me.OrdenLinea.Comunicacion_Linea.motivo_id = motivo.getMotivoId("SUSPENDIDA", motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "")
            Else
                Me.OrdenLinea.Comunicacion_Linea.observaciones = "Deshacer Suspensión de Servicio Orden Nro.: " & Me.Orden.nro_orden &
                                        " Motivo: " & Me.OrdenCaracteristica.Caracteristica.descripcion & " - " & Me.OrdenCaracteristica.observacion_fin
                Me.OrdenLinea.Comunicacion_Linea.motivo_id = motivo.getMotivoId("NO SUSPENDIDA", motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "")
            End If

            ' The prepared line is shown to the user, and the edited line returned in Tag replaces
            ' it; cancelling returns False before anything is saved.
            Dim frm As New FrmComunicacion(Me.OrdenLinea.Comunicacion_Linea, "CLIENTE", False, False)
            frm = ClsPermisos.loadForm(frm, True)
            Using frm
            If frm.ShowDialog = DialogResult.OK Then
                ObjComunic.Comunicacion_linea = CType(frm.Tag, comunicacion_linea)
                Me.OrdenLinea.Comunicacion_Linea = ObjComunic.Comunicacion_linea
            Else
                Return False
            End If
            End Using
        End If

        Me.Orden.anulado = anular
        ' The note goes on a new line only when observaciones already has text.
        If Me.Orden.observaciones.Trim.Length > 0 Then Me.Orden.observaciones &= vbNewLine
        Me.Orden.observaciones += IIf(anular, "SE HA SUSPENDIDO EL SERVICIO.", "Se deshizo la suspensión de la orden.")

        Dim guardo As Boolean = False
        Me.IniciarTrn()
        Try
            If ClsEnumerados.Instancia.lst_ComunicacionCat.Count > 0 Then
                ObjComunic.PersistirComunicacion(0)
                Me.OrdenLinea.comunicacion_linea_id = ObjComunic.Comunicacion_linea.id
            End If
            Me.Orden.Update(Me.getConn, Me.gettrn)

            If anular Then
                ' The start or end time is stamped at save time, replacing the one set when the
                ' dialog was accepted.
                Me.OrdenCaracteristica.inicio = ClsMain.FechaHora
            Else
                Me.OrdenCaracteristica.fin = ClsMain.FechaHora
            End If

            Me.OrdenCaracteristica.InsertUpdate(Me.getConn, Me.gettrn)

            Me.gettrn.Commit()
            guardo = True
        Catch ex As Exception
            Me.gettrn.Rollback()
            MessageBox.Show(ex.Message)
        End Try

        If guardo Then
            MessageBox.Show(IIf(anular, "El servicio ha sido suspendido.", "Se deshizo la suspensión del servicio."), "Éxito")
            Return True
        Else : Return False
        End If

    End Function

    ''' <summary>
    ''' Undoes the newest order line by fechahora, only when that line is saved. A line with
    ''' workshop assignments is refused unless PermitirEliminarEnvios is set. In one transaction it
    ''' writes an optional communication and a log entry, deletes the line's movements and, if
    ''' allowed, its assignments, and then deletes the line. It returns True only on commit; every
    ''' other path ends in False.
    ''' </summary>
    Public Function EliminarUltimoEstado(Optional PermitirEliminarEnvios As Boolean = False) As Boolean
        Me.OrdenLinea = Me.Orden.lst_OrdenLinea.OrderBy(Function(x) x.fechahora).Last
        With Me.OrdenLinea
            If .id > 0 Then
                If .lst_orden_extraordinaria.Count = 0 OrElse PermitirEliminarEnvios Then
                    Dim ObjComunic As New ClsComunicacion
                    If ClsEnumerados.Instancia.lst_ComunicacionCat.Count > 0 Then
                        ObjComunic.Comunicacion_linea.Comunicacion = .Comunicacion_Linea.Comunicacion
                        ObjComunic.Comunicacion_linea.comunicacion_id = ObjComunic.Comunicacion_linea.Comunicacion.id

                        ObjComunic.Comunicacion_linea.observaciones = "Deshacer Estado " & .estado & " de la Orden Nro.: " & .Orden.nro_orden & "."
                        ObjComunic.Comunicacion_linea.motivo_id = motivo.getMotivoId("DESHACER ESTADO " & .estado.ToUpper, motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "")

                        Dim frm As New FrmComunicacion(ObjComunic.Comunicacion_linea, "CLIENTE", False, False)
                        frm = ClsPermisos.loadForm(frm, True)
                        If frm.ShowDialog = DialogResult.OK Then
                            ObjComunic.Comunicacion_linea = CType(frm.Tag, comunicacion_linea)
                        Else
                            Return False
                        End If
                    End If

                    Dim guardo As Boolean = False
                    Me.IniciarTrn()
                    Try
                        If ClsEnumerados.Instancia.lst_ComunicacionCat.Count > 0 Then ObjComunic.PersistirComunicacion(0)

                        Dim logEstado As New log("DESHACER ESTADO COMPOSTURA", "orden_linea", "Eliminación del estado " & .estado & " - " & .fechahora.ToString & " Orden Nro " & Me.Orden.nro_orden)
                        logEstado.setAdicional("id", .id)
                        Call logEstado.Insert(Me.getConn, Me.gettrn)

                        For Each mov As movimiento In .lstMovimiento
                            ' A movement can be undone only while the product's latest movement is
                            ' one of this line's. For example, if the line moved an item into
                            ' deposit 3 and the item has since moved to deposit 5, the whole undo
                            ' is rolled back.
                            If mov.producto_stk_id > 0 AndAlso Not .lstMovimiento.Exists(Function(x) x.id = mov.Producto_stk.vUltimoMovimiento.id) Then
                                Throw New Exception("El producto " & mov.Producto_stk.vCodDesc & " tuvo movimientos posteriores a los generados por la orden de trabajo. No puede deshacerse su ubicación.")
                            End If

                            mov.Delete(Me.getConn, Me.gettrn)
                        Next
                        If PermitirEliminarEnvios Then
                            For Each oe As orden_extraordinaria In .lst_orden_extraordinaria
                                oe.Delete(Me.getConn, Me.gettrn)
                            Next
                        End If
                        .Delete(Me.getConn, Me.gettrn)
                        ' Clearing the cached lines makes v_Estado in the success message reflect
                        ' the state that is now the newest.
                        Me.Orden.lst_OrdenLinea = Nothing

                        Me.gettrn.Commit()
                        guardo = True
                    Catch ex As Exception
                        Me.gettrn.Rollback()
                        MessageBox.Show("No se pudo realizar la operación." & vbNewLine & ex.Message, "Error")
                    End Try

                    If guardo Then
                        MessageBox.Show("La Orden Nro " & Me.Orden.nro_orden & " se ha colocado en estado " & Me.Orden.v_Estado)
                        Return True
                    End If
                Else
                    MessageBox.Show("No se pudo realizar la operación.  " & vbNewLine & "Existen envíos relacionados al estado.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If


        End With

        Return False
    End Function

    ''' <summary>
    ''' The envío number is fetched once and cached. The branch argument matters only on that first
    ''' read, and assigning 0 makes the next read fetch a new number.
    ''' </summary>
    Public Property nroEnvio(Optional sucursalId As Integer = 0) As Integer
        Get
            If Me._nroEnvio = 0 Then
                If sucursalId = 0 Then sucursalId = ClsVariablesSesion.Instancia.Sucursal.id
                Me._nroEnvio = modEntities.orden_linea.nuevoNroEnvio(sucursalId, ClsVariablesSesion.Instancia.getConn)

            End If

            Return Me._nroEnvio
        End Get
        Set(value As Integer)
            Me._nroEnvio = value
        End Set
    End Property
    ''' <summary>
    ''' The recepción number is cached the same way as the envío number, always for the session
    ''' branch.
    ''' </summary>
    Public Property nroRecepcion As Integer
        Get

            If Me._nroRecepcion = 0 Then
                Me._nroRecepcion = modEntities.orden_linea.nuevoNroRecepcion(ClsVariablesSesion.Instancia.Sucursal.id, ClsVariablesSesion.Instancia.getConn)
            End If

            Return Me._nroRecepcion
        End Get
        Set(value As Integer)
            Me._nroRecepcion = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a loan product to stock. It finds the most recent EGRESO POR PRESTAMO movement, sets
    ''' Deposito to that movement's deposit, and writes a REINGRESO POR PRESTAMO ingreso on the last
    ''' line in list order, inside the current transaction. Non-loan items, or a loan with no such
    ''' movement, throw.
    ''' </summary>
    Public Sub ReingresarProductoPrestamo()
        With Me.OrdenProductoStk
            If .tipo <> "PRODUCTO_PRESTAMO" Then Throw New Exception("No es un producto de préstamo.")

            Dim mov As List(Of movimiento) = (From m In .Producto_stk.lst_Movimiento Order By m.fechahora Descending).ToList
            Dim ultimaBaja As movimiento = mov.Find(Function(x) x.Movimiento_estado.nombre = "EGRESO POR PRESTAMO")

            If ultimaBaja IsNot Nothing Then
                Me.Deposito = ultimaBaja.Deposito
                Me.OrdenLinea = Me.Orden.lst_OrdenLinea.Last
                Call Me.InsertarMovimientoOrden("REINGRESO POR PRESTAMO", Me.OrdenProductoStk, "INGRESO")
                .Producto_stk.lst_Movimiento = Nothing

            Else
                Throw New Exception("No se encontró el último movimiento del producto.")

            End If
        End With
    End Sub

    ''' <summary>
    ''' Single-order form of the batch overload: it always asks for the reason and returns the first
    ''' characteristic built, or Nothing when the user cancels or the characteristic is not
    ''' configured.
    ''' </summary>
    Public Function CaracteristicaCambioCliente(o As orden) As orden_caracteristica
        Dim lstOr As New List(Of orden)
        lstOr.Add(o)

        Dim lstCars As List(Of orden_caracteristica) = Me.CaracteristicaCambioCliente(lstOr, "")
        If lstCars.Count > 0 Then
            Return lstCars.First
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Builds, without saving, a CAMBIO DE CLIENTE characteristic for each order. With a blank
    ''' motivo the user types one reason for all of them; otherwise motivo is used directly. An
    ''' unconfigured characteristic or a cancelled dialog gives an empty list.
    ''' </summary>
    Public Function CaracteristicaCambioCliente(lstOT As List(Of orden), Optional motivo As String = "") As List(Of orden_caracteristica)
        Dim car As caracteristica = modEntities.caracteristica.getCaracteristica("CAMBIO DE CLIENTE", "ORDEN.INDICADOR", True, False, False)

        If car.id > 0 Then
            ' The first order is made current because SetearCaracteristicaOrden copies Me.Orden.id
            ' into the characteristic before the loop sets each order's id.
            Me.Orden = lstOT.First

            Dim listaRet As New List(Of orden_caracteristica)
            If motivo = "" Then
                If Me.SetearCaracteristicaOrden(car, "Órdenes de Trabajo Nro " & String.Join(", ", lstOT.Select(Function(x) x.nro_orden)), False, False, Nothing) Then
                    For Each odt In lstOT
                        Me.OrdenCaracteristica.orden_id = odt.id
                        ' The same OrdenCaracteristica object gets each order id in turn, and its
                        ' Clone is what goes into the list.
                        listaRet.Add(Me.OrdenCaracteristica.Clone)
                    Next

                    Return listaRet
                End If
            Else
                For Each odt In lstOT
                    Dim oCar As New orden_caracteristica
                    oCar.caracteristica_id = car.id
                    oCar.orden_id = odt.id
                    oCar.observacion_inicio = motivo
                    oCar.usuario_inicio_id = ClsVariablesSesion.Instancia.Usuario.id
                    listaRet.Add(oCar)
                Next

                Return listaRet
            End If
        End If

        Return New List(Of orden_caracteristica)


    End Function

    ''' <summary>
    ''' Moves an order to another client inside the caller's transaction. It updates the order,
    ''' writes a log with both names, adds a communication line on the order's communication and,
    ''' when given, the same text on another communication, and inserts the characteristic. Without
    ''' a characteristic it throws, so the caller can roll back the update already made.
    ''' </summary>
    Public Sub CambiarClienteOrden(o As orden, nuevoCli As cliente, ordenCar As orden_caracteristica, Optional otraComunicacion As comunicacion = Nothing)
        Dim clienteOr As cliente
        ' The previous client is kept because the log and the communication text need its name
        ' after cliente_id changes.
        clienteOr = o.Cliente
        o.cliente_id = nuevoCli.id
        Call o.Update(Me.getConn, Me.gettrn)
        o.Cliente = Nothing

        Dim logCambio As New log("MODIFICACION ORDEN", "orden", "Se cambió el cliente de la Orden de Trabajo Nro " & o.nro_orden & ". Anterior: " & clienteOr.ApeyNom & " - Nuevo: " & nuevoCli.ApeyNom & ".")
        logCambio.setAdicional("id", o.id)
        Call logCambio.Insert(Me.getConn, Me.gettrn)

        Me.Orden = o
        If ordenCar IsNot Nothing Then
            Me.OrdenCaracteristica = ordenCar

            Dim comunic As New comunicacion_linea
            comunic.observaciones = "Se cambió el cliente de la Orden de Trabajo Nro " & o.nro_orden & ". Anterior: " & clienteOr.ApeyNom & " - Nuevo: " & nuevoCli.ApeyNom & "." & vbNewLine & vbNewLine &
                                    Me.OrdenCaracteristica.observacion_inicio
            comunic.motivo_id = motivo.getMotivoId("MODIFICACION", motivo.getMotivoId("ORDEN DE TRABAJO", 0, ""), "")
            comunic.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            comunic.entidad_id = nuevoCli.entidad_id
            comunic.comunicacion_id = o.v_Comunicacion.id
            comunic.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            comunic.valoracion = "MUY BUENA"
            Call comunic.Insert(Me.getConn, Me.gettrn)
            If otraComunicacion IsNot Nothing Then
                ' The same communication object is inserted again with only its comunicacion_id
                ' changed, so both communications get the same text.
                comunic.comunicacion_id = otraComunicacion.id
                Call comunic.Insert(Me.getConn, Me.gettrn)
            End If

            Call Me.OrdenCaracteristica.Insert(Me.getConn, Me.gettrn)
        Else
            Throw New Exception("Cambio de Cliente: Cancelado.")
        End If

    End Sub

    ''' <summary>
    ''' Loads ENVIADA and RECIBIDA lines for the session branch, date range and provider on a
    ''' background task while the UI keeps pumping messages. Lines are sorted by order and time.
    ''' Each ENVIADA line is paired with the earliest RECIBIDA line of the same order that is not
    ''' earlier than it. For example, an order sent at 10:00 with receptions at 09:00 and 12:00 is
    ''' paired with the 12:00 line.
    ''' </summary>
    Public Sub CargarEnvios(desde As Date, hasta As Date, provId As Integer)
        Dim estados As New List(Of String)
        estados.Add("ENVIADA")
        estados.Add("RECIBIDA")
        Dim t As New Task(Sub()
                              Me.lstOrdenLinea = orden_linea.FillListByFilter(Me.getConn, desde, hasta, ClsVariablesSesion.Instancia.Sucursal.id, estados, provId)
                              Call orden_linea.CargarRelacionesAlgunas(Me.lstOrdenLinea, Me.Proveedor, False, True, False, False, False, False, False, False)
                              Me.lstOrdenLinea = Me.lstOrdenLinea.OrderBy(Function(ol) ol.orden_id).ThenBy(Function(ol) ol.fechahora).ToList

                              For Each ol1 As orden_linea In Me.lstOrdenLinea.FindAll(Function(x) x.estado = "ENVIADA")
                                  ol1.vOrdenLineaRecepcion = Me.lstOrdenLinea.Find(Function(x) x.orden_id = ol1.orden_id _
                                                                                             AndAlso x.estado = "RECIBIDA" _
                                                                                             AndAlso Not x.fechahora < ol1.fechahora)
                              Next

                          End Sub)

        t.Start()
        ' The loop waits only for RanToCompletion; a faulted task is rethrown as its
        ' AggregateException on the UI thread.
        Do While t.Status <> TaskStatus.RanToCompletion

            Application.DoEvents()
            If t.IsFaulted Then Throw t.Exception

        Loop
    End Sub

    Public Function getEnvios(tipoEnvio As String, tipoRecepcion As String)
        Me.ClsL.AbrirBarraProgreso(Me.lstOrdenLinea.Count, "", ProgressBarStyle.Continuous)
        If tipoEnvio = "" Then tipoEnvio = "TODOS"
        If tipoRecepcion = "" Then tipoRecepcion = "TODOS"

        ' The progress call sits after AndAlso, so it runs only for lines that pass the earlier
        ' filters, and Or True keeps it from ever excluding a line.
        Dim r = (From ol In Me.lstOrdenLinea
                 Where ol.estado = "ENVIADA" AndAlso
                       If(tipoEnvio = "TODOS", True,
                          If(tipoEnvio = "TALLER", ol.proveedor_id > 0,
                             ol.proveedor_id = 0 And
                              If(tipoEnvio = "A SUCURSAL", ol.sucursal_origen_id = ClsVariablesSesion.Instancia.Sucursal.id,
                                 ol.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                              ))) AndAlso
                       If(tipoRecepcion = "TODOS", True,
                          If(tipoRecepcion = "RECIBIDO", ol.vOrdenLineaRecepcion.id > 0,
                          ol.vOrdenLineaRecepcion.id = 0)) AndAlso (Me.ClsL.AvanzarBarraProgreso(1) Or True)
                 Group By ol.estado, ol.nro_comprobante, ol.proveedor_id Into Group).Select(Function(a) New With {
                    .fechahora = a.Group.First.fechahora,
                    .nro_comprobante = a.Group.First.nro_comprobante,
                    .vUsuario = a.Group.First.vUsuario,
                    .vProv = a.Group.First.v_proveedor,
                    .vSuc = a.Group.First.Sucursal.nombre,
                    .vOrigen = a.Group.First.vOrigen,
                    .vDestino = a.Group.First.vDestino,
                    .vFechaRecepcion = a.Group.ToList.Max(Function(x) x.vFechaRecepcion),
                    .vNroRecepcion = String.Join(", ", a.Group.ToList.Select(Function(x) x.vOrdenLineaRecepcion.nro_comprobante.ToString).Distinct.ToList),
                    .vDiasRecepcion = a.Group.ToList.Max(Function(x) x.vDiasRecepcion),
                    .lstOL = a.Group.ToList}).OrderByDescending(Function(x) x.fechahora).ToList

        Me.ClsL.CerrarBarraProgreso()

        Return r
    End Function


End Class
