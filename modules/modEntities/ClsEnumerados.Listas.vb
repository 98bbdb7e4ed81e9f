''' <summary>
''' The lists the screens share, read through ClsEnumerados.Instancia: each loads on first read and
''' loads again after being set to Nothing.
''' </summary>
Partial Public Class ClsEnumerados

    ''' <summary>
    ''' Each member has an explicit number, so its value does not depend on declaration order.
    ''' ClsMensajes passes Usuario to parametro.GetValor for the SMS templates.
    ''' </summary>
    Public Enum Acceso
        Publico = 0
        Interno = 1
        Sistema = 2
        Transaccional = 3
        Usuario = 4
        Oculto = 5
        Edita = 6
        Visible = 7
        Administrador = 8
    End Enum

    ''' <summary>Why a screen asks its owner to refresh.</summary>
    Public Enum MotivoRefresh
        Nuevo
        Modificado
        ordenes
        ORDEN_MODIF
        FACTURA_GENER
        EnvioMensajeSuperv
    End Enum

    ''' <summary>Which depositos a stock selection may use.</summary>
    Public Enum PermisoDeposito
        Todos
        Servicios
        Modificador
        ORDEN_CLIENTE
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so a variable of this type left at its default 0 holds no named
    ''' member. EnumTiposEmpresa follows the same rule.
    ''' </summary>
    Public Enum entidades
        entCliente = 1
        entProveedor = 2
        entUsuario = 3
        entSucursal = 4
    End Enum

    Public Enum EnumTiposEmpresa
        empServicios = 1
        empComercio = 2
    End Enum

    ''' <summary>
    ''' The connection is read from Instancia on every access, so each loader uses the current
    ''' session's connection. Instancia must be set before any list here is first read.
    ''' </summary>
    Private Shared ReadOnly Property Conn As MySqlConnection
        Get
            Return Instancia.getConn
        End Get
    End Property

    ''' <summary>The order state that follows estado (INGRESADA, EN CURSO, FINALIZADA, SUPERVISADA, ENTREGADA); "" after the last or for another.</summary>
    Public Shared Function getEstadoVehiculoSiguiente(estado As String) As String
        ' This chain is shorter than lst_Orden_Estado. A state such as "EN ESPERA" is not in it,
        ' so Array.IndexOf gives -1 and the result is "".
        Dim cadena = {"INGRESADA", "EN CURSO", "FINALIZADA", "SUPERVISADA", "ENTREGADA"}
        Dim i = Array.IndexOf(cadena, estado)
        ' "EN CURSO" gives index 1 and returns "FINALIZADA". "ENTREGADA" is the last, so it
        ' returns "". The comparison is exact and case-sensitive, so "en curso" also returns "".
        Return If(i < 0 OrElse i = cadena.Length - 1, "", cadena(i + 1))
    End Function

    ''' <summary>The maximum length of a text column (32767 where it has none).</summary>
    Public Function getLengthColumn(tabla As String, columna As String) As Integer
        ' DATABASE() limits the search to the schema the connection is using. Tables of the same
        ' name in other schemas are ignored.
        Using cmd As New MySqlCommand("SELECT CHARACTER_MAXIMUM_LENGTH FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @t AND COLUMN_NAME = @c", Conn)
            cmd.Parameters.AddWithValue("@t", tabla)
            cmd.Parameters.AddWithValue("@c", columna)
            Dim v = cmd.ExecuteScalar
            ' An unknown column, or one with no character length (NULL), gives 32767. Larger
            ' lengths are capped: varchar(60) gives 60, while a TEXT column's 65535 gives 32767.
            ' The value is read as Long before capping because MySQL's longtext length of
            ' 4294967295 does not fit in an Integer.
            Return If(v Is Nothing OrElse v Is DBNull.Value, 32767, CInt(Math.Min(CLng(v), 32767)))
        End Using
    End Function

