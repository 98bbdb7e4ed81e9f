' Holds the working state for this part of the service class: entity objects for orders, jobs,
' products, stock and customers, lists of them, and a few values built from configuration
' parameters. Nearly every property is lazily created, so a read returns a new empty entity or
' list rather than Nothing, and assigning Nothing makes the next read create a fresh empty one.
' Deposito and Rubros are the exceptions to that rule. RubrosRepuestos, DepositoOrden and
' RubrosModif are built on first read and cached in their field. vListaPreciosDefecto is shared
' and recomputed on every read. Many fields are WithEvents, so handlers in other parts of this
' partial class can follow whichever object is currently assigned.
Imports MySql.Data.MySqlClient
Imports modEntities
Imports modFunciones

Partial Public Class ClsServicios
    Inherits ClsMain


#Region "Variables Locales"

    ''' <summary>
    ''' The authorization name and its description form a pair of public constants, so other code
    ''' can use the same key text; editing the name string changes which key that code matches.
    ''' </summary>
    Public Const AUTORIZACION_CORREGIR_STOCK As String = "CORREGIR STOCK ASIGNADO ORDEN"
    Public Const AUTORIZACION_CORREGIR_STOCK_DESC As String = "Permite corregir las líneas de una Orden de Trabajo vinculadas a unidades de stock que no están en el depósito de Órdenes de Trabajo (desvincular, reingresar o devolver la unidad, generando los movimientos que correspondan)."

    ''' <summary>
    ''' WithEvents means that assigning a new object through the setter detaches any Handles-clause
    ''' handlers from the old object and attaches them to the new one. Replacing the instance
    ''' therefore also moves the event wiring.
    ''' </summary>
    Private WithEvents _TrabajoCategoria As trabajo_categoria
    ''' <summary>
    ''' The getter creates an empty trabajo_categoria on first read, so callers never get Nothing.
    ''' Setting Nothing resets the property, and the next read creates a fresh empty object.
    ''' </summary>
    Public Property TrabajoCategoria() As trabajo_categoria
        Get
            If _TrabajoCategoria Is Nothing Then
                _TrabajoCategoria = New trabajo_categoria
            End If
            Return _TrabajoCategoria
        End Get
        Set(ByVal value As trabajo_categoria)
            _TrabajoCategoria = value
        End Set
    End Property
    ''' <summary>
    ''' The current order; it follows the same lazy pattern, so reading Orden before any assignment
    ''' gives a new, unsaved orden rather than Nothing.
    ''' </summary>
    Private WithEvents _Orden As orden
    Public Property Orden() As orden
        Get
            If _Orden Is Nothing Then
                _Orden = New orden
            End If
            Return _Orden
        End Get
        Set(ByVal value As orden)
            _Orden = value
        End Set
    End Property

    Private WithEvents _Producto As producto
    Public Property Producto() As producto
        Get
            If _Producto Is Nothing Then
                _Producto = New producto
            End If
            Return _Producto
        End Get
        Set(ByVal value As producto)
            _Producto = value
        End Set
    End Property

    'cuando se selecciono repuestos
    Private WithEvents _Orden_producto_stk As orden_producto_stk
    ''' <summary>
    ''' Shares its type with Orden_Fornitura_stk, but each property has its own backing field, so
    ''' the two hold independent instances that can be set separately.
    ''' </summary>
    Public Property Orden_producto_stk() As orden_producto_stk
        Get
            If _Orden_producto_stk Is Nothing Then
                _Orden_producto_stk = New orden_producto_stk
            End If
            Return _Orden_producto_stk
        End Get
        Set(ByVal value As orden_producto_stk)
            _Orden_producto_stk = value
        End Set
    End Property


    'cuando se selecciono fornitura
    Private WithEvents _Orden_Fornitura_stk As orden_producto_stk
    ''' <summary>
    ''' Although its type is orden_producto_stk, this instance is kept apart from
    ''' Orden_producto_stk, so filling one never changes the other.
    ''' </summary>
    Public Property Orden_Fornitura_stk() As orden_producto_stk
        Get
            If _Orden_Fornitura_stk Is Nothing Then
                _Orden_Fornitura_stk = New orden_producto_stk
            End If
            Return _Orden_Fornitura_stk
        End Get
        Set(ByVal value As orden_producto_stk)
            _Orden_Fornitura_stk = value
        End Set
    End Property

    Private WithEvents _Orden_trabajo As orden_trabajo
    Public Property Orden_trabajo() As orden_trabajo
        Get
            If _Orden_trabajo Is Nothing Then
                _Orden_trabajo = New orden_trabajo
            End If
            Return _Orden_trabajo
        End Get
        Set(ByVal value As orden_trabajo)
            _Orden_trabajo = value
        End Set
    End Property


    ''' <summary>
    ''' A single order line under edit; each read without an assignment gives the same instance,
    ''' created once, until the setter replaces it.
    ''' </summary>
    Private WithEvents _OrdenLinea As orden_linea
    Public Property OrdenLinea() As orden_linea
        Get
            If _OrdenLinea Is Nothing Then
                _OrdenLinea = New orden_linea
            End If
            Return _OrdenLinea
        End Get
        Set(ByVal value As orden_linea)
            _OrdenLinea = value
        End Set
    End Property


    Private WithEvents _OrdenExtraordinaria As orden_extraordinaria
    Public Property OrdenExtraordinaria() As orden_extraordinaria
        Get
            If _OrdenExtraordinaria Is Nothing Then
                _OrdenExtraordinaria = New orden_extraordinaria
            End If
            Return _OrdenExtraordinaria
        End Get
        Set(ByVal value As orden_extraordinaria)
            _OrdenExtraordinaria = value
        End Set
    End Property

    Private WithEvents _Trabajo_precio As trabajo_precio
    Public Property Trabajo_Precio() As trabajo_precio
        Get
            If _Trabajo_precio Is Nothing Then
                _Trabajo_precio = New trabajo_precio
            End If
            Return _Trabajo_precio
        End Get
        Set(ByVal value As trabajo_precio)
            _Trabajo_precio = value
        End Set
    End Property

    ''' <summary>
    ''' Trabajo and TrabajoCopy are separate fields of the same type; nothing here copies one into
    ''' the other, so each starts as its own empty trabajo.
    ''' </summary>
    Private WithEvents _Trabajo As trabajo
    Public Property Trabajo() As trabajo
        Get
            If _Trabajo Is Nothing Then
                _Trabajo = New trabajo
            End If
            Return _Trabajo
        End Get
        Set(ByVal value As trabajo)
            _Trabajo = value
        End Set
    End Property
    ''' <summary>
    ''' Like Trabajo, it is created empty on first read; it holds a different object only if code
    ''' assigns one explicitly.
    ''' </summary>
    Private WithEvents _TrabajoCopy As trabajo
    Public Property TrabajoCopy() As trabajo
        Get
            If _TrabajoCopy Is Nothing Then
                _TrabajoCopy = New trabajo
            End If
            Return _TrabajoCopy
        End Get
        Set(ByVal value As trabajo)
            _TrabajoCopy = value
        End Set
    End Property
    Private WithEvents _Rubro As rubro
    Public Property Rubro() As rubro
        Get
            If _Rubro Is Nothing Then
                _Rubro = New rubro
            End If
            Return _Rubro
        End Get
        Set(ByVal value As rubro)
            _Rubro = value
        End Set
    End Property

    Private WithEvents _Foto_Orden As foto
    Public Property Foto_Orden() As foto
        Get
            If _Foto_Orden Is Nothing Then
                _Foto_Orden = New foto
            End If
            Return _Foto_Orden
        End Get
        Set(ByVal value As foto)
            _Foto_Orden = value
        End Set
    End Property

    Private WithEvents _Cliente As cliente
    Public Property Cliente() As cliente
        Get
            If _Cliente Is Nothing Then
                _Cliente = New cliente
            End If
            Return _Cliente
        End Get
        Set(ByVal value As cliente)
            _Cliente = value
        End Set
    End Property

    Private WithEvents _Proveedor As proveedor
    Public Property Proveedor() As proveedor
        Get
            If _Proveedor Is Nothing Then
                _Proveedor = New proveedor
            End If
            Return _Proveedor
        End Get
        Set(ByVal value As proveedor)
            _Proveedor = value
        End Set
    End Property

    Private WithEvents _Sucursal As sucursal
    Public Property Sucursal() As sucursal
        Get
            If _Sucursal Is Nothing Then
                _Sucursal = New sucursal
            End If
            Return _Sucursal
        End Get
        Set(ByVal value As sucursal)
            _Sucursal = value
        End Set
    End Property

    Private WithEvents _Entidad As entidad
    Public Property Entidad() As entidad
        Get
            If _Entidad Is Nothing Then
                _Entidad = New entidad
            End If
            Return _Entidad
        End Get
        Set(ByVal value As entidad)
            _Entidad = value
        End Set
    End Property

    Private WithEvents _Factura As factura
    Public Property Factura() As factura
        Get
            If _Factura Is Nothing Then
                _Factura = New factura
            End If
            Return _Factura
        End Get
        Set(ByVal value As factura)
            _Factura = value
        End Set
    End Property

    Private WithEvents _Moneda As moneda
    Public Property Moneda() As moneda
        Get
            If _Moneda Is Nothing Then
                _Moneda = New moneda
            End If
            Return _Moneda
        End Get
        Set(ByVal value As moneda)
            _Moneda = value
        End Set
    End Property

    Private WithEvents _OrdenMaterial As orden_material
    Public Property OrdenMaterial() As orden_material
        Get
            If _OrdenMaterial Is Nothing Then
                _OrdenMaterial = New orden_material
            End If
            Return _OrdenMaterial
        End Get
        Set(ByVal value As orden_material)
            _OrdenMaterial = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the neighboring properties, this getter does not create an instance. It returns
    ''' Nothing until something is assigned, so callers must check for Nothing before using it.
    ''' </summary>
    Private WithEvents _Deposito As deposito
    Public Property Deposito() As deposito
        Get
            Return _Deposito
        End Get
        Set(ByVal value As deposito)
            _Deposito = value
        End Set
    End Property

    Private WithEvents _Fornitura As fornitura
    Public Property Fornitura() As fornitura
        Get
            If _Fornitura Is Nothing Then
                _Fornitura = New fornitura
            End If
            Return _Fornitura
        End Get
        Set(ByVal value As fornitura)
            _Fornitura = value
        End Set
    End Property

    Private WithEvents _TrabajoFornitura As trabajo_fornitura
    Public Property TrabajoFornitura() As trabajo_fornitura
        Get
            If _TrabajoFornitura Is Nothing Then
                _TrabajoFornitura = New trabajo_fornitura
            End If
            Return _TrabajoFornitura
        End Get
        Set(ByVal value As trabajo_fornitura)
            _TrabajoFornitura = value
        End Set
    End Property

    ''' <summary>
    ''' Cached list of the spare-parts rubro and its children; it has no setter.
    ''' </summary>
    Private WithEvents _RubrosRepuestos As List(Of rubro)
    Public ReadOnly Property RubrosRepuestos() As List(Of rubro)
        Get
            ' Built only on the first read; later reads return the same list, so a change to the
            ' "Rubro Repuestos" parameter after that is not picked up.
            If _RubrosRepuestos Is Nothing Then
                _RubrosRepuestos = New List(Of rubro)
                Dim rubroGeneral As New rubro
                ' Loads the rubro whose key comes from the "Rubro Repuestos" parameter, using the
                ' connection from getConn.
                rubroGeneral.FillByrubro(parametro.GetValor("Rubro Repuestos"), getConn)
                ' The parameter's rubro is added before its children, so it is always item 0 and
                ' the entries of v_lst_Hijos follow in their own order.
                _RubrosRepuestos.Add(rubroGeneral)
                _RubrosRepuestos.AddRange(rubroGeneral.v_lst_Hijos)
            End If
            Return _RubrosRepuestos
        End Get

    End Property

    ''' <summary>
    ''' Backing store for the private _nroEnvio property; as an Integer it starts at 0 until set.
    ''' </summary>
    Private __nroEnvio As Integer

    ''' <summary>
    ''' Private property with no logic; reads and writes pass straight through to __nroEnvio.
    ''' </summary>
    Private Property _nroEnvio() As Integer
        Get
            Return __nroEnvio
        End Get
        Set(ByVal value As Integer)
            __nroEnvio = value
        End Set
    End Property

    Private __nroRecepcion As Integer

    ''' <summary>
    ''' Same pass-through pattern as _nroEnvio, backed by __nroRecepcion, which also starts at 0.
    ''' </summary>
    Private Property _nroRecepcion() As Integer
        Get
            Return __nroRecepcion
        End Get
        Set(ByVal value As Integer)
            __nroRecepcion = value
        End Set
    End Property
    Private WithEvents _orden_fornitura As orden_fornitura
    Public Property orden_fornitura() As orden_fornitura
        Get
            If _orden_fornitura Is Nothing Then
                _orden_fornitura = New orden_fornitura
            End If
            Return _orden_fornitura
        End Get
        Set(ByVal value As orden_fornitura)
            _orden_fornitura = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily created list of order jobs; setting Nothing empties it in effect, because the next
    ''' read creates a new empty list.
    ''' </summary>
    Private WithEvents _lst_ordenTrabajo As List(Of orden_trabajo)
    Public Property lst_OrdenTrabajo() As List(Of orden_trabajo)
        Get
            If _lst_ordenTrabajo Is Nothing Then
                _lst_ordenTrabajo = New List(Of orden_trabajo)
            End If
            Return _lst_ordenTrabajo
        End Get
        Set(ByVal value As List(Of orden_trabajo))
            _lst_ordenTrabajo = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy list pattern, holding order materials.
    ''' </summary>
    Private WithEvents _lst_OrdenMaterial As List(Of orden_material)
    Public Property lst_OrdenMaterial() As List(Of orden_material)
        Get
            If _lst_OrdenMaterial Is Nothing Then
                _lst_OrdenMaterial = New List(Of orden_material)
            End If
            Return _lst_OrdenMaterial
        End Get
        Set(ByVal value As List(Of orden_material))
            _lst_OrdenMaterial = value
        End Set
    End Property
    Private WithEvents _OrdenCaracteristica As orden_caracteristica
    Public Property OrdenCaracteristica() As orden_caracteristica
        Get
            If _OrdenCaracteristica Is Nothing Then
                _OrdenCaracteristica = New orden_caracteristica
            End If
            Return _OrdenCaracteristica
        End Get
        Set(ByVal value As orden_caracteristica)
            _OrdenCaracteristica = value
        End Set
    End Property


