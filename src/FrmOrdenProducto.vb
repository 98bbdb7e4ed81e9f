' Designer-side half of a Windows Forms form: it declares the WithEvents control fields that the
' form's layout and handlers share, plus a component container that the Dispose override releases
' before the base form cleans up.
Imports modVentas

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmOrdenProducto
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is disposed only when disposing is True, not on a finalizer call, and
            ' is skipped if it is still Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in the partial class bind to these controls through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents btnModificarDescripcion As ToolStripMenuItem
    Friend WithEvents btnModificarCliente As Button
    Friend WithEvents btnAgregarDescuentos As Button
    Friend WithEvents lblCantImagenesAdjuntadas As Label
    Friend WithEvents btnImportarFoto As Button
    Friend WithEvents spcAgregarLineaPadre As SplitContainer
    Friend WithEvents btnBuscarProdCli As Button
    Friend WithEvents clbCaracteristicas As CheckedListBox
    Friend WithEvents FotosPanel As Panel
    Friend WithEvents spcExtras As SplitContainer
    Friend WithEvents spcExtrasDcha As SplitContainer
    Friend WithEvents erpWarning As ErrorProvider
    Friend WithEvents spcDatos As SplitContainer
    Friend WithEvents btnAutorizarLP As Button
    Friend WithEvents cbxListaPrecios As ComboBox
    Friend WithEvents lblListaPrecios As Label
    Friend WithEvents spcObservaciones As SplitContainer
    Friend WithEvents spcLineasObs As SplitContainer
    Friend WithEvents Label7 As Label
    Friend WithEvents txtObservacionesProv As TextBox

#Region "Variables modulares"

    ''' <summary>
    ''' Stays Nothing until code assigns it a control.
    ''' </summary>
    Private focoAnterior As Control

#End Region

End Class
