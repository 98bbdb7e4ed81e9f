''' <summary>
''' An entity that extends the entidad row of the same id (usuario, cliente, proveedor): its own
''' table, named like the class, holds the rest; its Entidad is itself.
''' </summary>
Public MustInherit Class EntidadExtendida
    Inherits entidad

    Public Overrides ReadOnly Property TablaPadre As String
        Get
            Return "entidad"
        End Get
    End Property

    Public ReadOnly Property entidad_id As Integer
        Get
            Return id
        End Get
    End Property

    Public Property Entidad As entidad
        Get
            Return Me
        End Get
        Set(value As entidad)
            If value IsNot Nothing Then id = value.id
        End Set
    End Property

End Class
