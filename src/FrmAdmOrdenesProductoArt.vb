Partial Public Class FrmAdmOrdenesProducto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind its events; reassigning it moves those handlers.
    ''' </summary>
    Protected Friend WithEvents btnOrdFactura As System.Windows.Forms.ToolStripMenuItem
End Class
