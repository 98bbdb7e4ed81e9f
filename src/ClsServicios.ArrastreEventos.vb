' Defines two event-argument types that carry Telerik list items and inherit a settable Cancel
' flag, so a handler can veto the operation it is told about; the partial ClsServicios declaration
' here adds no members.
Imports System.ComponentModel
Imports modEntities
Imports Telerik.WinControls.UI

Partial Public Class ClsServicios
    Inherits ClsMain

End Class

Public Class RadDragEventArgs
    Inherits CancelEventArgs

    Private ReadOnly _item As RadListDataItem
    Private ReadOnly _draggedItem As RadListDataItem

    ''' <summary>
    ''' Only the dragged item is stored, so Item stays Nothing and handlers must check it before
    ''' use.
    ''' </summary>
    Public Sub New(ByVal draggedItem As RadListDataItem)
        _draggedItem = draggedItem
    End Sub

    Public Sub New(ByVal item As RadListDataItem, ByVal draggedItem As RadListDataItem)
        _item = item
        _draggedItem = draggedItem
    End Sub

    Public ReadOnly Property Item As RadListDataItem
        Get
            Return _item
        End Get
    End Property

    Public ReadOnly Property DraggedItem As RadListDataItem
        Get
            Return _draggedItem
        End Get
    End Property
End Class

''' <summary>
''' Pairs an item with the item it replaces; both fields are read-only after construction.
''' </summary>
Public Class DragCancelEventArgs
    Inherits CancelEventArgs

    Private ReadOnly _item As RadListDataItem
    Private ReadOnly _replacedItem As RadListDataItem

    Public Sub New(ByVal item As RadListDataItem, ByVal replacedItem As RadListDataItem)
        _item = item
        _replacedItem = replacedItem
    End Sub

    Public ReadOnly Property ReplacedItem As RadListDataItem
        Get
            Return _replacedItem
        End Get
    End Property

    Public ReadOnly Property Item As RadListDataItem
        Get
            Return _item
        End Get
    End Property
End Class
