' Keeps a dynamic shopping list: a stored set of source parts (DynamicShoppingListPart rows joined
' to Part), expanded into list parts by walking each enabled part's non-optional children
' recursively and summing the quantity for each part. Source parts, list parts and the filtered
' view are each built lazily on first property access. When a change would alter the expansion,
' the list and the view are dropped so the next read rebuilds them. DSLSourcePart writes its edits
' straight to the database and forwards its Part's changes and deletion. The list reacts through
' PropertyChanged handlers attached when items enter a collection, and populating flags mute those
' reactions while collections are filled.
Imports System.ComponentModel
Imports Manufacturing.Compatibility

Namespace ManufacturingCore

#Region " DynamicShoppingList "
    ''' <summary>
    ''' Parts are matched by object reference throughout, so each Part must be the shared instance
    ''' returned by InventoryHelper_.
    ''' </summary>
    Public Class DynamicShoppingList
        Implements INotifyPropertyChanged

#Region " Property Changing Functions "
        Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        Protected Sub OnPropertyChanged(ByVal Name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
        End Sub
#End Region

#Region " Source Parts "
        ''' <summary>
        ''' Declared WithEvents so that adding or removing source parts reaches
        ''' _SourceParts_CollectionChanged.
        ''' </summary>
        Protected WithEvents _SourceParts As ObservableCollection(Of DSLSourcePart)
        Public ReadOnly Property SourceParts() As ObservableCollection(Of DSLSourcePart)
            Get
                If _SourceParts Is Nothing Then GetSourceParts()
                Return _SourceParts
            End Get
        End Property
        Private Sub GetSourceParts()
            ' While this flag is set, the collection handler only attaches item handlers, and the
            ' change events raised by _AssignPartInfo below are ignored, so loading does not clear
            ' the list once per row.
            mblnPopulatingSourceParts = True
            _SourceParts = New ObservableCollection(Of DSLSourcePart)

            ' The part columns come from the same query so the shared Part objects can be
            ' refreshed, and the ordering makes the collection come out sorted by part name.
            Dim Reader As Data.Common.DbDataReader = DB.SQLRead("Select DSLP.ID, DSLP.Part, DSLP.Required, DSLP.Enabled, " & _
                                                   "P.Stock, P.Description, P.Code, P.Notes, P.ReserveStockLevel, P.LowStockLevel " & _
                                                   "From DynamicShoppingListPart DSLP " & _
                                                   "Inner Join Part P On DSLP.Part = P.ID " & _
                                                   "Order By P.Name")
            Do While Reader.Read
                Dim nSourcePart As New DSLSourcePart( _
                    DataStore.InventoryHelper_.GetPartByID(Reader("Part")), _
                    Reader("ID"), Reader("Required"), Reader("Enabled"))
                If nSourcePart.Part Is Nothing Then Throw New Exception("Part Not Found.") 'Shouln't happen.
                _SourceParts.Add(nSourcePart)

                ' Text columns that are DBNull become empty strings before they are passed to
                ' _AssignPartInfo.
                Dim strDescription As String = If(TypeOf (Reader("Description")) Is DBNull, "", CStr(Reader("Description")))
                Dim strCode As String = If(TypeOf (Reader("Code")) Is DBNull, "", CStr(Reader("Code")))
                Dim strNotes As String = If(TypeOf (Reader("Notes")) Is DBNull, "", CStr(Reader("Notes")))
                ' Runs after the Add, so the handler is already attached; the populating flag is
                ' what stops these updates from rebuilding the list.
                nSourcePart.Part._AssignPartInfo(Reader("Stock"), strDescription, strCode, strNotes, _
                                                 Reader("ReserveStockLevel"), Reader("LowStockLevel"), True)
            Loop
            Reader.Close()
            mblnPopulatingSourceParts = False
        End Sub

        ''' <summary>
        ''' Rejects a part that is already present by reference, inserts the row, and builds the
        ''' source part from the returned ID, enabled by default.
        ''' </summary>
        Public Function AddSourcePart(ByVal Part As Part, Optional ByVal Required As Single = 1) As DSLSourcePart
            For Each ExistingSourcePart As DSLSourcePart In SourceParts
                If ExistingSourcePart.Part Is Part Then Throw New Exception("Part is already included.")
            Next
            Dim nID As Integer = DB.SQLInsert("Insert Into DynamicShoppingListPart (Part, Required) " & _
                                           "Values (" & Part.ID & ", " & Required.ToString(DB.SQLNFI) & ")")
            Dim SourcePart As New DSLSourcePart(Part, nID, Required)
            ' SourceParts was read in the loop above, so _SourceParts is loaded here. The Add
            ' clears the list and recalculates the total through the collection handler.
            _SourceParts.Add(SourcePart)
            Return SourcePart
        End Function

        ''' <summary>
        ''' Removing from the collection first detaches the item handler and rebuilds the list; then
        ''' the row is deleted.
        ''' </summary>
        Public Sub RemoveSourcePart(ByVal SourcePart As DSLSourcePart)
            SourceParts.Remove(SourcePart)
            DB.SQLExecute("Delete From DynamicShoppingListPart Where ID = " & SourcePart.ID)
        End Sub

        Public Function FindDSLSourcePartByPart(ByVal Part As Part) As DSLSourcePart
            For Each SourcePart As DSLSourcePart In SourceParts
                If SourcePart.Part Is Part Then Return SourcePart
            Next
            Return Nothing
        End Function

        Protected mblnPopulatingSourceParts As Boolean = False
        Private Sub _SourceParts_SourcePart_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
            ' Change events raised while either collection is being filled are ignored.
            If mblnPopulatingSourceParts = True Or mblnPopulatingListParts = True Then Return
            Dim blnClearListParts As Boolean = False

            Select Case e.PropertyName
                ' Cost changes do not alter which parts are listed, so only the total is
                ' refreshed.
                Case "Cost", "InheritedCost"
                    OnPropertyChanged("TotalCost")
                ' These change which parts are expanded or their quantities, so the whole list has
                ' to be rebuilt.
                Case "Enabled", "Required", "Children"
                    blnClearListParts = True
                Case "Stock", "ReserveStockLevel", "MOQ", "MOQAppliesIncrementally"
                    ' A True Boolean converts to -1, so the left operand is the filter bit when
                    ' the list exists and 0 when it does not. Stock-type changes only rebuild the
                    ' list when it is already built and parts with nothing to get are being
                    ' hidden, because only then can membership change.
                    If ((_ListParts IsNot Nothing) And (_Filter And ShoppingListFilter.GetSmallerThanEqualToZero)) = 0 Then Exit Select
                    blnClearListParts = True
                Case "IsVirtual"
                ' DSLSourcePart raises Deleted when its Part is deleted; removing it also deletes
                ' its row and rebuilds the list.
                Case "Deleted"
                    RemoveSourcePart(sender)
            End Select

            If blnClearListParts = True Then
                ClearListParts()
                OnPropertyChanged("TotalCost")
            End If
        End Sub

        ''' <summary>
        ''' Item handlers are attached on Add and detached on Remove, so a source part reports
        ''' changes only while it is in the collection.
        ''' </summary>
        Private Sub _SourceParts_CollectionChanged(ByVal sender As Object, ByVal e As Manufacturing.Compatibility.NotifyCollectionChangedEventArgs) Handles _SourceParts.CollectionChanged
            Select Case e.Action
                Case Manufacturing.Compatibility.NotifyCollectionChangedAction.Add
                    For Each SourcePart As DSLSourcePart In e.NewItems
                        AddHandler SourcePart.PropertyChanged, AddressOf _SourceParts_SourcePart_PropertyChanged
                    Next
            End Select
            If e.Action = Manufacturing.Compatibility.NotifyCollectionChangedAction.Remove Then
                For Each SourcePart As DSLSourcePart In e.OldItems
                    RemoveHandler SourcePart.PropertyChanged, AddressOf _SourceParts_SourcePart_PropertyChanged
                Next
            End If

            ' During loading only the handler bookkeeping above is wanted.
            If mblnPopulatingSourceParts = True Then Return
            OnPropertyChanged("SourceParts")
            ClearListParts()
            OnPropertyChanged("TotalCost")
        End Sub
#End Region

#Region " List Parts "
        Protected WithEvents _ListParts As ObservableCollection(Of DSLListPart)
        ''' <summary>
        ''' A subset of _ListParts holding the same objects, so changes to an item show in both
        ''' collections.
        ''' </summary>
        Protected _FilteredListParts As ObservableCollection(Of DSLListPart)
        Public ReadOnly Property ListParts() As ObservableCollection(Of DSLListPart)
            Get
                If _ListParts Is Nothing Then GetListParts()
                Return _ListParts
            End Get
        End Property
        ''' <summary>
        ''' With no filter bits set, the full list itself is returned rather than a copy.
        ''' </summary>
        Public ReadOnly Property FilteredListParts()
            Get
                If _Filter = ShoppingListFilter.None Then Return ListParts
                If _FilteredListParts Is Nothing Then GetFilteredListParts()
                Return _FilteredListParts
            End Get
        End Property

        ''' <summary>
        ''' The filter is a set of flags persisted with GetSetting/SaveSetting; the default adds the
        ''' three flags together.
        ''' </summary>
        Protected _Filter As ShoppingListFilter = GetSetting("Manufacturing", "DynamicShoppingList", "Filter", ShoppingListFilter.VirtualParts + ShoppingListFilter.GetSmallerThanEqualToZero + ShoppingListFilter.Assemblies)
        Property Filter() As ShoppingListFilter
            Get
                Return _Filter
            End Get
            Set(ByVal value As ShoppingListFilter)
                ' Assigning the current value does nothing. Otherwise the value is saved and the
                ' filtered view is dropped, because both the view and TotalCost depend on it.
                If value = _Filter Then Return
                _Filter = value
                SaveSetting("Manufacturing", "DynamicShoppingList", "Filter", value)
                OnPropertyChanged("Filter")
                If _FilteredListParts Is Nothing = False Then
                    _FilteredListParts.Clear()
                    _FilteredListParts = Nothing
                End If
                OnPropertyChanged("FilteredListParts")

                OnPropertyChanged("TotalCost")
            End Set
        End Property
        ''' <summary>
        ''' Reads or sets one flag of the filter.
        ''' </summary>
        Property Filter(ByVal Parameter As ShoppingListFilter) As Boolean
            Get
                Return Parameter And _Filter
            End Get
            Set(ByVal value As Boolean)
                If CBool(Parameter And _Filter) <> value Then 'They are different
                    ' The flag's value is added or subtracted only when its state differs, so a
                    ' set bit is never added twice. For example, clearing VirtualParts while it is
                    ' set stores _Filter - VirtualParts through the main Filter setter.
                    Filter = _Filter + IIf(value, Parameter, -Parameter)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sums Part.Cost times MOQGet over the filtered view, building it if needed. A part
        ''' costing 2.5 with MOQGet 4 adds 10; a part whose MOQGet is zero or negative adds nothing.
        ''' </summary>
        Public ReadOnly Property TotalCost() As Single
            Get
                Dim nCost As Single = 0
                For Each ListPart As DSLListPart In FilteredListParts
                    If ListPart.MOQGet > 0.0F Then nCost += ListPart.Part.Cost * ListPart.MOQGet
                Next
                Return nCost
            End Get
        End Property

        Protected mblnPopulatingListParts As Boolean = False
        Private Sub GetListParts()
            ' Merging into an existing list part raises Required changes; this flag keeps
            ' _ListParts_ListPart_PropertyChanged from clearing the list mid-build.
            mblnPopulatingListParts = True
            _ListParts = New ObservableCollection(Of DSLListPart)()
            For Each SourcePart As DSLSourcePart In SourceParts
                ' A disabled source part contributes nothing, including its children.
                If SourcePart.Enabled = True Then
                    AddListPart(SourcePart.Part, SourcePart.Required)
                End If
            Next
            mblnPopulatingListParts = False
        End Sub

        ''' <summary>
        ''' Merges by part reference and then recurses into the part's children, multiplying
        ''' quantities. With Required 2, a child of Quantity 3 and a grandchild of Quantity 4, the
        ''' child gets 6 and the grandchild 24; a part reached twice has both amounts summed.
        ''' </summary>
        Private Sub AddListPart(ByVal Part As Part, ByVal Quantity As Single, Optional ByVal AssemblyPart As ManufacturingCore.AssemblyPart = Nothing)
            Dim blnFoundFlag As Boolean = False
            For Each ListPart As DSLListPart In _ListParts
                If ListPart.Part Is Part Then
                    ListPart.Required += Quantity
                    If AssemblyPart Is Nothing = False Then
                        ' Each assembly link that leads to this part is recorded once.
                        If ListPart.AssemblyParts.Contains(AssemblyPart) = False Then ListPart.AssemblyParts.Add(AssemblyPart)
                    End If
                    blnFoundFlag = True
                    Exit For
                End If
            Next
            If blnFoundFlag = False Then
                Dim NewListPart As New DSLListPart(Part, Quantity, AssemblyPart)
                _ListParts.Add(NewListPart)
            End If

            ' The children are expanded even when the part was merged, so each occurrence adds its
            ' subtree at its own quantity.
            For Each AssemblyPart In Part.Children
                ' A child marked optional is skipped together with its whole subtree.
                If AssemblyPart.IsOptional <> AssemblyPartOptional.IsOptional Then _
                    AddListPart(AssemblyPart.Part, Quantity * AssemblyPart.Quantity, AssemblyPart)
            Next
        End Sub

        Private Sub GetFilteredListParts()
            _FilteredListParts = New ObservableCollection(Of DSLListPart)
            For Each ListPart As DSLListPart In ListParts
                ' Each exclusion applies only when its flag bit is set. Excluded parts remain in
                ' ListParts; the filter only hides them.
                If _Filter And ShoppingListFilter.GetSmallerThanEqualToZero Then If ListPart.Get <= 0.0F Then Continue For
                If _Filter And ShoppingListFilter.VirtualParts Then If ListPart.Part.IsVirtual = True Then Continue For
                If _Filter And ShoppingListFilter.Assemblies Then If ListPart.Part.IsAssembly = True Then Continue For
                _FilteredListParts.Add(ListPart)
            Next
        End Sub

        ''' <summary>
        ''' Both collections are dropped rather than refilled. The notifications let bound views
        ''' re-read the properties, which then rebuild lazily.
        ''' </summary>
        Private Sub ClearListParts()
            If _ListParts Is Nothing = False Then
                _ListParts.Clear()
                _ListParts = Nothing
            End If
            If _FilteredListParts Is Nothing = False Then
                _FilteredListParts.Clear()
                _FilteredListParts = Nothing
            End If

            OnPropertyChanged("ListParts")
            OnPropertyChanged("FilteredListParts")
        End Sub

        Private Sub _ListParts_ListPart_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
            If mblnPopulatingListParts = True Then Return
            Dim blnClearListParts As Boolean = False
            Select Case e.PropertyName
                ' Cost changes on list parts are ignored here.
                Case "Cost", "InheritedCost"
                ' A quantity or optional change in an assembly alters the expansion, so the list
                ' is rebuilt.
                Case "Quantity", "IsOptional"
                    blnClearListParts = True
                Case "MOQGet", "Stock", "ReserveStockLevel", "MOQ", "MOQAppliesIncrementally", "AssembledStock"
                    ' When non-positive parts are hidden, only a MOQGet change rebuilds the list,
                    ' since it can move a part in or out of the view; the other stock events are
                    ' dropped.
                    If _Filter And ShoppingListFilter.GetSmallerThanEqualToZero Then
                        If e.PropertyName <> "MOQGet" Then Exit Select
                        blnClearListParts = True
                        Exit Select
                    End If
                    ' Otherwise the event is re-raised with the list part as sender, so listeners
                    ' can refresh that one row.
                    RaiseEvent PropertyChanged(sender, e)
                Case "FirstSupplier", "Suppliers"
                    RaiseEvent PropertyChanged(sender, e)
                Case "IsVirtual"
                    ' Virtual status only matters when virtual parts are hidden.
                    If _Filter And ShoppingListFilter.VirtualParts Then blnClearListParts = True
            End Select

            If blnClearListParts = True Then
                ClearListParts()
                OnPropertyChanged("TotalCost")
            End If
        End Sub

        ''' <summary>
        ''' Attaches and detaches list-part handlers in the same way as for source parts.
        ''' </summary>
        Private Sub _ListParts_CollectionChanged(ByVal sender As Object, ByVal e As Manufacturing.Compatibility.NotifyCollectionChangedEventArgs) Handles _ListParts.CollectionChanged
            Select Case e.Action
                Case Manufacturing.Compatibility.NotifyCollectionChangedAction.Add
                    For Each ListPart As DSLListPart In e.NewItems
                        AddHandler ListPart.PropertyChanged, AddressOf _ListParts_ListPart_PropertyChanged
                    Next
            End Select
            If e.Action = Manufacturing.Compatibility.NotifyCollectionChangedAction.Remove Then
                For Each ListPart As DSLListPart In e.OldItems
                    RemoveHandler ListPart.PropertyChanged, AddressOf _ListParts_ListPart_PropertyChanged
                Next
            End If
        End Sub

#End Region

#Region " Find Functions "
        ''' <summary>
        ''' Reading ListParts builds the list if needed; Nothing is returned when the part is not in
        ''' the expansion.
        ''' </summary>
        Public Function FindDSLListPartByPart(ByVal Part As Part) As DSLListPart
            For Each ListPart As DSLListPart In ListParts
                If ListPart.Part Is Part Then Return ListPart
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Can return Nothing for a part that is in ListParts but hidden by the filter.
        ''' </summary>
        Public Function FindFilteredDSLListPartByPart(ByVal Part As Part) As DSLListPart
            For Each ListPart As DSLListPart In FilteredListParts
                If ListPart.Part Is Part Then Return ListPart
            Next
            Return Nothing
        End Function
#End Region

    End Class
#End Region

#Region " DSLSourcePart "
    ''' <summary>
    ''' Wraps one DynamicShoppingListPart row around its shared Part.
    ''' </summary>
    Public Class DSLSourcePart
        Implements INotifyPropertyChanged

#Region " Property Changing Functions "
        Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        Protected Sub OnPropertyChanged(ByVal Name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
        End Sub
#End Region

#Region " Fields "
        ''' <summary>
        ''' Declared WithEvents so the Part's Deleted and PropertyChanged events are handled below.
        ''' </summary>
        Protected WithEvents _Part As Part
        Protected _ID As Integer
        Protected _Required As Single
        Protected _Enabled As Boolean
#End Region

#Region " Properties "
        Public ReadOnly Property ID() As Integer
            Get
                Return _ID
            End Get
        End Property
        Public ReadOnly Property Part() As Part
            Get
                Return _Part
            End Get
        End Property
        Public Property Required() As Single
            Get
                Return _Required
            End Get
            Set(ByVal value As Single)
                ' There is no equality check, so every assignment writes the row and raises
                ' Required, which rebuilds the whole list.
                _Required = value
                DB.SQLExecute("Update DynamicShoppingListPart Set Required = " & value.ToString(DB.SQLNFI) & " Where ID = " & _ID)
                OnPropertyChanged("Required")
            End Set
        End Property
        Public Property Enabled() As Boolean
            Get
                Return _Enabled
            End Get
            Set(ByVal value As Boolean)
                _Enabled = value
                ' Stored as 1 or 0.
                DB.SQLExecute("Update DynamicShoppingListPart Set Enabled = " & IIf(value, 1, 0) & " Where ID = " & _ID)
                OnPropertyChanged("Enabled")
            End Set
        End Property
#End Region

#Region " Constructor "
        ''' <summary>
        ''' Enabled defaults to True; AddSourcePart relies on that default.
        ''' </summary>
        Public Sub New(ByVal nPart As Part, ByVal nID As Integer, ByVal nRequired As Single, Optional ByVal nEnabled As Boolean = True)
            _Part = nPart
            _ID = nID
            _Required = nRequired
            _Enabled = nEnabled
        End Sub
#End Region

#Region " Events "
        ''' <summary>
        ''' DynamicShoppingList handles Deleted by removing this source part and its row.
        ''' </summary>
        Private Sub _Part_Deleted() Handles _Part.Deleted
            'Just Take it off the list.
            OnPropertyChanged("Deleted")
        End Sub
        ''' <summary>
        ''' Re-raises the Part's property name with this source part as sender, so the list can
        ''' react to Stock, Cost, Children and the rest by name.
        ''' </summary>
        Private Sub _Part_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _Part.PropertyChanged
            OnPropertyChanged(e.PropertyName)
        End Sub
#End Region

    End Class
#End Region

End Namespace