#Region "Listas fijas"

    ''' <summary>
    ''' Every list in this class follows one rule: a Nothing backing field means "not built yet",
    ''' and setting the property to Nothing makes the next read build it again. These fixed lists
    ''' are built in code, with no query.
    ''' </summary>
    Private _lst_Orden_Estado As List(Of String)
    Public Property lst_Orden_Estado As List(Of String)
        Get
            ' The list order is the order in which states are offered. Note that "REINGRESADA",
            ' "EN ESPERA" and others have no successor in getEstadoVehiculoSiguiente.
            If _lst_Orden_Estado Is Nothing Then _lst_Orden_Estado = New List(Of String) From {"INGRESADA", "REINGRESADA", "ENVIADA", "EN LOGISTICA", "RECIBIDA",
                "EN CURSO", "EN ESPERA", "FINALIZADA", "SUPERVISADA", "LISTA PARA ENTREGA", "ENTREGADA"}
            Return _lst_Orden_Estado
        End Get
        Set(value As List(Of String))
            _lst_Orden_Estado = value
        End Set
    End Property

    Private _lst_Valoracion_Com_Linea As List(Of String)
    ''' <summary>The ratings of a communication line, worst to best.</summary>
    Public Property lst_Valoracion_Com_Linea As List(Of String)
        Get
            ' Index 0 is the worst rating and index 4 the best.
            If _lst_Valoracion_Com_Linea Is Nothing Then _lst_Valoracion_Com_Linea = New List(Of String) From {"MUY MALA", "MALA", "REGULAR", "BUENA", "MUY BUENA"}
            Return _lst_Valoracion_Com_Linea
        End Get
        Set(value As List(Of String))
            _lst_Valoracion_Com_Linea = value
        End Set
    End Property

    Private _lst_OrdenMaterialPertenece As List(Of String)
    ''' <summary>Whose a material of an order is.</summary>
    Public Property lst_OrdenMaterialPertenece As List(Of String)
        Get
            If _lst_OrdenMaterialPertenece Is Nothing Then _lst_OrdenMaterialPertenece = New List(Of String) From {"TALLER", "CLIENTE"}
            Return _lst_OrdenMaterialPertenece
        End Get
        Set(value As List(Of String))
            _lst_OrdenMaterialPertenece = value
        End Set
    End Property

#End Region

#Region "Comunicaciones y características"

    Private _Motivos As List(Of motivo)
    Public Property Motivos As List(Of motivo)
        Get
            ' Only active motivos are loaded, so an inactive one can never be found through this
            ' list.
            If _Motivos Is Nothing Then _Motivos = EntidadBase.Lista(Of motivo)("WHERE t.activo = 1 ORDER BY t.orden, t.descripcion", Conn)
            Return _Motivos
        End Get
        Set(value As List(Of motivo))
            _Motivos = value
        End Set
    End Property

    Private _lstMotivoPertenece As List(Of String)
    ''' <summary>The distinct pertenece of the Motivos.</summary>
    Public Property lstMotivoPertenece As List(Of String)
        Get
            ' This list is derived from Motivos when first read. Setting Motivos to Nothing does
            ' not clear it, so it must be set to Nothing as well to reflect a reload.
            If _lstMotivoPertenece Is Nothing Then _lstMotivoPertenece = Motivos.Select(Function(m) m.pertenece).Distinct.ToList
            Return _lstMotivoPertenece
        End Get
        Set(value As List(Of String))
            _lstMotivoPertenece = value
        End Set
    End Property

    Private _lst_ComunicacionCat As List(Of comunicacion_cat)
    ''' <summary>The active communication categories (empty where communications are not used).</summary>
    Public Property lst_ComunicacionCat As List(Of comunicacion_cat)
        Get
            If _lst_ComunicacionCat Is Nothing Then _lst_ComunicacionCat = EntidadBase.Lista(Of comunicacion_cat)("WHERE t.activa = 1 ORDER BY t.descripcion, t.tipo", Conn)
            Return _lst_ComunicacionCat
        End Get
        Set(value As List(Of comunicacion_cat))
            _lst_ComunicacionCat = value
        End Set
    End Property

    Private _lst_ComunicacionEstado As List(Of comunicacion_estado)
    Public Property lst_ComunicacionEstado As List(Of comunicacion_estado)
        Get
            If _lst_ComunicacionEstado Is Nothing Then _lst_ComunicacionEstado = EntidadBase.Lista(Of comunicacion_estado)("ORDER BY t.id", Conn)
            Return _lst_ComunicacionEstado
        End Get
        Set(value As List(Of comunicacion_estado))
            _lst_ComunicacionEstado = value
        End Set
    End Property

    Private _lstCaracteristica As List(Of caracteristica)
    Public Property lstCaracteristica As List(Of caracteristica)
        Get
            ' All characteristics are loaded, inactive ones included. This is the list
            ' FrmCaracteristica searches for duplicates before inserting.
            If _lstCaracteristica Is Nothing Then _lstCaracteristica = EntidadBase.Lista(Of caracteristica)("ORDER BY t.tipo, t.orden, t.descripcion", Conn)
            Return _lstCaracteristica
        End Get
        Set(value As List(Of caracteristica))
            _lstCaracteristica = value
        End Set
    End Property

    Private _lstCaracteristicaActivas As List(Of caracteristica)
    Public Property lstCaracteristicaActivas As List(Of caracteristica)
        Get
            ' The active list is a filtered copy of the list but shares its objects, and it is
            ' cached separately. After lstCaracteristica is reloaded, this list keeps the old
            ' objects until it too is set to Nothing. The same holds for lstTiposCaracteristicas.
            If _lstCaracteristicaActivas Is Nothing Then _lstCaracteristicaActivas = lstCaracteristica.FindAll(Function(c) c.activa)
            Return _lstCaracteristicaActivas
        End Get
        Set(value As List(Of caracteristica))
            _lstCaracteristicaActivas = value
        End Set
    End Property

    Private _lstTiposCaracteristicas As List(Of String)
    Public Property lstTiposCaracteristicas As List(Of String)
        Get
            ' Each tipo appears once, in alphabetical order.
            If _lstTiposCaracteristicas Is Nothing Then _lstTiposCaracteristicas = lstCaracteristica.Select(Function(c) c.tipo).Distinct.OrderBy(Function(t) t).ToList
            Return _lstTiposCaracteristicas
        End Get
        Set(value As List(Of String))
            _lstTiposCaracteristicas = value
        End Set
    End Property

    ''' <summary>The situations a quote can be put in (tipo PRESUPUESTO.SITUACION), the inactive ones too where incluirInactivas.</summary>
    Public Function lst_CaracteristicaPresupuestoSituacion(incluirInactivas As Boolean) As List(Of caracteristica)
        ' Nothing is cached here. Each call filters the current lstCaracteristica again and
        ' returns the same objects, not copies.
        Return lstCaracteristica.FindAll(Function(c) c.tipo = "PRESUPUESTO.SITUACION" AndAlso (incluirInactivas OrElse c.activa))
    End Function

    Private _lstSalutacionPlantillaActiva As List(Of salutacion)
    Public Property lstSalutacionPlantillaActiva As List(Of salutacion)
        Get
            If _lstSalutacionPlantillaActiva Is Nothing Then _lstSalutacionPlantillaActiva = EntidadBase.Lista(Of salutacion)("WHERE t.activa = 1 ORDER BY t.id", Conn)
            Return _lstSalutacionPlantillaActiva
        End Get
        Set(value As List(Of salutacion))
            _lstSalutacionPlantillaActiva = value
        End Set
    End Property