#Region "Variables Publicas"
    ''' <summary>
    ''' Not declared WithEvents, so no handlers follow this object when it is replaced. Otherwise it
    ''' has the same lazy creation as Trabajo.
    ''' </summary>
    Private _TrabajoAux As trabajo
    Public Property TrabajoAux() As trabajo
        Get
            If _TrabajoAux Is Nothing Then
                _TrabajoAux = New trabajo
            End If
            Return _TrabajoAux
        End Get
        Set(ByVal value As trabajo)
            _TrabajoAux = value
        End Set
    End Property

    Private _ModeloSeleccionado As modelo
    Public Property ModeloSeleccionado() As modelo
        Get
            If _ModeloSeleccionado Is Nothing Then
                _ModeloSeleccionado = New modelo
            End If
            Return _ModeloSeleccionado
        End Get
        Set(ByVal value As modelo)
            _ModeloSeleccionado = value
        End Set
    End Property

    ''' <summary>
    ''' Cached depot for stock linked to work orders. There is no setter, so whatever the first read
    ''' resolves stays for the life of this instance.
    ''' </summary>
    Private _DepositoOrden As deposito
    Public ReadOnly Property DepositoOrden() As deposito
        Get
            If _DepositoOrden Is Nothing Then
                _DepositoOrden = New deposito
                ' Reads the "DEPOSITO ORDEN TRABAJO" parameter scoped to the session's current
                ' branch id, with default "0". The branch active at the first read is the one that
                ' counts.
                Dim idDeposito As String = parametro.GetValor("DEPOSITO ORDEN TRABAJO", "0", "Identificador del depósito donde se colocan los productos de stock asociados a una orden de trabajo.", ClsVariablesSesion.Instancia.Sucursal.id)
                ' AndAlso keeps CInt from running on non-numeric text. For example, "12" passes
                ' and looks up depot 12, while "0", an empty value or "abc" skip the lookup.
                If IsNumeric(idDeposito) AndAlso CInt(idDeposito) > 0 Then
                    ' Looks the id up in the enumerated depot list, so the returned object is the
                    ' list's own instance, not a copy loaded here.
                    Dim obj As deposito = ClsEnumerados.Instancia.lst_Deposito.Find(Function(dep) dep.id = CInt(idDeposito))
                    ' If no depot has that id, _DepositoOrden stays the empty deposito created
                    ' above. That empty fallback is cached too, so later reads keep returning it
                    ' even if the parameter is fixed afterwards.
                    If obj IsNot Nothing Then
                        _DepositoOrden = obj
                    End If
                End If
            End If
            Return _DepositoOrden
        End Get
    End Property

    Private _Presupuesto As presupuesto

    Public Property Presupuesto() As presupuesto
        Get
            If _Presupuesto Is Nothing Then
                _Presupuesto = New presupuesto
            End If
            Return _Presupuesto
        End Get
        Set(ByVal value As presupuesto)
            _Presupuesto = value
        End Set
    End Property
    ''' <summary>
    ''' ProductoStk and ProductoCliente share the producto_stk type but have separate fields, so
    ''' each is created and replaced on its own.
    ''' </summary>
    Private _ProductoStk As producto_stk

    Public Property ProductoStk() As producto_stk
        Get
            If _ProductoStk Is Nothing Then
                _ProductoStk = New producto_stk
            End If
            Return _ProductoStk
        End Get
        Set(ByVal value As producto_stk)
            _ProductoStk = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy pattern as ProductoStk; its instance is independent of ProductoStk.
    ''' </summary>
    Private _ProductoCliente As producto_stk
    Public Property ProductoCliente() As producto_stk
        Get
            If _ProductoCliente Is Nothing Then
                _ProductoCliente = New producto_stk
            End If
            Return _ProductoCliente
        End Get
        Set(ByVal value As producto_stk)
            _ProductoCliente = value
        End Set
    End Property

    Private _ClienteSucursal As cliente_sucursal
    Public Property ClienteSucursal() As cliente_sucursal
        Get
            If _ClienteSucursal Is Nothing Then
                _ClienteSucursal = New cliente_sucursal
            End If
            Return _ClienteSucursal
        End Get
        Set(ByVal value As cliente_sucursal)
            _ClienteSucursal = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily created list of jobs, separate from lstTrabajosRubro and TrabajosFiltrados, which
    ''' start as their own empty lists.
    ''' </summary>
    Private WithEvents _lstTrabajo As List(Of trabajo)
    Public Property lstTrabajo() As List(Of trabajo)
        Get
            If _lstTrabajo Is Nothing Then
                _lstTrabajo = New List(Of trabajo)
            End If
            Return _lstTrabajo
        End Get
        Set(ByVal value As List(Of trabajo))
            _lstTrabajo = value
        End Set
    End Property

    Private WithEvents _lstTrabajosRubro As List(Of trabajo)
    Public Property lstTrabajosRubro() As List(Of trabajo)
        Get
            If _lstTrabajosRubro Is Nothing Then
                _lstTrabajosRubro = New List(Of trabajo)
            End If
            Return _lstTrabajosRubro
        End Get
        Set(ByVal value As List(Of trabajo))
            _lstTrabajosRubro = value
        End Set
    End Property
    Private _lstTrabajoPrecio As List(Of trabajo_precio)
    Public Property lstTrabajoPrecio() As List(Of trabajo_precio)
        Get
            If _lstTrabajoPrecio Is Nothing Then
                _lstTrabajoPrecio = New List(Of trabajo_precio)
            End If
            Return _lstTrabajoPrecio
        End Get
        Set(ByVal value As List(Of trabajo_precio))
            _lstTrabajoPrecio = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty list of its own; it stays separate from lstTrabajo unless code assigns
    ''' the same list to both.
    ''' </summary>
    Private WithEvents _TrabajosFiltrados As List(Of trabajo)
    Public Property TrabajosFiltrados() As List(Of trabajo)
        Get
            If _TrabajosFiltrados Is Nothing Then
                _TrabajosFiltrados = New List(Of trabajo)
            End If
            Return _TrabajosFiltrados
        End Get
        Set(ByVal value As List(Of trabajo))
            _TrabajosFiltrados = value
        End Set
    End Property

    Private WithEvents _Rubros As List(Of rubro)

#Region ""
    ''' <summary>
    ''' Until a list is assigned, the getter returns the shared ClsEnumerados list itself, not a copy. Adding or
    ''' removing items through it changes the list for every other user.
    ''' </summary>
    Public Property Rubros() As List(Of rubro)
        Get
            ' Assigning Nothing through the setter brings back the fallback to the shared list.
            ' The other properties would instead create a new empty list.
            If _Rubros IsNot Nothing Then
                Return _Rubros
            End If
            Return ClsEnumerados.Instancia.lst_Rubro
        End Get
        Set(ByVal value As List(Of rubro))
            _Rubros = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Lazily created list of orders, following the same pattern as the other list properties.
    ''' </summary>
    Private _lst_Orden As List(Of orden)
    Public Property lst_Orden() As List(Of orden)
        Get
            If _lst_Orden Is Nothing Then
                _lst_Orden = New List(Of orden)
            End If
            Return _lst_Orden
        End Get
        Set(ByVal value As List(Of orden))
            _lst_Orden = value
        End Set
    End Property

    Private _lst_Orden_producto_stk As List(Of orden_producto_stk)
    Public Property lst_Orden_producto_stk() As List(Of orden_producto_stk)
        Get
            If _lst_Orden_producto_stk Is Nothing Then
                _lst_Orden_producto_stk = New List(Of orden_producto_stk)
            End If
            Return _lst_Orden_producto_stk
        End Get
        Set(ByVal value As List(Of orden_producto_stk))
            _lst_Orden_producto_stk = value
        End Set
    End Property
    Private _lstTrabajoCategoria As List(Of trabajo_categoria)

    Public Property lstTrabajoCategoria() As List(Of trabajo_categoria)
        Get
            If _lstTrabajoCategoria Is Nothing Then
                _lstTrabajoCategoria = New List(Of trabajo_categoria)
            End If
            Return _lstTrabajoCategoria
        End Get
        Set(ByVal value As List(Of trabajo_categoria))
            _lstTrabajoCategoria = value
        End Set
    End Property
    Private _RubrosModif As List(Of rubro)

    Public Property RubrosModif() As List(Of rubro)
        Get
            If _RubrosModif Is Nothing Then
                _RubrosModif = New List(Of rubro)
                ' The leading item is a new rubro with only DescripcionModif set, so its other
                ' fields keep their constructor defaults. Code reading the selection can identify
                ' it by its position, index 0.
                Dim Todos As New rubro
                Todos.DescripcionModif = "TODOS"
                _RubrosModif.Add(Todos)
                _RubrosModif.AddRange(getArbolRubros(0, ""))
            End If
            Return _RubrosModif
        End Get
        Set(ByVal value As List(Of rubro))
            _RubrosModif = value
        End Set
    End Property

    ''' <summary>
    ''' These private fields have no property and no lazy creation here. They start as Nothing, and
    ''' code using them must assign a list first.
    ''' </summary>
    Private _blackListOrden As List(Of orden)
    Private _blackLisFornitura As List(Of fornitura)

    Private _Usuarios_Vendedor As List(Of usuario)


    ''' <summary>
    ''' Also starts as Nothing, with no accessor in this section.
    ''' </summary>
    Private _treeTrabajoCategoria As List(Of trabajo_categoria)

    ''' <summary>
    ''' Shared and not cached: every read asks parametro for the default price list id and searches
    ''' the active price lists again, so it reflects the current parameter value.
    ''' </summary>
    Public Shared ReadOnly Property vListaPreciosDefecto() As lista_precio
        Get
            Dim idListaPrecio = parametro.GetIdListaPrecioDefecto

            ' A non-numeric id skips the search and falls through to the empty result below.
            If IsNumeric(idListaPrecio) Then
                ' Returns the object from the enumerated list itself when an active price list has
                ' that id.
                Dim obj As lista_precio = ClsEnumerados.Instancia.lstListaPrecioActivas.Find(Function(lpx) lpx.id = idListaPrecio)
                If Not obj Is Nothing Then
                    Return obj
                End If
            End If

            ' When the id is not numeric or matches no active list, each read returns a new empty
            ' lista_precio. Two such reads give different objects, so comparing references between
            ' reads fails.
            Return New lista_precio
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Protected, so derived classes can read and change it; it starts at 0 for each instance.
    ''' </summary>
    Protected incrementoSegundos As Integer = 0

#End Region

End Class
