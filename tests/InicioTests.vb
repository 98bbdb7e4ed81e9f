''' <summary>
''' Checks that Sesion.Abrir builds the session from configuration: sucursal 1, superuser 2, an open
''' connection, and the same object as ClsEnumerados.Instancia. Also checks that a wrong password
''' makes ClsVariablesSesion.Iniciar throw.
''' </summary>
Public Class InicioTests

    <Fact>
    Public Sub LaSesionSeArmaDesdeLaConfiguracion()
        Dim ses = Sesion.Abrir()
        Assert.Equal(1, ses.Sucursal.id)
        Assert.Equal(2, ses.Usuario.id)
        Assert.Equal("Administrador", ses.Usuario.nombre)
        Assert.True(ses.Usuario.superusuario)
        Assert.Equal(Data.ConnectionState.Open, ses.getConn.State)
        Assert.Same(ses, ClsEnumerados.Instancia)
    End Sub

    <Fact>
    Public Sub UnaClaveEquivocadaNoAbreLaSesion()
        Assert.ThrowsAny(Of Exception)(Sub() ClsVariablesSesion.Iniciar("localhost", "servicios", "servicios", "otra", 1, 2))
        Sesion.Abrir()
    End Sub

End Class
