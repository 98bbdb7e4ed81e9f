<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmAdmOrdenesProducto
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tbcPestanias As System.Windows.Forms.TabControl
    Friend WithEvents spcOTs As System.Windows.Forms.SplitContainer
    Friend WithEvents gbxOTrabajos As System.Windows.Forms.GroupBox
    Friend WithEvents gbxPresupLinea As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmsOTrabajo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnIniciarServicio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents dgvOTrabLinea As System.Windows.Forms.DataGridView
    Friend WithEvents btnIndicarMecanico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFinalizarServicio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnModificar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsOrdenLinea As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnQuitarMecanico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSupervisarServicio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnVerPropiedades As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnImprimirOrden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDeshacerEstado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOrdAdvertencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOrdNuevaAdvertencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ttp As System.Windows.Forms.ToolTip
    Friend WithEvents btnAsignarStock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAnular As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnOrdServicioAgil As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnGenerarPresupuesto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnGarantias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEnviarMensajeSupervisado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRegenerarArchivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colLinImagenes As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colCantidad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCodigo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPresupuesto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUsuario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLinPrecio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLinDescuento As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLinSubTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdenTrabajo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdenProducto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLstOP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLstOT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnEnviarMailOT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSuperusuario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnLiberarStockBloqueado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colProductoCliente As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents spcBuscar As System.Windows.Forms.SplitContainer
    Friend WithEvents btnVerFotos As System.Windows.Forms.Button
    Friend WithEvents chkVerOrdenAnulados As System.Windows.Forms.CheckBox
    Friend WithEvents btnOrdDialogos As System.Windows.Forms.Button
    Friend WithEvents cbxSucursal As System.Windows.Forms.ComboBox
    Friend WithEvents lblSucursal As System.Windows.Forms.Label
    Friend WithEvents tsEstados As System.Windows.Forms.ToolStrip
    Friend WithEvents btnEstados As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents tsOTrabajo As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAgregar As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnOTNueva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkOrdenCaract As System.Windows.Forms.CheckBox
    Friend WithEvents cbxOrdTipoCaracteristica As System.Windows.Forms.ComboBox
    Friend WithEvents cbxOrdCaracteristica As System.Windows.Forms.ComboBox
    Friend WithEvents pnlDatosProducto As System.Windows.Forms.Panel
    Friend WithEvents lblTitPropiedadesProducto As System.Windows.Forms.Label
    Friend WithEvents btnCerrarPropiedadesProducto As System.Windows.Forms.Button
    Friend WithEvents btnSenia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEnviarMailOTSup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnImprimeEtiqueta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOrdDetalle As System.Windows.Forms.Button
    Friend WithEvents GridFinder1 As modTesoreria.GridFinder
    Friend WithEvents colOrdImagenes As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colEstado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFecha As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCompromiso As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdNro As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdSucursal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVehiculo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEquipo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCliente As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colClienteSucursal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colListaPrecio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdUsuario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdFactura As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDiagnostico As System.Windows.Forms.DataGridViewTextBoxColumn

    Private desde As Date
    Private hasta As Date
    Private colFore As Color
    Private colBack As Color
    Private colSelFore As Color
    Private colSelBack As Color
    Protected frmDialogos As modComunicacion.FrmDialogos
    Protected frmOrdDet As FrmOrdenDetalle
    Private lstOTaMostrar As List(Of modEntities.orden)
    Private Event RefreshNeeded As RefreshNeededEventHandler
    Private fuente As Font
End Class
