''' <summary>The installation's settings that the screens read, each through its parametro (created with its default on first read).</summary>
Partial Public Class cfg_Configuracion

    ''' <summary>The tax layout proposed when printing a quote: 0 IVA INCLUIDO, 1 IVA DISCRIMINADO, 2 SIN IVA.</summary>
    Public Shared ReadOnly Property Param_IVA_DEFECTO_EN_COMPROBANTE_PRESUPUESTO As Integer
        Get
            Return CInt(Val(parametro.GetValor("IVA DEFECTO EN COMPROBANTE PRESUPUESTO", "0", "Forma de IVA propuesta al imprimir un presupuesto: 0=IVA INCLUIDO, 1=IVA DISCRIMINADO, 2=SIN IVA.", ClsEnumerados.Acceso.Publico, "VENTA")))
        End Get
    End Property

    ''' <summary>Whether printing a quote asks for the tax layout.</summary>
    Public Shared ReadOnly Property Param_PREGUNTA_IVA_EN_COMPROBANTE_PRESUPUESTO As Boolean
        Get
            Return parametro.GetValor("PREGUNTA IVA EN COMPROBANTE PRESUPUESTO", "0", "1=Al imprimir un presupuesto se pregunta la forma de IVA. 0=No se pregunta.", ClsEnumerados.Acceso.Publico, "VENTA").Trim = "1"
        End Get
    End Property

    ''' <summary>"1": jobs have costs besides prices; "0": prices only.</summary>
    Public Shared ReadOnly Property Param_USA_COSTOS_TRABAJOS As String
        Get
            Return parametro.GetValor("USA COSTOS TRABAJOS", "1", "1=El sistema utiliza costos para los trabajos. 0=No utiliza costos, sólo precios.", ClsEnumerados.Acceso.Sistema, "SISTEMA").Trim
        End Get
    End Property

    ''' <summary>Whether photos and documents are kept by the photo web service instead of the database.</summary>
    Public Shared ReadOnly Property Param_USA_WEBSERVICE_FOTOS As Boolean
        Get
            Return parametro.GetValor("USA WEBSERVICE FOTOS", "0", "Si las fotos se guardan en un webservice en vez de la BD.").Trim = "1"
        End Get
    End Property

    ''' <summary>"SI" where product quantities may have decimals, else "NO".</summary>
    Public Shared ReadOnly Property Param_PRODUCTO_CANTIDAD_CON_DECIMALES As String
        Get
            Return parametro.GetValor("PRODUCTO CANTIDAD CON DECIMALES", "NO", "SI: si es sistema maneja cantidades de productos con decimales, NO: si solo maneja cantidades entera").Trim.ToUpper
        End Get
    End Property

End Class
