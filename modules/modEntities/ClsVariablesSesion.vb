''' <summary>The session: its connection and transaction, usuario, sucursal, empresa and configuration.</summary>
Public Class ClsVariablesSesion
    Inherits ClsEnumerados

    Public Property getConn As MySqlConnection
    Public Property Usuario As usuario
    Public Property Sucursal As sucursal
    Public Property cfg As cfg_Configuracion

    Private _trn As MySqlTransaction
    ' MySqlTransaction keeps its connection after Commit/Rollback; its "open" flag tells whether it is finished.
    Private Shared ReadOnly campoAbierta As Reflection.FieldInfo = GetType(MySqlTransaction).GetField("open", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    ''' <summary>The open transaction; Nothing once it is committed or rolled back.</summary>
    Public ReadOnly Property getTrn As MySqlTransaction
        Get
            If _trn IsNot Nothing AndAlso Not CBool(campoAbierta.GetValue(_trn)) Then _trn = Nothing
            Return _trn
        End Get
    End Property

    Public Sub IniciarTrn()
        _trn = getConn.BeginTransaction()
    End Sub

    Private _Empresa As ClsEmpresa
    Public Property Empresa As ClsEmpresa
        Get
            If _Empresa Is Nothing Then _Empresa = New ClsEmpresa
            Return _Empresa
        End Get
        Set(value As ClsEmpresa)
            _Empresa = value
        End Set
    End Property

    Public ReadOnly Property FechaHora As Date
        Get
            Return ClsMain.FechaHora
        End Get
    End Property

    ''' <summary>
    ''' Opens the connection and loads the sucursal and usuario given; becomes Instancia.
    ''' Throws where the server refuses the connection or either row does not exist.
    ''' </summary>
    Public Shared Function Iniciar(host As String, db As String, user As String, pass As String, sucId As Integer, usuId As Integer) As ClsVariablesSesion
        Dim builder As New MySqlConnectionStringBuilder With {.Server = host, .Database = db, .UserID = user, .Password = pass,
            .SslMode = MySqlSslMode.None, .CharacterSet = "utf8mb4", .AllowUserVariables = True, .ConvertZeroDateTime = True}
        Dim conn As New MySqlConnection(builder.ConnectionString)
        conn.Open()
        Dim ses As New ClsVariablesSesion With {.getConn = conn}
        Instancia = ses
        ses.Sucursal = New sucursal
        ses.Usuario = New usuario
        If Not ses.Sucursal.CargarPorId(sucId, conn) Then Throw New ApplicationException("No existe la sucursal " & sucId)
        If Not ses.Usuario.CargarPorId(usuId, conn) Then Throw New ApplicationException("No existe el usuario " & usuId)
        ses.cfg = New cfg_Configuracion
        ses.cfg.CargarPorId(1, conn)
        Return ses
    End Function

End Class

''' <summary>The empresa of the session: its sucursales, all and active ones (reloaded after Nothing).</summary>
Public Class ClsEmpresa

    Private _Sucursales As List(Of sucursal)
    Public Property Sucursales As List(Of sucursal)
        Get
            If _Sucursales Is Nothing Then _Sucursales = EntidadBase.Lista(Of sucursal)("ORDER BY t.nro", ClsVariablesSesion.Instancia.getConn)
            Return _Sucursales
        End Get
        Set(value As List(Of sucursal))
            _Sucursales = value
        End Set
    End Property

    Private _lstSucursalActivas As List(Of sucursal)
    Public Property lstSucursalActivas As List(Of sucursal)
        Get
            If _lstSucursalActivas Is Nothing Then _lstSucursalActivas = EntidadBase.Lista(Of sucursal)("WHERE t.activa = 1 ORDER BY t.nro", ClsVariablesSesion.Instancia.getConn)
            Return _lstSucursalActivas
        End Get
        Set(value As List(Of sucursal))
            _lstSucursalActivas = value
        End Set
    End Property

End Class
