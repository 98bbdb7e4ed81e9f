''' <summary>The program's main menu: one entry per screen of the module.</summary>
Public Class MenuPrincipal
    Inherits Form

    Private ReadOnly menu As New MenuStrip

    Public Sub New()
        Text = "Servicios - " & ClsVariablesSesion.Instancia.Sucursal.nombre & " - " & ClsVariablesSesion.Instancia.Usuario.nombre
        Size = New Size(900, 600)
        IsMdiContainer = True
        MainMenuStrip = menu
        Controls.Add(menu)
        Dim pantallas = New ToolStripMenuItem("Pantallas")
        menu.Items.Add(pantallas)
        For Each entrada In Entradas()
            Dim crear = entrada.Value
            pantallas.DropDownItems.Add(entrada.Key, Nothing, Sub() Abrir(crear()))
        Next
        menu.Items.Add(New ToolStripMenuItem("Salir", Nothing, Sub() Close()))
    End Sub

    ''' <summary>Builds the session from My.Settings (another database where one is named).</summary>
    Public Shared Function IniciarSesion(Optional db As String = Nothing) As ClsVariablesSesion
        ' Mono leaves user-scoped settings empty instead of reading the program's .config: read its section.
        Dim seccion = TryCast(Configuration.ConfigurationManager.GetSection("userSettings/modServicios.My.MySettings"), Configuration.ClientSettingsSection)
        For Each s As Configuration.SettingElement In If(seccion?.Settings, New Configuration.SettingElementCollection)
            If String.IsNullOrEmpty(CStr(My.Settings(s.Name))) Then My.Settings(s.Name) = s.Value.ValueXml.InnerText
        Next
        With My.Settings
            Return ClsVariablesSesion.Iniciar(.host, If(db, .db), .user, .pass, CInt(.sucId), CInt(.usuId))
        End With
    End Function

    ''' <summary>The screens, by menu text, each with the code that creates it.</summary>
    Public Shared Function Entradas() As List(Of KeyValuePair(Of String, Func(Of Form)))
        Dim lst As New List(Of KeyValuePair(Of String, Func(Of Form)))
        Dim agregar = Sub(texto As String, crear As Func(Of Form)) lst.Add(New KeyValuePair(Of String, Func(Of Form))(texto, crear))
        ' A screen of a client the user picks first (none when he cancels).
        Dim deCliente = Function(crear As Func(Of cliente, Form)) Function() As Form
                            Dim dlg As New modEntidad.DlgCliente
                            Return If(dlg.ShowDialog = DialogResult.OK, crear(CType(dlg.Tag, cliente)), Nothing)
                        End Function
        ' Órdenes de trabajo
        agregar("Órdenes de trabajo", Function() New FrmAdmOrdenesTrabajo())
        agregar("Órdenes de trabajo de un taller", Function() FrmAdmOrdenesTrabajo.DeTaller())
        agregar("Órdenes de trabajo de un cliente", deCliente(Function(c) New FrmAdmOrdenesTrabajo(c)))
        agregar("Buscar órdenes de trabajo", Function() New DlgOrdenes())
        agregar("Envíos de órdenes de trabajo", Function() New FrmAdmEnviosOT())
        agregar("Fornituras", Function() New DlgFornituras())

        ' Órdenes de producto
        agregar("Órdenes de producto", Function() New FrmAdmOrdenesProducto(True))
        agregar("Órdenes de producto de un cliente", deCliente(Function(c) New FrmAdmOrdenesProducto(c)))
        agregar("Gestión de equipos de clientes", Function() New FrmGestionEquipoCliente())
        agregar("Gestión de equipos de un cliente", deCliente(Function(c) New FrmGestionEquipoCliente(c)))

        ' Presupuestos, trabajos y precios
        agregar("Presupuestos", Function() New FrmAdmPresupuestosProductos())
        agregar("Trabajos, costos y precios", Function() New FrmTrabajo(ClsVariablesSesion.Instancia))
        agregar("Buscar trabajos", Function() New DlgTrabajos())
        agregar("Tipos de trabajos", Function() New FrmTrabajoCategoria())
        agregar("Actualización de precios de trabajos", Function() New FrmActualizacionTrabajos())
        agregar("Actualización de precios de trabajos por lista", Function() New FrmActualizacionTrabajosListaPrecios())

        ' Rubros e inventarios de servicio
        agregar("Rubros", Function() New FrmProductoRubro(ClsVariablesSesion.Instancia))
        agregar("Inventarios de servicio", Function() New FrmDiferenciasInventariosServ(False))
        agregar("Mis inventarios de servicio", Function() New FrmDiferenciasInventariosServ(True))

        Return lst
    End Function

    ''' <summary>Shows the screen inside the menu, as the screens expect (their sub-screens take its MdiParent).</summary>
    Private Sub Abrir(f As Form)
        If f Is Nothing Then Return
        f.MdiParent = Me
        f.Show()
    End Sub

End Class
