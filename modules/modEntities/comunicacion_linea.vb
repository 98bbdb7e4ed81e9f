''' <summary>
''' One contact of a communication: who, when, why (motivo_id) and what was said. The motive
''' object is read as linea.Motivo, an extension (see ComunicacionLineaMotivo): a member of that
''' name here would clash with the type motivo in files that import this class.
''' </summary>
Partial Public Class comunicacion_linea
    Inherits EntidadBase

    Public Property comunicacion_id As Integer
    Public Property entidad_id As Integer
    Public Property fechahora As Date
    Public Property motivo_id As Integer
    Public Property sucursal_id As Integer
    Public Property valoracion As String = ""
    Public Property usuario_id As Integer
    Public Property observaciones As String = ""

    Private _Comunicacion As comunicacion
    Public Property Comunicacion As comunicacion
        Get
            If _Comunicacion Is Nothing Then _Comunicacion = Uno(Of comunicacion)(comunicacion_id)
            Return _Comunicacion
        End Get
        Set(value As comunicacion)
            _Comunicacion = value
            If value IsNot Nothing Then comunicacion_id = value.id
        End Set
    End Property

    Private _Usuario As usuario
    Public Property Usuario As usuario
        Get
            If _Usuario Is Nothing Then _Usuario = Uno(Of usuario)(usuario_id)
            Return _Usuario
        End Get
        Set(value As usuario)
            _Usuario = value
            If value IsNot Nothing Then usuario_id = value.id
        End Set
    End Property

    Private _Entidad As entidad
    Public Property Entidad As entidad
        Get
            If _Entidad Is Nothing Then _Entidad = Uno(Of entidad)(entidad_id)
            Return _Entidad
        End Get
        Set(value As entidad)
            _Entidad = value
            If value IsNot Nothing Then entidad_id = value.id
        End Set
    End Property

    Private _MotivoLinea As motivo
    ''' <summary>The motive of the line (loaded by motivo_id; read by callers as linea.Motivo).</summary>
    Public Property MotivoLinea As motivo
        Get
            If _MotivoLinea Is Nothing Then _MotivoLinea = Uno(Of motivo)(motivo_id)
            Return _MotivoLinea
        End Get
        Set(value As motivo)
            _MotivoLinea = value
            If value IsNot Nothing Then motivo_id = value.id
        End Set
    End Property

    Private _lst_Tarea As List(Of tarea)
    Public Property lst_Tarea As List(Of tarea)
        Get
            If _lst_Tarea Is Nothing Then _lst_Tarea = If(id = 0, New List(Of tarea), Muchos(Of tarea)("comunicacion_linea_id", id))
            Return _lst_Tarea
        End Get
        Set(value As List(Of tarea))
            _lst_Tarea = value
        End Set
    End Property

    Public Sub FillBycomunicacion_linea(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class

''' <summary>linea.Motivo: the line's motive object (comunicacion_linea.MotivoLinea).</summary>
Public Module ComunicacionLineaMotivo

    <Runtime.CompilerServices.Extension>
    Public Function Motivo(linea As comunicacion_linea) As motivo
        Return linea.MotivoLinea
    End Function

End Module
