' Carries the details of one collection change: its action, the added and removed item lists, and
' their starting indexes.
Namespace Compatibility
Public Class NotifyCollectionChangedEventArgs

    Public Sub New()

    End Sub

    Public Property Action() As NotifyCollectionChangedAction

    Public Property NewItems() As IList

    Public Property OldItems() As IList

    Public Property NewStartingIndex() As Integer

    Public Property OldStartingIndex() As Integer

End Class
End Namespace
