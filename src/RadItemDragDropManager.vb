Imports Telerik.WinControls.UI

''' <summary>
''' Lets the user drag items between the given list controls: an item dragged out of one list with
''' the left button is dropped into another, which takes it over. DragStarting (with the dragged
''' item) may cancel a drag, and DragEnding (with the dragged item and the item it is dropped on)
''' may cancel the drop.
''' </summary>
Public Class RadItemDragDropManager

    Private ReadOnly listas As List(Of RadListControl)

    Public Event DragStarting(sender As Object, e As RadDragEventArgs)
    Public Event DragEnding(sender As Object, e As DragCancelEventArgs)

    Public Sub New(controles As List(Of Telerik.WinControls.RadControl))
        listas = controles.OfType(Of RadListControl).ToList
        For Each lista In listas
            lista.AllowDrop = True
            AddHandler lista.MouseMove, AddressOf lista_MouseMove
            AddHandler lista.DragOver, AddressOf lista_DragOver
            AddHandler lista.DragDrop, AddressOf lista_DragDrop
        Next
    End Sub

    Private Sub lista_MouseMove(sender As Object, e As MouseEventArgs)
        Dim origen = DirectCast(sender, RadListControl)
        If e.Button <> MouseButtons.Left OrElse origen.SelectedItem Is Nothing Then Return
        Dim args As New RadDragEventArgs(origen.SelectedItem)
        RaiseEvent DragStarting(Me, args)
        If Not args.Cancel Then origen.DoDragDrop(origen.SelectedItem, DragDropEffects.Move)
    End Sub

    Private Sub lista_DragOver(sender As Object, e As DragEventArgs)
        Dim item = TryCast(e.Data.GetData(GetType(RadListDataItem)), RadListDataItem)
        Dim origen = ListaDe(item)
        e.Effect = If(origen IsNot Nothing AndAlso origen IsNot sender, DragDropEffects.Move, DragDropEffects.None)
    End Sub

    Private Sub lista_DragDrop(sender As Object, e As DragEventArgs)
        Mover(TryCast(e.Data.GetData(GetType(RadListDataItem)), RadListDataItem), DirectCast(sender, RadListControl))
    End Sub

    Private Function ListaDe(item As RadListDataItem) As RadListControl
        If item Is Nothing Then Return Nothing
        Return listas.FirstOrDefault(Function(l) l.Items.Contains(item))
    End Function

    ''' <summary>Moves the item from its list to the target list, unless DragEnding cancels it.</summary>
    Public Function Mover(item As RadListDataItem, destino As RadListControl) As Boolean
        Dim origen = ListaDe(item)
        If origen Is Nothing OrElse origen Is destino OrElse Not listas.Contains(destino) Then Return False
        Dim args As New DragCancelEventArgs(item, destino.SelectedItem)
        RaiseEvent DragEnding(Me, args)
        If args.Cancel Then Return False
        ' The dropped item carries its row in Tag, as the lists' own items do; the source keeps no selection.
        If item.Tag Is Nothing Then item.Tag = item.DataBoundItem
        origen.SelectedIndex = -1
        origen.Items.Remove(item)
        destino.Items.Add(item)
        Return True
    End Function

End Class
