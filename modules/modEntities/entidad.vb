''' <summary>A person or company: clients, workshops, usuarios and sucursales are entidades.</summary>
Partial Public Class entidad
    Inherits EntidadBase

    Public Property nombre As String = ""
    Public Property apellido As String = ""
    Public Property razon_social As String = ""
    Public Property documento As String = ""
    Public Property telefono As String = ""
    Public Property celular As String = ""
    Public Property email As String = ""
    Public Property direccion As String = ""

    Public Sub FillByentidad(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
