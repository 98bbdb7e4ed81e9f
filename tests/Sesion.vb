<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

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

End Module
