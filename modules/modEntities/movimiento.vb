''' <summary>
''' A stock movement of a unit (producto_stk) into or out of a deposit. Movements written within
''' the same second are put in order by IncrementarSegundos.
''' </summary>
Partial Public Class movimiento
    Inherits EntidadBase

    Public Property producto_stk_id As Integer
    Public Property movimiento_estado_id As Integer
    Public Property deposito_id As Integer
    Public Property usuario_id As Integer
    Public Property orden_linea_id As Integer
    Public Property factura_id As Integer
    Public Property propio As Boolean
    Public Property fechahora As Date

    Private _Movimiento_estado As movimiento_estado
    Public Property Movimiento_estado As movimiento_estado
        Get
            ' Each relation is loaded once through Uno by its id column and then cached. The
            ' setter keeps the id column in step with the object it gets. Changing the id column
            ' directly leaves the cached object as it was, so a later read returns the old one.
            If _Movimiento_estado Is Nothing Then _Movimiento_estado = Uno(Of movimiento_estado)(movimiento_estado_id)
            Return _Movimiento_estado
        End Get
        Set(value As movimiento_estado)
            _Movimiento_estado = value
            If value IsNot Nothing Then movimiento_estado_id = value.id
        End Set
    End Property

    Private _Deposito As deposito
    Public Property Deposito As deposito
        Get
            If _Deposito Is Nothing Then _Deposito = Uno(Of deposito)(deposito_id)
            Return _Deposito
        End Get
        Set(value As deposito)
            _Deposito = value
            If value IsNot Nothing Then deposito_id = value.id
        End Set
    End Property

    Private _Producto_stk As producto_stk
    Public Property Producto_stk As producto_stk
        Get
            If _Producto_stk Is Nothing Then _Producto_stk = Uno(Of producto_stk)(producto_stk_id)
            Return _Producto_stk
        End Get
        Set(value As producto_stk)
            _Producto_stk = value
            If value IsNot Nothing Then producto_stk_id = value.id
        End Set
    End Property

    Private _Orden_linea As orden_linea
    Public Property Orden_linea As orden_linea
        Get
            If _Orden_linea Is Nothing Then _Orden_linea = Uno(Of orden_linea)(orden_linea_id)
            Return _Orden_linea
        End Get
        Set(value As orden_linea)
            _Orden_linea = value
            If value IsNot Nothing Then orden_linea_id = value.id
        End Set
    End Property

    Private _Factura As factura
    Public Property Factura As factura
        Get
            If _Factura Is Nothing Then _Factura = Uno(Of factura)(factura_id)
            Return _Factura
        End Get
        Set(value As factura)
            _Factura = value
            If value IsNot Nothing Then factura_id = value.id
        End Set
    End Property

    Public Sub FillBymovimiento(idBuscado As Integer, conn As MySqlConnection)
        CargarPorId(idBuscado, conn)
    End Sub

    ''' <summary>Writes the movement as new; one without fechahora is dated now.</summary>
    Public Overrides Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
        ' A movement whose fechahora was never set (still Date.MinValue) is stamped with
        ' ClsMain.FechaHora before the base insert. An explicit date is kept as given, even a past
        ' one.
        If fechahora = Date.MinValue Then fechahora = ClsMain.FechaHora
        Return MyBase.Insert(conn, trn)
    End Function

    ''' <summary>Moves the stored movement one second later, so that it sorts after the ones written in the same second.</summary>
    Public Sub IncrementarSegundos(conn As MySqlConnection, trn As MySqlTransaction)
        ' Adds one second to the value in memory and writes it through Update on the caller's
        ' connection and transaction; only fechahora changes. Each call moves it one more second,
        ' so two calls turn 10:00:00 into 10:00:02.
        fechahora = fechahora.AddSeconds(1)
        Update(conn, trn)
    End Sub

End Class
