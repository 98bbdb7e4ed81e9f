''' <summary>
''' Finds text in a grid: Enter or Buscar moves to the next visible cell after the current one
''' whose shown text contains it (wrapping round). Hidden until shown, and hidden again by Escape
''' or its close button unless mostrarSiempre(True).
''' </summary>
Public Class GridFinder
    Inherits UserControl

    Private ReadOnly txtBuscar As New TextBox With {.Bounds = New Rectangle(3, 22, 148, 22)}
    Private ReadOnly btnBuscar As New Button With {.Text = "Buscar", .Bounds = New Rectangle(155, 20, 62, 26)}
    Private ReadOnly btnCerrar As New Button With {.Text = "X", .Bounds = New Rectangle(221, 20, 26, 26)}
    Private siempre As Boolean

    ''' <summary>The grid searched.</summary>
    Public Property Grilla As DataGridView

    Public Sub New()
        Size = New Size(252, 52)
        BorderStyle = BorderStyle.FixedSingle
        Controls.Add(New Label With {.Text = "Buscar en la lista:", .AutoSize = True, .Location = New Point(3, 3)})
        Controls.AddRange({txtBuscar, btnBuscar, btnCerrar})
        AddHandler btnBuscar.Click, Sub() Buscar()
        AddHandler btnCerrar.Click, Sub() Visible = False
        AddHandler txtBuscar.KeyDown, AddressOf Teclear
        Visible = False
    End Sub

    ''' <summary>True keeps the finder always shown (no close button, Escape does not hide it).</summary>
    Public Sub mostrarSiempre(valor As Boolean)
        siempre = valor
        btnCerrar.Visible = Not valor
    End Sub

    Private Sub Teclear(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Buscar()
        ElseIf e.KeyCode = Keys.Escape AndAlso Not siempre Then
            Visible = False
            Grilla?.Focus()
        Else
            Return
        End If
        e.SuppressKeyPress = True
    End Sub

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then
            BringToFront()
            txtBuscar.Focus()
            txtBuscar.SelectAll()
        End If
    End Sub

    Private Sub Buscar()
        txtBuscar.BackColor = If(BuscarSiguiente(txtBuscar.Text), SystemColors.Window, Color.MistyRose)
    End Sub

    ''' <summary>Makes the next cell (after the current one) whose shown text holds texto the current cell; False when none does.</summary>
    Public Function BuscarSiguiente(texto As String) As Boolean
        If Grilla Is Nothing OrElse String.IsNullOrEmpty(texto) Then Return False
        Dim cols = Grilla.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible AndAlso Not TypeOf c Is DataGridViewImageColumn).OrderBy(Function(c) c.DisplayIndex).ToList
        Dim filas = Grilla.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible AndAlso Not r.IsNewRow).ToList
        Dim total = cols.Count * filas.Count
        Dim actual = -1
        If Grilla.CurrentCell IsNot Nothing Then
            Dim f = filas.IndexOf(Grilla.CurrentCell.OwningRow)
            Dim c = cols.IndexOf(Grilla.CurrentCell.OwningColumn)
            If f >= 0 AndAlso c >= 0 Then actual = f * cols.Count + c
        End If
        For i = 1 To total
            Dim k = (actual + i) Mod total
            Dim celda = filas(k \ cols.Count).Cells(cols(k Mod cols.Count).Index)
            If Convert.ToString(celda.FormattedValue).IndexOf(texto, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                Grilla.CurrentCell = celda
                Return True
            End If
        Next
        Return False
    End Function

End Class
