Partial Public Class cfg_Configuracion

    ''' <summary>The price list proposed by default (parameter LISTA PRECIO DEFECTO); an empty one (id 0) where none is set.</summary>
    Public Shared ReadOnly Property Param_LISTA_PRECIO_DEFECTO As lista_precio
        Get
            Dim lp As New lista_precio
            lp.FillBylista_precio(parametro.GetIdListaPrecioDefecto(), ClsVariablesSesion.Instancia.getConn)
            Return lp
        End Get
    End Property

End Class
