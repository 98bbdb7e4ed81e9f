''' <summary>
''' A setting of the installation, global (sucursal_id 0) or of one sucursal. Reading one that does
''' not exist yet creates it with its default, description, access level and group.
''' </summary>
Partial Public Class parametro
    Inherits EntidadBase

    Public Property nombre As String = ""
    Public Property valor As String = ""
    Public Property descripcion As String = ""
    Public Property sucursal_id As Integer
    Public Property acceso As ClsEnumerados.Acceso
    Public Property grupo As String = ""

    Public Shared Function GetValor(nombre As String, Optional valorDefecto As String = "0", Optional descripcion As String = "") As String
        Return GetValor(nombre, valorDefecto, descripcion, 0, ClsEnumerados.Acceso.Publico, "")
    End Function

    Public Shared Function GetValor(nombre As String, valorDefecto As String, descripcion As String, sucursalId As Integer) As String
        Return GetValor(nombre, valorDefecto, descripcion, sucursalId, ClsEnumerados.Acceso.Publico, "")
    End Function

    Public Shared Function GetValor(nombre As String, valorDefecto As String, descripcion As String, acceso As ClsEnumerados.Acceso, Optional grupo As String = "") As String
        Return GetValor(nombre, valorDefecto, descripcion, 0, acceso, grupo)
    End Function

    ''' <summary>The value of the parameter of that sucursal (0: global); where missing, it is created with the default, which is returned.</summary>
    Public Shared Function GetValor(nombre As String, valorDefecto As String, descripcion As String, sucursalId As Integer, acceso As ClsEnumerados.Acceso, grupo As String) As String
        nombre = If(nombre, "").Trim
        Dim v = Escalar("SELECT valor FROM parametro WHERE nombre = @p0 AND sucursal_id = @p1", Conexion, nombre, sucursalId)
        If v IsNot Nothing Then Return CStr(v)
        Dim p As New parametro With {.nombre = nombre, .valor = If(valorDefecto, ""), .descripcion = If(descripcion, ""),
            .sucursal_id = sucursalId, .acceso = acceso, .grupo = If(grupo, "")}
        p.Insert(Conexion, ClsVariablesSesion.Instancia.getTrn)
        Return p.valor
    End Function

    ''' <summary>The id of the default price list (parameter LISTA PRECIO DEFECTO; 0 = none).</summary>
    Public Shared Function GetIdListaPrecioDefecto() As Integer
        Return CInt(Val(GetValor("LISTA PRECIO DEFECTO", "0", "Identificador de la lista de precios que se propone por defecto.", ClsEnumerados.Acceso.Publico, "VENTA")))
    End Function

    ''' <summary>
    ''' The initial search range of a screen: from the number of days back that the parameter
    ''' BUSQUEDA INICIAL DIAS {pantalla} says (diasDefecto at first) to today.
    ''' </summary>
    Public Shared Sub GetBusquedaInicialDesdeHasta(ByRef desde As Date, ByRef hasta As Date, pantalla As String, diasDefecto As Integer)
        Dim dias = CInt(Val(GetValor("BUSQUEDA INICIAL DIAS " & pantalla.Trim.ToUpper, CStr(diasDefecto),
                                     "Días hacia atrás desde los que busca inicialmente la pantalla " & pantalla.Trim & ".", ClsEnumerados.Acceso.Usuario, "BUSQUEDAS")))
        desde = ClsMain.FechaHoy.AddDays(-dias)
        hasta = ClsMain.FechaHoy
    End Sub

End Class
