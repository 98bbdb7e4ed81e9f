''' <summary>The default price list setting (owned here because it returns a lista_precio).</summary>
Partial Public Class cfg_Configuracion

    ''' <summary>The default price list (parameter LISTA PRECIO DEFECTO); an empty one (id 0) when none is set.</summary>
    Public Shared ReadOnly Property Param_LISTA_PRECIO_DEFECTO As lista_precio
        Get
            Dim lp As New lista_precio
            Dim lpId = parametro.GetIdListaPrecioDefecto()
            If lpId > 0 Then lp.FillBylista_precio(lpId, ClsVariablesSesion.Instancia.getConn)
            Return lp
        End Get
    End Property

End Class
