''' <summary>
''' Base of every entity: one row of the table named like the class (Tabla). Its columns are the
''' public read-write properties whose name is a column of that table; an entity that extends
''' another row with the same id (usuario and cliente extend entidad) names it in TablaPadre.
''' Relations load on first read from the session's connection and reload after being set to
''' Nothing; Clone copies the column values without the cached relations.
''' </summary>
Public MustInherit Class EntidadBase

    Public Property id As Integer
    Public Property EstadoFila As String = ""

    Private _adicional As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Public Sub setAdicional(clave As String, valor As Object)
        _adicional(clave) = valor
    End Sub

    Public Function getAdicional(clave As String) As Object
        Dim valor As Object = Nothing
        _adicional.TryGetValue(clave, valor)
        Return valor
    End Function

    ''' <summary>
    ''' The extra values as a row keeps them, where its table has the text column "adicionales":
    ''' "clave=valor" pairs separated by ";" (values that are entities or lists stay in memory only).
    ''' </summary>
    Public Property adicionales As String
        Get
            Return String.Join(";", _adicional.Where(Function(kv) TypeOf kv.Value Is IConvertible).
                Select(Function(kv) kv.Key & "=" & Convert.ToString(kv.Value, Globalization.CultureInfo.InvariantCulture).Replace(";", ",")))
        End Get
        Set(value As String)
            For Each par In If(value, "").Split(";"c)
                Dim i = par.IndexOf("="c)
                If i > 0 Then _adicional(par.Substring(0, i).Trim) = par.Substring(i + 1).Trim
            Next
        End Set
    End Property

    Public Overridable ReadOnly Property Tabla As String
        Get
            Return Me.GetType.Name
        End Get
    End Property

    ''' <summary>The table whose row of the same id this entity extends, or Nothing.</summary>
    Public Overridable ReadOnly Property TablaPadre As String
        Get
            Return Nothing
        End Get
    End Property

    Protected Shared ReadOnly Property Conexion As MySqlConnection
        Get
            Return ClsVariablesSesion.Instancia.getConn
        End Get
    End Property

