''' <summary>
''' Base of the business classes: the session's connection and its one transaction, and the dates
''' the screens start from.
''' </summary>
Public Class ClsMain

    Public ReadOnly Property getConn As MySqlConnection
        Get
            Return ClsVariablesSesion.Instancia.getConn
        End Get
    End Property

    ''' <summary>The session's open transaction, or Nothing once it is committed or rolled back.</summary>
    Public ReadOnly Property gettrn As MySqlTransaction
        Get
            Return ClsVariablesSesion.Instancia.getTrn
        End Get
    End Property

    Public Sub IniciarTrn()
        ClsVariablesSesion.Instancia.IniciarTrn()
    End Sub

    Public Shared ReadOnly Property FechaHora As Date
        Get
            Dim ahora = Date.Now
            Return New Date(ahora.Year, ahora.Month, ahora.Day, ahora.Hour, ahora.Minute, ahora.Second)
        End Get
    End Property

    Public Shared ReadOnly Property FechaHoy As Date
        Get
            Return Date.Today
        End Get
    End Property

    ''' <summary>The start of the default search range: the given date, or two months back.</summary>
    Public Function FirstDay(Optional fecha As Date = Nothing) As Date
        If fecha = Date.MinValue Then Return FechaHoy.AddMonths(-2)
        Return fecha.Date
    End Function

    ''' <summary>The end of the default search range: the given date, or a month ahead.</summary>
    Public Function LastDay(Optional fecha As Date = Nothing) As Date
        If fecha = Date.MinValue Then Return FechaHoy.AddMonths(1)
        Return fecha.Date
    End Function

    Public Function get_FirstDay(Optional fecha As Date = Nothing) As Date
        Return FirstDay(fecha)
    End Function

    Public Function get_LastDay(Optional fecha As Date = Nothing) As Date
        Return LastDay(fecha)
    End Function

End Class
