' A Collection(Of T) that raises CollectionChanged after each single-item insert, removal or move,
' giving the action, the item and its indices. Add, Insert, Remove, RemoveAt and Clear all pass
' through the overridden InsertItem and RemoveItem, so each reports. Move silences those two
' through a shared flag and raises one Move event of its own.
Imports System.Collections.ObjectModel

Namespace Compatibility
Public Class ObservableCollection(Of T)
    Inherits System.Collections.ObjectModel.Collection(Of T)

    Public Event CollectionChanged(ByVal sender As Object, ByVal e As NotifyCollectionChangedEventArgs)

    ''' <summary>
    ''' True only while Move runs, so its inner removal and insertion raise no Add or Remove events.
    ''' </summary>
    Dim mblnMoveInProgress As Boolean = False

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
        MyBase.InsertItem(index, item)

        If mblnMoveInProgress = False Then
            Dim colChanged As New NotifyCollectionChangedEventArgs
            colChanged.Action = NotifyCollectionChangedAction.Add
            Dim colNewItems As New Collection(Of T)
            colNewItems.Add(item)
            colChanged.NewItems = colNewItems
            colChanged.NewStartingIndex = index
            colChanged.OldStartingIndex = -1

            RaiseEvent CollectionChanged(Me, colChanged)
        End If
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        ' The item is read before removal, because afterwards index points at the next item.
        Dim objItemRemoved As Object = Items(index)
        MyBase.RemoveItem(index)

        If mblnMoveInProgress = False Then
            Dim colChanged As New NotifyCollectionChangedEventArgs
            colChanged.Action = NotifyCollectionChangedAction.Remove
            Dim colOldItems As New Collection(Of T)
            colOldItems.Add(objItemRemoved)
            colChanged.OldItems = colOldItems
            colChanged.OldStartingIndex = index
            colChanged.NewStartingIndex = -1

            RaiseEvent CollectionChanged(Me, colChanged)
        End If
    End Sub

    Protected Overrides Sub ClearItems()
        ' Clearing [a, b, c] raises three Remove events, each with OldStartingIndex 0.
        Do While Items.Count <> 0
            RemoveItem(0)
        Loop
    End Sub

    Public Sub Move(ByVal oldIndex As Integer, ByVal newIndex As Integer)
        mblnMoveInProgress = True

        Dim objItem As Object = Items(oldIndex)
        RemoveAt(oldIndex)
        ' newIndex counts in the shortened list, so moving 0 to 2 in [a, b, c] gives [b, c, a].
        Insert(newIndex, objItem)

        Dim colChanged As New NotifyCollectionChangedEventArgs
        colChanged.Action = NotifyCollectionChangedAction.Move
        Dim colItems As New Collection(Of T)
        colItems.Add(objItem)
        colChanged.OldItems = colItems
        colChanged.NewItems = colItems
        colChanged.OldStartingIndex = oldIndex
        colChanged.NewStartingIndex = newIndex

        RaiseEvent CollectionChanged(Me, colChanged)

        mblnMoveInProgress = False
    End Sub

End Class
End Namespace