#End Region

#Region "Configuración, usuarios y sucursales"

    Private _Formularios As List(Of formulario)
    Public Property Formularios As List(Of formulario)
        Get
            If _Formularios Is Nothing Then _Formularios = EntidadBase.Lista(Of formulario)("ORDER BY t.nombre_form", Conn)
            Return _Formularios
        End Get
        Set(value As List(Of formulario))
            _Formularios = value
        End Set
    End Property

    Private _lstFormularioConfiguracion As List(Of formulario_configuracion)
    Public Property lstFormularioConfiguracion As List(Of formulario_configuracion)
        Get
            If _lstFormularioConfiguracion Is Nothing Then _lstFormularioConfiguracion = EntidadBase.Lista(Of formulario_configuracion)("ORDER BY t.nombre_form", Conn)
            Return _lstFormularioConfiguracion
        End Get
        Set(value As List(Of formulario_configuracion))
            _lstFormularioConfiguracion = value
        End Set
    End Property

    Private _Roles As List(Of rol)
    Public Property Roles As List(Of rol)
        Get
            If _Roles Is Nothing Then _Roles = EntidadBase.Lista(Of rol)("ORDER BY t.nombre", Conn)
            Return _Roles
        End Get
        Set(value As List(Of rol))
            _Roles = value
        End Set
    End Property

    Private _Usuario_Roles As List(Of usuario_rol)
    Public Property Usuario_Roles As List(Of usuario_rol)
        Get
            If _Usuario_Roles Is Nothing Then _Usuario_Roles = EntidadBase.Lista(Of usuario_rol)("ORDER BY t.usuario_id, t.rol_id", Conn)
            Return _Usuario_Roles
        End Get
        Set(value As List(Of usuario_rol))
            _Usuario_Roles = value
        End Set
    End Property

    Private _lst_Usuario As List(Of usuario)
    ''' <summary>The active usuarios.</summary>
    Public Property lst_Usuario As List(Of usuario)
        Get
            ' The ORDER BY uses the alias tp besides t, so the query Lista builds for usuario must
            ' provide that alias.
            If _lst_Usuario Is Nothing Then _lst_Usuario = EntidadBase.Lista(Of usuario)("WHERE t.activo = 1 ORDER BY tp.apellido, tp.nombre", Conn)
            Return _lst_Usuario
        End Get
        Set(value As List(Of usuario))
            _lst_Usuario = value
        End Set
    End Property

    ''' <summary>
    ''' The sucursales for a filter: the active ones only where soloActivas, only the session's
    ''' where soloSesion, with a first item "TODAS" (id 0) where agregarTodas.
    ''' </summary>
    Public Function lst_SucursalesSesionTodas(agregarTodas As Boolean, soloActivas As Boolean, soloSesion As Boolean) As List(Of sucursal)
        ' Nothing is cached; each call builds a new list. With soloSesion the result holds at most
        ' the session's own sucursal, or nothing if it is not among the sucursales chosen by
        ' soloActivas.
        Dim lst = If(soloActivas, Instancia.Empresa.lstSucursalActivas, Instancia.Empresa.Sucursales).
            Where(Function(s) Not soloSesion OrElse s.id = Instancia.Sucursal.id).ToList
        ' The "TODAS" item is built only here and is never saved. Its id is left at the default of
        ' a new sucursal.
        If agregarTodas Then lst.Insert(0, New sucursal With {.nombre = "TODAS"})
        Return lst
    End Function

#End Region

#Region "Depósitos y usuarios de la sucursal"

    Private _lst_Deposito As List(Of deposito)
    ''' <summary>The active depositos of every sucursal.</summary>
    Public Property lst_Deposito As List(Of deposito)
        Get
            ' Only active depositos are loaded, for every sucursal, ordered by nro_deposito.
            If _lst_Deposito Is Nothing Then _lst_Deposito = EntidadBase.Lista(Of deposito)("WHERE t.activo = 1 ORDER BY t.nro_deposito", Conn)
            Return _lst_Deposito
        End Get
        Set(value As List(Of deposito))
            _lst_Deposito = value
        End Set
    End Property

    Private _lst_DepositoSucursal As List(Of deposito)
    ''' <summary>The active depositos of the session's sucursal.</summary>
    Public Property lst_DepositoSucursal As List(Of deposito)
        Get
            ' The filter uses the sucursal current at first read. Because the result is cached, a
            ' change of sucursal needs this list set to Nothing to be recomputed.
            If _lst_DepositoSucursal Is Nothing Then _lst_DepositoSucursal = lst_Deposito.FindAll(Function(d) d.sucursal_id = Instancia.Sucursal.id)
            Return _lst_DepositoSucursal
        End Get
        Set(value As List(Of deposito))
            _lst_DepositoSucursal = value
        End Set
    End Property

    Private _lst_UsuariosSucursal As List(Of usuario)
    ''' <summary>The active usuarios of the session's sucursal (a usuario without usuario_sucursal rows works in every one).</summary>
    Public Property lst_UsuariosSucursal As List(Of usuario)
        Get
            ' @p0 is bound to the session's sucursal id. A usuario with no usuario_sucursal rows
            ' passes the NOT EXISTS branch and appears for every sucursal. Like
            ' lst_DepositoSucursal, the result is cached for the sucursal current at first read.
            If _lst_UsuariosSucursal Is Nothing Then _lst_UsuariosSucursal = EntidadBase.Lista(Of usuario)("WHERE t.activo = 1 AND (NOT EXISTS (SELECT 1 FROM usuario_sucursal us WHERE us.usuario_id = t.id) " &
                "OR EXISTS (SELECT 1 FROM usuario_sucursal us WHERE us.usuario_id = t.id AND us.sucursal_id = @p0)) ORDER BY tp.apellido, tp.nombre", Conn, Instancia.Sucursal.id)
            Return _lst_UsuariosSucursal
        End Get
        Set(value As List(Of usuario))
            _lst_UsuariosSucursal = value
        End Set
    End Property

#End Region

End Class
