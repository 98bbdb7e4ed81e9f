' Declares the fields of a Windows Forms window. Most are controls: a data grid's column set,
' filter layout panels with a check box and combo box pair, a split container holding two
' observation text boxes, context menu items, a tooltip and a picture box. The rest is private
' state: two colours, a dialog form reference, a pair of dates and two integers. Fields declared
' WithEvents can raise events to handler methods bound with Handles clauses. The private fields
' start at their type defaults until some method assigns them.
Imports modEntidad.ClsEntidad
Imports modEntidad.ClsPersonas
Imports modEntidad.ClsProductos
Imports modEntidad.ClsComprobantes
Imports modEntidad.ClsEntidad.CLS_PRODUCTOS
Imports modEntidad.ClsEntidad.CLS_ENTIDADES
Imports modEntidad.ClsEntidad.CLS_COMPROBANTES
Imports modComunicacion.ClsComunicacion
Imports modReportes.ClsReportes
Imports modWebServices.ClsWebServices
Imports modVentas.ClsAsientosVentas
Imports modStock.ClsAsientosStock

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAdmOrdenesTrabajo
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields moves any Handles-bound
    ''' handlers to the new instance. Assigning Nothing detaches them, so those handlers stop
    ''' firing.
    ''' </summary>
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCopiarDNI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCopiarNroOrden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents spcOrdFiltrosDcha As System.Windows.Forms.SplitContainer
    Friend WithEvents flpFiltrosAgrupados As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnVerOrden As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents grbFiltrosAgrupados As System.Windows.Forms.GroupBox
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpSucursalTaller As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkST As System.Windows.Forms.CheckBox
    Friend WithEvents cbxST As System.Windows.Forms.ComboBox
    Friend WithEvents SplitObservaciones As System.Windows.Forms.SplitContainer
    Friend WithEvents gbxObservacionTaller As System.Windows.Forms.GroupBox
    Friend WithEvents txtObservacionTaller As System.Windows.Forms.TextBox
    Friend WithEvents gbxObservacionCliente As System.Windows.Forms.GroupBox
    Friend WithEvents txtObservacionCliente As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Each column's type sets what its cells hold. Image columns take Image values, PagadaOrden, a
    ''' check box column, takes Boolean or CheckState values, and text box columns take formatted
    ''' values. Code filling rows must supply values that match each column type.
    ''' </summary>
    Friend WithEvents colOrdNro As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdCaracteristica As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdDiasEnEstado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FechaOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdDiasParaVencerCli As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdReingresada As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdSeniada As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdAnulada As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdSucursales As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FechaTaller As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdCaracteristicaAutomatica As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DetalleOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdEstado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdPromoTaller As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents CostoOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdPromoCli As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents PrecioOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDni As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClienteOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colOrdTelefono As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TallerOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DepositoOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FacturadaOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PagadaOrden As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colOrdFacturasTaller As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UsuarioRegistroOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ObservacionesOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AnuladaOrden As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SeniaOrden As System.Windows.Forms.DataGridViewTextBoxColumn



    ''' <summary>
    ''' Color is a structure, so both fields hold values rather than references. Until assigned they
    ''' equal Color.Empty, whose IsEmpty is True.
    ''' </summary>
    Private colBack As Color
    Private colSelBack As Color

    ''' <summary>
    ''' Declared without New, so this field is Nothing until a form instance is assigned, and any
    ''' member call before then throws a NullReferenceException.
    ''' </summary>
    Private frmDialogos As modComunicacion.FrmDialogos


    ''' <summary>
    ''' Date is a value type, so both fields start at Date.MinValue. Any comparison made before they
    ''' are set treats every real date as later than both.
    ''' </summary>
    Private desde As Date
    Private hasta As Date

#Region "Variables para menu"
    ''' <summary>
    ''' A single WithEvents field, so reassigning it to another menu item moves its Handles-bound
    ''' handlers to that item.
    ''' </summary>
    Friend WithEvents menuItem As System.Windows.Forms.ToolStripMenuItem
#End Region

    Friend WithEvents Foto As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Both integers start at 0 until assigned, so code that reads them first gets 0 rather than an
    ''' error.
    ''' </summary>
    Private cbxOrdTallerSelected As Integer
    Private cbxOrdVendedorSelected As Integer
End Class
