Namespace My.Resources

    ''' <summary>
    ''' The module's resources: its messages (Resources.resx) and its images. The images are blank
    ''' placeholders of the icon size the screens use.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("modServicios.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Private Function Texto(nombre As String) As String
            Return ResourceManager.GetString(nombre)
        End Function

        Private Function Blanco() As Global.System.Drawing.Bitmap
            Return New Global.System.Drawing.Bitmap(16, 16)
        End Function

        Friend ReadOnly Property ATENCION As String = Texto("ATENCION")
        Friend ReadOnly Property CONFIRMACION_GUARDAR As String = Texto("CONFIRMACION_GUARDAR")
        Friend ReadOnly Property CONFIRMACION_SALIR As String = Texto("CONFIRMACION_SALIR")
        Friend ReadOnly Property ERROR_GUARDAR As String = Texto("ERROR_GUARDAR")
        Friend ReadOnly Property EXITO_BAJA As String = Texto("EXITO_BAJA")
        Friend ReadOnly Property EXITO_GUARDAR As String = Texto("EXITO_GUARDAR")
        Friend ReadOnly Property info As Global.System.Drawing.Icon = Global.System.Drawing.Icon.FromHandle(Blanco().GetHicon())
        Friend ReadOnly Property actualizar As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property add As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property anulacion_cli As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property anulacion_prov As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property barcode As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property borrar As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property buscar As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property carta As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property client As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property cross As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property descuento_cli As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property descuento_prov As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property deshacer_negro As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property dialog As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property equipo_aire As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property excel As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property excel8 As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property eye As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property garantia_cli As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property garantia_prov As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property gastos As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property historial As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property image_add As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property left As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property lock As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property lock_break As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property modif As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property orden_falta_asignar_mecanico As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property orden_falta_asignar_prod_stock As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property pedido_total As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property presupuesto_nuevo As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property presupuesto_parcial As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property presupuesto_total As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property right As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property salutacion As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property tilde_verde As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property vacio As Global.System.Drawing.Bitmap = Blanco()
        Friend ReadOnly Property vuelta_al_auto As Global.System.Drawing.Bitmap = Blanco()

    End Module

End Namespace
