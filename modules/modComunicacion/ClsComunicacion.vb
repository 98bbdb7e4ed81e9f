''' <summary>
''' A line of a communication (the dialogue of an order or quote with a client, a workshop or
''' inside the company) and its saving; the motives and categories by their descriptions.
''' </summary>
Public Class ClsComunicacion
    Inherits ClsMain

    Public Sub New(Optional sesion As ClsVariablesSesion = Nothing)
        If sesion IsNot Nothing Then ClsVariablesSesion.Instancia = sesion
    End Sub

    Private _Comunicacion_linea As comunicacion_linea
    ''' <summary>The line being written; a new one where it was set to Nothing.</summary>
    Public Property Comunicacion_linea As comunicacion_linea
        Get
            If _Comunicacion_linea Is Nothing Then _Comunicacion_linea = New comunicacion_linea With {.EstadoFila = "N"}
            Return _Comunicacion_linea
        End Get
        Set(value As comunicacion_linea)
            _Comunicacion_linea = value
        End Set
    End Property

    ''' <summary>
    ''' Saves the line on the session's transaction: first its communication (inserted when new,
    ''' updated when marked "U"), then the line, dated now plus incrementoSegundos (so lines saved
    ''' together keep their order), by the session's usuario and sucursal where not given.
    ''' </summary>
    Public Sub PersistirComunicacion(incrementoSegundos As Integer)
        Dim linea = Comunicacion_linea
        Dim com = linea.Comunicacion
        If com IsNot Nothing AndAlso (com.id = 0 OrElse com.EstadoFila = "U") Then
            If com.entidad_id = 0 Then com.entidad_id = linea.entidad_id
            If com.fecha_hora = Date.MinValue Then com.fecha_hora = FechaHora
            com.InsertUpdate(getConn, gettrn)
            com.EstadoFila = ""
        End If
        If com IsNot Nothing Then linea.comunicacion_id = com.id
        linea.fechahora = FechaHora.AddSeconds(incrementoSegundos)
        If linea.usuario_id = 0 Then linea.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
        If linea.sucursal_id = 0 Then linea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
        If linea.entidad_id = 0 AndAlso com IsNot Nothing Then linea.entidad_id = com.entidad_id
        linea.InsertUpdate(getConn, gettrn)
        linea.EstadoFila = ""
    End Sub

    ''' <summary>
    ''' The id of the motive of that description under the parent given by its id (0: a top
    ''' motive) or by its description (a top motive); 0 where there is none.
    ''' </summary>
    Public Function getMotivoId(descripcion As String, padre As Object) As Integer
        Dim padreId As Integer
        If TypeOf padre Is String Then
            padreId = motivo.getMotivoId(CStr(padre), 0)
            If padreId = 0 Then Return 0
        Else
            padreId = CInt(padre)
        End If
        Return motivo.getMotivoId(descripcion, padreId)
    End Function

    ''' <summary>The id of the communication category of that description for that party (CLIENTE, PROVEEDOR, INTERNA); 0 where there is none.</summary>
    Public Function getCategoriaId(descripcion As String, pertenece As String) As Integer
        Dim cat = ClsEnumerados.Instancia.lst_ComunicacionCat.Find(Function(c) c.descripcion = descripcion AndAlso c.tipo = pertenece)
        Return If(cat Is Nothing, 0, cat.id)
    End Function

End Class
