Imports Telerik.WinControls.UI

Partial Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnImprimirOrden_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnImprimirTaller_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnImprimirEnvio_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnImprimirRecepcion_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNuevaTarea_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNuevaTareaCliente_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNuevaTareaTaller_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAgregarDialogo_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEstadoPendiente_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNuevoMotivoPendiente_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSituacion_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNuevaSituacion_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnControlCalidad_Prov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents cmsOrdenes_Cli As System.Windows.Forms.ContextMenuStrip
    Protected Friend WithEvents btnSeniarOrden_Cli As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents btnSeniarOrden_Cli_PruebaV As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents btnPreFacturaOrden_Cli As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents btnPrefactura_Cli As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents btnPrefacturaOtraEnt_Cli As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents dgvOrdenes As System.Windows.Forms.DataGridView
    Protected Friend WithEvents tbcOrdenes As System.Windows.Forms.TabControl
    Protected Friend WithEvents tbpOrdenes As System.Windows.Forms.TabPage
    Friend WithEvents cmsOrdenProducto As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnOrdProdReingresar As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents btnNuevaOrden As System.Windows.Forms.Button
    Friend WithEvents btnParaEntrega_Taller As System.Windows.Forms.Button
    Friend WithEvents btnRecibirTaller As System.Windows.Forms.Button
    Friend WithEvents btnEnviarTaller As System.Windows.Forms.Button
    Protected Friend WithEvents btnOrdServicioAgil As System.Windows.Forms.ToolStripMenuItem
    Protected Friend WithEvents btnServicioAgilOrden_Cli As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDeshacerEstado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOrdVencimiento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOrdVenceCliente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOrdVenceTaller As ToolStripMenuItem
    Friend WithEvents btnCambiarCliente As ToolStripMenuItem
    Friend WithEvents codigo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents descripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProdMarca As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrecioProd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnOrdSugerencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOrdNuevaSugerencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEnviarMailOrdenLista As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOperacionManual As System.Windows.Forms.ToolStripMenuItem
    Protected WithEvents btnImagenes As Button
End Class
