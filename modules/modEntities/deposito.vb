''' <summary>A deposit (storage place) of a sucursal, in a sector.</summary>
Partial Public Class deposito
    Inherits EntidadBase

    Public Property nro_deposito As Integer
    Public Property nombre As String = ""
    Public Property sucursal_id As Integer
    Public Property sector_id As Integer
    Public Property activo As Boolean = True

    Private _Sector As sector
    ''' <summary>
    ''' Read once from sector_id and cached; setting a sector copies its id, while Nothing clears
    ''' only the cache.
    ''' </summary>
    Public Property Sector As sector
        Get
            If _Sector Is Nothing Then _Sector = Uno(Of sector)(sector_id)
            Return _Sector
        End Get
        Set(value As sector)
            _Sector = value
            If value IsNot Nothing Then sector_id = value.id
        End Set
    End Property

    Private _Sucursal As sucursal
    ''' <summary>
    ''' Same pattern as Sector, keyed by sucursal_id.
    ''' </summary>
    Public Property Sucursal As sucursal
        Get
            If _Sucursal Is Nothing Then _Sucursal = Uno(Of sucursal)(sucursal_id)
            Return _Sucursal
        End Get
        Set(value As sucursal)
            _Sucursal = value
            If value IsNot Nothing Then sucursal_id = value.id
        End Set
    End Property

    Public ReadOnly Property v_SectorNombre As String
        Get
            ' Reading this loads the sector on first use.
            Return Sector.descripcion
        End Get
    End Property

    Public ReadOnly Property v_SucursalNombre As String
        Get
            ' Reading this loads the sucursal on first use.
            Return Sucursal.nombre
        End Get
    End Property

    Public ReadOnly Property v_NroNombre As String
        Get
            ' The number is turned to text by concatenation, e.g. 3 and "Taller" give "3 -
            ' Taller".
            Return nro_deposito & " - " & nombre
        End Get
    End Property

    Public Sub FillBydeposito(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
