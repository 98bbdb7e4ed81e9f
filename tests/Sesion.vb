' One collection, run on one thread: the screens' windows belong to the thread that made them, and a later test on another thread could wait on them for ever (Invoke, modal loops).
<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly, MaxParallelThreads:=1)>

''' <summary>
''' Opens the program's session once, as the start does (database from MODSERVICIOS_DB where set),
''' and runs test code inside a transaction that is rolled back.
''' </summary>
Public Module Sesion

    Public Function Abrir() As ClsVariablesSesion
        If ClsVariablesSesion.Instancia Is Nothing Then MenuPrincipal.IniciarSesion(Environment.GetEnvironmentVariable("MODSERVICIOS_DB"))
        Return ClsVariablesSesion.Instancia
    End Function

    Public ReadOnly Property Conn As MySqlConnection
        Get
            Return Abrir().getConn
        End Get
    End Property

    ''' <summary>Runs the code in a transaction of the session and rolls it back, leaving nothing written.</summary>
    Public Sub EnTransaccion(codigo As Action(Of MySqlTransaction))
        Abrir().IniciarTrn()
        Dim trn = ClsVariablesSesion.Instancia.getTrn
        Try
            codigo(trn)
        Finally
            If ClsVariablesSesion.Instancia.getTrn IsNot Nothing Then trn.Rollback()
        End Try
    End Sub

    ''' <summary>Sets a parameter (of the sucursal given, else of all) on the transaction.</summary>
    Public Sub FijarParametro(nombre As String, valor As String, trn As MySqlTransaction, Optional sucursalId As Integer = 0)
        Using cmd As New MySqlCommand("INSERT INTO parametro (nombre, valor, sucursal_id) VALUES (@n, @v, @s) ON DUPLICATE KEY UPDATE valor = @v", Conn, trn)
            cmd.Parameters.AddWithValue("@n", nombre)
            cmd.Parameters.AddWithValue("@v", valor)
            cmd.Parameters.AddWithValue("@s", sucursalId)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Runs the code in a transaction of the session and commits it (for calls that open their own).</summary>
    Public Function Guardado(Of T)(codigo As Func(Of MySqlTransaction, T)) As T
        Abrir().IniciarTrn()
        Guardado = codigo(ClsVariablesSesion.Instancia.getTrn)
        ClsVariablesSesion.Instancia.getTrn.Commit()
    End Function

    ''' <summary>A new active characteristic of the type, committed, with the cached lists read afresh.</summary>
    Public Function NuevaCaracteristica(tipo As String) As caracteristica
        NuevaCaracteristica = New caracteristica With {.descripcion = "OT " & Guid.NewGuid.ToString("N").Substring(0, 8).ToUpper, .tipo = tipo, .activa = True}
        Dim c = NuevaCaracteristica
        Guardado(Function(trn) c.Insert(Sesion.Conn, trn))
        ClsEnumerados.Instancia.lstCaracteristica = Nothing
        ClsEnumerados.Instancia.lstCaracteristicaActivas = Nothing
    End Function

    ''' <summary>The screen a menu entry opens inside the (shown) main menu, clicked as the user clicks it.</summary>
    Public Function DelMenu(menu As MenuPrincipal, entrada As String) As Form
        CType(menu.MainMenuStrip.Items(0), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = entrada).PerformClick()
        Return menu.ActiveMdiChild
    End Function

    ''' <summary>The order as it is stored.</summary>
    Public Function Cargar(id As Integer) As orden
        Dim o As New orden
        o.FillByorden(id, Conn)
        Return o
    End Function

    ''' <summary>A TCP port of this machine that nothing listens on.</summary>
    Public Function PuertoLibre() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        PuertoLibre = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

End Module
