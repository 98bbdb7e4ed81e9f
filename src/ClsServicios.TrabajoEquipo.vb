' Adds string properties, a decimal quantity and a linked orden_trabajo entity to the partial
' trabajo_equipo class nested in ClsServicios.
Imports VB = Microsoft.VisualBasic

Imports Newtonsoft.Json
Imports modEntities.OrmModel

Imports MySql.Data.MySqlClient
Imports modFunciones
Imports modFunciones.FuncUtiles
Imports modComunicacion
Imports modEntities

Partial Public Class ClsServicios
    Inherits modEntities.ClsMain

    Partial Public Class trabajo_equipo
        Public Property vEstadoOT As String
        Public Property vClienteAyN As String
        Public Property vOrdenClienteSucursal As String
        Public Property vOrdenEquipo As String
        Public Property vOrdenEstadoEquipo As String
        Public Property vCodTrabajo As String
        ''' <summary>
        ''' As a Decimal, this reads 0 until it is assigned.
        ''' </summary>
        Public Property cantidad As Decimal
        Public Property vDescripcionCompleta As String

        ''' <summary>
        ''' This reads Nothing until assigned, so check it before using its members.
        ''' </summary>
        Public Property OrdenTrabajo As modEntities.orden_trabajo

    End Class


End Class
