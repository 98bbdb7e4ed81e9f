''' <summary>A supplier or workshop: an entidad (same id) with its trading name.</summary>
Partial Public Class proveedor
    Inherits entidad

    Public Property fnombre As String = ""

    Public Overrides ReadOnly Property Tabla As String
        Get
            Return "proveedor"
        End Get
    End Property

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

    Public Sub FillByproveedor(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