#Region "Columnas"

    Private Shared ReadOnly _columnasTabla As New Dictionary(Of String, HashSet(Of String))(StringComparer.OrdinalIgnoreCase)

    Private Shared Function ColumnasDe(tabla As String, conn As MySqlConnection) As HashSet(Of String)
        SyncLock _columnasTabla
            If Not _columnasTabla.ContainsKey(tabla) Then
                Dim nombres As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                Using cmd As New MySqlCommand("SELECT COLUMN_NAME FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @t", conn)
                    cmd.Parameters.AddWithValue("@t", tabla)
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            nombres.Add(r.GetString(0))
                        End While
                    End Using
                End Using
                _columnasTabla(tabla) = nombres
            End If
            Return _columnasTabla(tabla)
        End SyncLock
    End Function

    ''' <summary>The column properties of this entity in table tabla (id aside).</summary>
    Protected Function Columnas(tabla As String, Optional conn As MySqlConnection = Nothing) As List(Of Reflection.PropertyInfo)
        Dim nombres = ColumnasDe(tabla, If(conn, Conexion))
        Dim lista As New List(Of Reflection.PropertyInfo)
        For Each p In Me.GetType.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            If p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters.Length = 0 AndAlso nombres.Contains(p.Name) _
               AndAlso Not p.Name.Equals("id", StringComparison.OrdinalIgnoreCase) AndAlso Not lista.Exists(Function(x) x.Name.Equals(p.Name, StringComparison.OrdinalIgnoreCase)) Then
                lista.Add(p)
            End If
        Next
        Return lista
    End Function

    Private Function TodasLasColumnas(conn As MySqlConnection) As List(Of Reflection.PropertyInfo)
        Dim lista = Columnas(Tabla, conn)
        If TablaPadre IsNot Nothing Then
            lista.AddRange(Columnas(TablaPadre, conn).Where(Function(p) Not lista.Contains(p)))
        End If
        Return lista
    End Function

    Private Shared Function Convertir(valor As Object, tipo As Type) As Object
        Dim destino = If(Nullable.GetUnderlyingType(tipo), tipo)
        If TypeOf valor Is MySql.Data.Types.MySqlDateTime Then valor = DirectCast(valor, MySql.Data.Types.MySqlDateTime).GetDateTime()
        If destino.IsEnum Then Return [Enum].ToObject(destino, valor)
        If destino Is GetType(Boolean) Then Return Convert.ToInt64(valor) <> 0
        If destino Is GetType(Object) Then Return valor
        Return Convert.ChangeType(valor, destino)
    End Function

    Private Shared Function ValorParametro(valor As Object) As Object
        If valor Is Nothing Then Return DBNull.Value
        If TypeOf valor Is Date AndAlso CDate(valor) = Date.MinValue Then Return DBNull.Value
        Return valor
    End Function

#End Region

#Region "Lectura"

    ''' <summary>Builds a command; a value that is a list (not a String) expands @pN into one parameter per item.</summary>
    Protected Shared Function Comando(sql As String, conn As MySqlConnection, trn As MySqlTransaction, ParamArray valores() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand() With {.Connection = conn}
        If trn IsNot Nothing AndAlso trn Is ClsVariablesSesion.Instancia?.getTrn Then cmd.Transaction = trn
        For i = valores.Length - 1 To 0 Step -1
            Dim v = valores(i)
            If TypeOf v Is IEnumerable AndAlso Not TypeOf v Is String Then
                Dim nombres As New List(Of String)
                For Each item In DirectCast(v, IEnumerable)
                    nombres.Add("@p" & i & "_" & nombres.Count)
                    cmd.Parameters.AddWithValue(nombres.Last, ValorParametro(item))
                Next
                sql = Text.RegularExpressions.Regex.Replace(sql, "@p" & i & "\b", If(nombres.Count = 0, "NULL", String.Join(",", nombres)))
            Else
                cmd.Parameters.AddWithValue("@p" & i, ValorParametro(v))
            End If
        Next
        cmd.CommandText = sql
        Return cmd
    End Function

    Private ReadOnly Property Desde As String
        Get
            If TablaPadre Is Nothing Then Return "`" & Tabla & "` t"
            Return "`" & Tabla & "` t JOIN `" & TablaPadre & "` tp ON tp.id = t.id"
        End Get
    End Property

    ''' <summary>SELECT of this entity's rows (the table aliased t), for the given WHERE/ORDER text.</summary>
    Protected Function SelectSql(resto As String) As String
        Return "SELECT " & If(TablaPadre Is Nothing, "t.*", "tp.*, t.*") & " FROM " & Desde & " " & resto
    End Function

    Protected Sub CargarDesde(r As IDataRecord, columnas As List(Of Reflection.PropertyInfo))
        id = Convert.ToInt32(r("id"))
        For Each p In columnas
            Dim v = r(p.Name)
            If v IsNot DBNull.Value Then p.SetValue(Me, Convertir(v, p.PropertyType), Nothing)
        Next
        EstadoFila = ""
    End Sub

    ''' <summary>Fills this object from the first row of the query; where no row comes back, id is left 0.</summary>
    Protected Function Cargar(sqlWhere As String, conn As MySqlConnection, ParamArray valores() As Object) As Boolean
        Dim cols = TodasLasColumnas(conn)
        id = 0
        Using cmd = Comando(SelectSql(sqlWhere), conn, Nothing, valores)
            Using r = cmd.ExecuteReader()
                If r.Read() Then CargarDesde(r, cols)
            End Using
        End Using
        LimpiarRelaciones()
        Return id <> 0
    End Function

    ''' <summary>Fills this object from the row with that id (id 0 where there is none).</summary>
    Public Function CargarPorId(idBuscado As Integer, conn As MySqlConnection) As Boolean
        Return Cargar("WHERE t.id = @p0", conn, idBuscado)
    End Function

    ''' <summary>The rows of T that the WHERE/ORDER text (table alias t) selects.</summary>
    Public Shared Function Lista(Of T As {EntidadBase, New})(sqlResto As String, conn As MySqlConnection, ParamArray valores() As Object) As List(Of T)
        Dim muestra As New T
        Dim cols = muestra.TodasLasColumnas(conn)
        Dim lst As New List(Of T)
        Using cmd = Comando(muestra.SelectSql(sqlResto), conn, Nothing, valores)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim x As New T
                    x.CargarDesde(r, cols)
                    lst.Add(x)
                End While
            End Using
        End Using
        Return lst
    End Function

    ''' <summary>A related row by id, loaded from the session's connection (an empty one when id is 0 or not found).</summary>
    Protected Shared Function Uno(Of T As {EntidadBase, New})(idBuscado As Integer) As T
        Dim x As New T
        If idBuscado <> 0 Then x.CargarPorId(idBuscado, Conexion)
        Return x
    End Function

    ''' <summary>The related rows whose column equals the value, from the session's connection.</summary>
    Protected Shared Function Muchos(Of T As {EntidadBase, New})(columna As String, valor As Object) As List(Of T)
        Return Lista(Of T)("WHERE t.`" & columna & "` = @p0 ORDER BY t.id", Conexion, valor)
    End Function

    ''' <summary>Drops the cached relations (fields holding entities or lists) so they load again.</summary>
    Protected Overridable Sub LimpiarRelaciones()
        Dim tipo = Me.GetType
        While tipo IsNot GetType(EntidadBase)
            For Each f In tipo.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly)
                If GetType(EntidadBase).IsAssignableFrom(f.FieldType) OrElse (f.FieldType.IsGenericType AndAlso GetType(IList).IsAssignableFrom(f.FieldType)) Then
                    f.SetValue(Me, Nothing)
                End If
            Next
            tipo = tipo.BaseType
        End While
    End Sub

    ''' <summary>Reloads the row by id and drops the cached relations.</summary>
    Public Overridable Sub Refresh()
        If id <> 0 Then CargarPorId(id, Conexion) Else LimpiarRelaciones()
    End Sub

    Public Overridable Function Clone() As Object
        Dim c = DirectCast(Activator.CreateInstance(Me.GetType), EntidadBase)
        c.id = id
        c.EstadoFila = EstadoFila
        For Each p In TodasLasColumnas(Conexion)
            p.SetValue(c, p.GetValue(Me, Nothing), Nothing)
        Next
        For Each kv In _adicional
            c._adicional(kv.Key) = kv.Value
        Next
        Return c
    End Function

#End Region

#Region "Escritura"

    Private Sub Escribir(tablaDestino As String, insertar As Boolean, conn As MySqlConnection, trn As MySqlTransaction)
        Dim cols = Columnas(tablaDestino, conn)
        Dim sql As String
        If insertar Then
            Dim nombres = cols.Select(Function(c) "`" & c.Name & "`").ToList
            Dim valores = cols.Select(Function(c) "@" & c.Name).ToList
            If id <> 0 Then nombres.Insert(0, "id") : valores.Insert(0, "@id")
            sql = "INSERT INTO `" & tablaDestino & "` (" & String.Join(",", nombres) & ") VALUES (" & String.Join(",", valores) & ")"
        ElseIf cols.Count > 0 Then
            sql = "UPDATE `" & tablaDestino & "` SET " & String.Join(",", cols.Select(Function(c) "`" & c.Name & "` = @" & c.Name)) & " WHERE id = @id"
        Else
            Return
        End If
        Using cmd = Comando(sql, conn, trn)
            cmd.Parameters.AddWithValue("@id", id)
            For Each c In cols
                cmd.Parameters.AddWithValue("@" & c.Name, ValorParametro(c.GetValue(Me, Nothing)))
            Next
            cmd.ExecuteNonQuery()
            If insertar AndAlso id = 0 Then id = CInt(cmd.LastInsertedId)
        End Using
    End Sub

    ''' <summary>Writes a new row (the parent's first, where there is one) and returns its id.</summary>
    Public Overridable Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
        If TablaPadre IsNot Nothing Then
            id = 0
            Escribir(TablaPadre, True, conn, trn)
        Else
            id = 0
        End If
        Escribir(Tabla, True, conn, trn)
        Return id
    End Function

    Public Overridable Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
        If TablaPadre IsNot Nothing Then Escribir(TablaPadre, False, conn, trn)
        Escribir(Tabla, False, conn, trn)
    End Sub

    Public Overridable Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
        Using cmd = Comando("DELETE FROM `" & Tabla & "` WHERE id = @p0", conn, trn, id)
            cmd.ExecuteNonQuery()
        End Using
        If TablaPadre IsNot Nothing Then
            Using cmd = Comando("DELETE FROM `" & TablaPadre & "` WHERE id = @p0", conn, trn, id)
                cmd.ExecuteNonQuery()
            End Using
        End If
    End Sub

    ''' <summary>Inserts the row when it has no id yet, else updates it; returns the id.</summary>
    Public Overridable Function InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction) As Integer
        If id = 0 Then Return Insert(conn, trn)
        Update(conn, trn)
        Return id
    End Function

    ''' <summary>Runs a statement of the entity's own SQL (values as @p0, @p1 …) and returns the rows it touched.</summary>
    Protected Shared Function Ejecutar(sql As String, conn As MySqlConnection, trn As MySqlTransaction, ParamArray valores() As Object) As Integer
        Using cmd = Comando(sql, conn, trn, valores)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>The first value of a query of the entity's own SQL, or Nothing.</summary>
    Protected Shared Function Escalar(sql As String, conn As MySqlConnection, ParamArray valores() As Object) As Object
        Using cmd = Comando(sql, conn, Nothing, valores)
            Dim v = cmd.ExecuteScalar()
            Return If(v Is DBNull.Value, Nothing, v)
        End Using
    End Function

#End Region

End Class
