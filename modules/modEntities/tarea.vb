''' <summary>A task to do by a date (a commitment with a client or workshop), tied to a communication line.</summary>
Partial Public Class tarea
    Inherits EntidadBase

    Public Property descripcion As String = ""
    Public Property prioridad As Integer
    Public Property fecha_hora As Date
    Public Property fecha_hora_tarea As Date
    Public Property fecha_hora_fin As Date
    Public Property telefono_contacto As String = ""
    Public Property observaciones As String = ""
    Public Property estado As String = ""
    Public Property comunicacion_linea_id As Integer
    Public Property entidad_id As Integer
    Public Property usuario_id_registro As Integer
    Public Property usuario_id_responsable As Integer
    Public Property tarea_categoria_id As Integer

    ''' <summary>
    ''' Cache of the entidad, filled on the first read of Entidad and kept after that, so changing
    ''' entidad_id alone does not load a different entidad.
    ''' </summary>
    Private _Entidad As entidad
    Public Property Entidad As entidad
        Get
            If _Entidad Is Nothing Then _Entidad = Uno(Of entidad)(entidad_id)
            Return _Entidad
        End Get
        Set(value As entidad)
            _Entidad = value
            ' Setting Nothing only empties the cache and leaves entidad_id as it is, so the next
            ' read loads the entidad of the old key again.
            If value IsNot Nothing Then entidad_id = value.id
        End Set
    End Property

End Class
