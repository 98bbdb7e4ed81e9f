''' <summary>A branch of the empresa; its entidad holds its name and address.</summary>
Partial Public Class sucursal
    Inherits EntidadBase

    Public Property nro As Integer
    Public Property nombre As String = ""
    Public Property entidad_id As Integer
    Public Property activa As Boolean = True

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

    Public ReadOnly Property descripcion As String
        Get
            Return nombre
        End Get
    End Property

    ''' <summary>The sucursal named with its company (its entidad's razón social): "Empresa - Sucursal".</summary>
    Public ReadOnly Property v_EmpresaSucursal As String
        Get
            Dim empresa = Entidad.razon_social.Trim
            Return If(empresa = "" OrElse empresa = nombre, nombre, empresa & " - " & nombre)
        End Get
    End Property

    Public Sub FillBysucursal(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
