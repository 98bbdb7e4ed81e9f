''' <summary>A branch (site) of a client.</summary>
Partial Public Class cliente_sucursal
    Inherits EntidadBase

    Public Property cliente_id As Integer
    Public Property nombre As String = ""
    Public Property direccion As String = ""

    Private _Cliente As cliente
    ''' <summary>
    ''' Loaded from cliente_id on first read and then cached; setting a client also copies its id
    ''' into cliente_id, while setting Nothing clears only the cache, so the next read reloads by
    ''' the old cliente_id.
    ''' </summary>
    Public Property Cliente As cliente
        Get
            If _Cliente Is Nothing Then _Cliente = Uno(Of cliente)(cliente_id)
            Return _Cliente
        End Get
        Set(value As cliente)
            _Cliente = value
            If value IsNot Nothing Then cliente_id = value.id
        End Set
    End Property

    Public ReadOnly Property vClienteAyN As String
        Get
            ' The branch name is added only when it is non-empty, e.g. client "Perez Juan" and
            ' branch "Centro" give "Perez Juan - Centro".
            Return Cliente.ApeyNom & If(nombre = "", "", " - " & nombre)
        End Get
    End Property

    Public ReadOnly Property v_NombreDireccion As String
        Get
            ' The address is trimmed but nombre is not.
            Return If(direccion.Trim = "", nombre, nombre & " - " & direccion.Trim)
        End Get
    End Property

    Public Sub FillBycliente_sucursal(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
