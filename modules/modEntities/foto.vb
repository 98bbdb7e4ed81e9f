''' <summary>
''' A photo or document (e.g. an order's PDF) of an order or quote. With the photo web service the
''' bytes live there: fotoReal holds what it returns and vArchivoAGuardar what is to be sent.
''' </summary>
Partial Public Class foto
    Inherits EntidadBase

    Public Property foto As Byte()
    Public Property observacion As String = ""
    Public Property orden_id As Integer
    Public Property presupuesto_id As Integer
    Public Property nombre As String = ""
    Public Property fecha_hora As Date

    ''' <summary>The full file as the web service returns it (not a column).</summary>
    Public Property fotoReal As Byte()
    ''' <summary>The file to store (not a column).</summary>
    Public Property vArchivoAGuardar As Byte()

    ''' <summary>Whether the bytes are an image (JPEG, PNG, GIF or BMP), not e.g. a PDF.</summary>
    Public ReadOnly Property vEsImagen As Boolean
        Get
            Dim b = foto
            If b Is Nothing OrElse b.Length < 4 Then Return False
            Return (b(0) = &HFF AndAlso b(1) = &HD8) OrElse (b(0) = &H89 AndAlso b(1) = &H50 AndAlso b(2) = &H4E AndAlso b(3) = &H47) OrElse
                   (b(0) = &H47 AndAlso b(1) = &H49 AndAlso b(2) = &H46) OrElse (b(0) = &H42 AndAlso b(1) = &H4D)
        End Get
    End Property

    ''' <summary>Writes the row; its name is the extra value NOMBRE where one was given, its date now.</summary>
    Public Overrides Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
        If nombre = "" AndAlso getAdicional("NOMBRE") IsNot Nothing Then nombre = CStr(getAdicional("NOMBRE"))
        If fecha_hora = Date.MinValue Then fecha_hora = ClsMain.FechaHora
        Return MyBase.Insert(conn, trn)
    End Function

    Public Sub FillByfoto(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

End Class
