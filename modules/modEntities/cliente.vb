''' <summary>A client: an entidad (same id) with its price list, branches, vehicles and equipment.</summary>
Partial Public Class cliente
    Inherits EntidadExtendida

    Public Property lista_precio_id As Integer
    Public Property alta As Date

    ''' <summary>Surname and name (or the company name where there is no person's name).</summary>
    Public ReadOnly Property ApeyNom As String
        Get
            Dim ayn = (apellido.Trim & " " & nombre.Trim).Trim
            Return If(ayn = "", razon_social.Trim, ayn)
        End Get
    End Property

    Public ReadOnly Property AyN As String
        Get
            Return ApeyNom
        End Get
    End Property

    Private _ListaPrecio As lista_precio
    Public Property ListaPrecio As lista_precio
        Get
            If _ListaPrecio Is Nothing Then _ListaPrecio = Uno(Of lista_precio)(lista_precio_id)
            Return _ListaPrecio
        End Get
        Set(value As lista_precio)
            _ListaPrecio = value
            If value IsNot Nothing Then lista_precio_id = value.id
        End Set
    End Property

    Private _lst_Cliente_sucursal As List(Of cliente_sucursal)
    Public Property lst_Cliente_sucursal As List(Of cliente_sucursal)
        Get
            If _lst_Cliente_sucursal Is Nothing Then _lst_Cliente_sucursal = Muchos(Of cliente_sucursal)("cliente_id", id)
            Return _lst_Cliente_sucursal
        End Get
        Set(value As List(Of cliente_sucursal))
            _lst_Cliente_sucursal = value
        End Set
    End Property

    Public Sub FillBycliente(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    ''' <summary>
    ''' Whether the client has the data an order needs (name, document, a phone); where not,
    ''' faltantes lists what is missing.
    ''' </summary>
    Public Shared Function TieneDatosObligatorios(cli As cliente, ByRef faltantes As String) As Boolean
        Dim falta As New List(Of String)
        If cli.ApeyNom = "" Then falta.Add("nombre")
        If cli.documento.Trim = "" Then falta.Add("documento")
        If cli.telefono.Trim = "" AndAlso cli.celular.Trim = "" AndAlso cli.lst_Telefono.Count = 0 Then falta.Add("teléfono")
        faltantes = If(falta.Count = 0, "", "Faltan datos obligatorios del cliente: " & String.Join(", ", falta) & ".")
        Return falta.Count = 0
    End Function

End Class
