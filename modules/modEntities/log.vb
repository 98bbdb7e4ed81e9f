''' <summary>
''' An entry of the audit log: an action on a table's row, its text, who and when. Extra values
''' (setAdicional, e.g. "id" or "orden_id") are stored in adicionales; "id" is the row acted on.
''' </summary>
Partial Public Class log
    Inherits EntidadBase

    Public Property accion As String = ""
    Public Property tabla As String = ""
    Public Property registro_id As Integer
    Public Property log As String = ""
    Public Property usuario_id As Integer
    Public Property sucursal_id As Integer
    Public Property fecha_hora As Date

    Public Sub New()
    End Sub

    Public Sub New(accion As String, tabla As String, texto As String)
        Me.accion = accion
        Me.tabla = tabla
        Me.log = If(texto, "")
    End Sub

    Public Sub New(accion As String, tabla As String, registroId As Integer, texto As String)
        Me.New(accion, tabla, texto)
        registro_id = registroId
    End Sub

    Public Shadows Sub setAdicional(clave As String, valor As Object)
        MyBase.setAdicional(clave, valor)
        If clave.Equals("id", StringComparison.OrdinalIgnoreCase) AndAlso IsNumeric(valor) Then registro_id = CInt(valor)
    End Sub

    Private _Usuario As usuario
    Public Property Usuario As usuario
        Get
            If _Usuario Is Nothing Then _Usuario = Uno(Of usuario)(usuario_id)
            Return _Usuario
        End Get
        Set(value As usuario)
            _Usuario = value
            If value IsNot Nothing Then usuario_id = value.id
        End Set
    End Property

    ''' <summary>Writes the entry, by the session's usuario (unless one is set) and sucursal, now.</summary>
    Public Overrides Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
        Dim ses = ClsVariablesSesion.Instancia
        If usuario_id = 0 AndAlso ses?.Usuario IsNot Nothing Then usuario_id = ses.Usuario.id
        If sucursal_id = 0 AndAlso ses?.Sucursal IsNot Nothing Then sucursal_id = ses.Sucursal.id
        If fecha_hora = Date.MinValue Then fecha_hora = ClsMain.FechaHora
        Return MyBase.Insert(conn, trn)
    End Function

End Class
