''' <summary>
''' A property asked about products of a rubro; pertenece tells what it describes (PRODUCTO,
''' PRODUCTO_STK, ESTADO, PREGUNTA) and orden its place.
''' </summary>
Partial Public Class propiedad
    Inherits EntidadBase

    Public Property nombre As String = ""
    Public Property pertenece As String = ""
    Public Property rubro_id As Integer
    Public Property orden As Integer

    Private Shared ReadOnly ordenPertenece As String() = {"PRODUCTO", "PRODUCTO_STK", "ESTADO", "PREGUNTA"}

    ''' <summary>Sort key: by what it describes (in the order above), then by orden.</summary>
    Public ReadOnly Property vOrdenPertenece As Integer
        Get
            Dim ix = Array.IndexOf(ordenPertenece, pertenece.Trim.ToUpper)
            Return If(ix < 0, ordenPertenece.Length, ix) * 100000 + orden
        End Get
    End Property

    Private _lst_PropiedadValor As List(Of propiedad_valor)
    Public Property lst_PropiedadValor As List(Of propiedad_valor)
        Get
            If _lst_PropiedadValor Is Nothing Then _lst_PropiedadValor = If(id = 0, New List(Of propiedad_valor), Muchos(Of propiedad_valor)("propiedad_id", id))
            Return _lst_PropiedadValor
        End Get
        Set(value As List(Of propiedad_valor))
            _lst_PropiedadValor = value
        End Set
    End Property

    Public Sub FillBypropiedad(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
