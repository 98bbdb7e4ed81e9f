' Declares part of a Windows Forms form: controls held WithEvents so handlers elsewhere in the
' class can attach with Handles clauses, three private state fields, and the Dispose override that
' frees the designer's component container before the base form releases its own resources.
Imports System.ComponentModel
Imports System.Net.WebRequestMethods
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports modComunicacion
Imports modEntidad.ClsEntidad
Imports modFunciones.ClsFunciones
Imports modImagenes
Imports modRecursos
Imports modRecursos.FrmSeguridad
Imports modVentas
Imports modWebServices
Imports modEntities
Imports modStock
Imports modTesoreria
Imports Telerik.WinControls.UI
Imports modCuentas
Imports modReportes
Imports modPermisos

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmOrden
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblFechaCliente As System.Windows.Forms.Label
    Friend WithEvents chkTareaLlamarCliente As System.Windows.Forms.CheckBox
    Friend WithEvents nudDiasVenceTaller As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudDiasVenceCli As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents codigo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents descripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProdMarca As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrecioProd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tmrUsoOrden As System.Windows.Forms.Timer
    Friend WithEvents Foto As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Dim at class level makes this private; it stays False until assigned.
    ''' </summary>
    Dim soloLectura As Boolean
    ''' <summary>
    ''' Starts at zero until some code sets it.
    ''' </summary>
    Private SegundosTimer As Integer
    Dim fechaInicial As Date

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is Nothing when no designer component needed one, and managed objects
            ' are only released when disposing is True, not from finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so base cleanup still happens if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
