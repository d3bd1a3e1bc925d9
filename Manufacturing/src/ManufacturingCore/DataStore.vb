' Models a product's part tree for three kinds of stock work (shopping-list quantities, stock
' adjustment and assembly), keeps an in-memory cache of suppliers and shopping lists, and writes
' changes to the database through DB. A root StockWorkingPart wraps a Part, and its children are
' built lazily from the part's AssemblyPart entries, each linked to its parent unless optional.
' Linked children work out their figures from the parent's figure times the assembly quantity.
' Unlinked entries use their own stored quantity. Commit methods apply the movements down the
' tree, and only the root then saves the whole tree inside one accumulated DB batch. The DataStore
' module loads its collections on first access, and ClearDataStore drops them so the next access
' reloads them.
Imports System.Data.Common
Imports Manufacturing.Compatibility
Imports Manufacturing.ManufacturingCore

Namespace ManufacturingCore
    ''' <summary>
    ''' One node of a working tree over a part and its sub-assemblies. The same stored quantity
    ''' backs whichever of the shopping-list, stock-adjust or assemble figures the caller uses.
    ''' </summary>
    Public Class StockWorkingPart
        Implements System.ComponentModel.INotifyPropertyChanged


        'Constructor - part to create from
        Public Sub New(ByVal nPart As Part)
            ' A root starts with a working quantity of 1, has no parent, and so is never linked.
            _Part = nPart
            msngStockWorkingQuantity = 1
        End Sub

        'Constructor - assembly part to make child of parent
        Public Sub New(ByVal nAssemblyPart As AssemblyPart, ByVal nParent As StockWorkingPart)
            ' A child keeps a working quantity of 0 until a value is set. It starts linked to its
            ' parent unless its assembly entry is marked optional.
            _AssemblyPart = nAssemblyPart
            _Parent = nParent
            _Linked = (_AssemblyPart.IsOptional <> AssemblyPartOptional.IsOptional)
        End Sub

        'Property Changed event
        Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        Protected Sub OnPropertyChanged(ByVal Name As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
        End Sub

        'Part for this entry
        Private _Part As Part
        'Assembly part for this entry, if part optional
        Private _AssemblyPart As AssemblyPart
        'Access properties for part
        Public ReadOnly Property Part As Part
            Get
                ' A root has only _Part, and a child has only _AssemblyPart, so the part comes
                ' from whichever one was set.
                If _Part Is Nothing Then
                    Return _AssemblyPart.Part
                Else
                    Return _Part
                End If
            End Get
        End Property
        Public ReadOnly Property AssemblyPart As AssemblyPart
            Get
                Return _AssemblyPart
            End Get
        End Property

        'Parent stock working part
        Private _Parent As StockWorkingPart
        Public ReadOnly Property Parent As StockWorkingPart
            Get
                Return _Parent
            End Get
        End Property

        'Readonly check and access to find root parent
        Public ReadOnly Property IsRoot
            Get
                Return (_Parent Is Nothing)
            End Get
        End Property
        Public ReadOnly Property RootParent As StockWorkingPart
            Get
                ' Walks up the Parent chain until a node with no parent is found, and returns that
                ' node.
                If IsRoot Then Return Me
                Dim tmpParent As StockWorkingPart = Parent
                While Not tmpParent.Parent Is Nothing
                    tmpParent = tmpParent.Parent
                End While
                Return tmpParent
            End Get
        End Property

        'Linked movement to parent (applied to exclude optional from movement)
        Private _Linked As Boolean
        ''' <summary>
        ''' Linking is what makes a child follow its parent's figures. Setting a value on a linked
        ''' child unlinks it.
        ''' </summary>
        Public Property Linked As Boolean
            Get
                'Root not linked
                If IsRoot Then Return False
                Return _Linked
            End Get
            Set(value As Boolean)
                'No change or root
                If value = _Linked OrElse IsRoot Then Return
                'Set new value and raise events
                _Linked = value
                ' ShoppingListRequired is also announced, because its value switches between
                ' derived and stored when Linked changes.
                OnPropertyChanged("Linked")
                OnPropertyChanged("ShoppingListRequired")
            End Set
        End Property

        'Children
        Private _Children As ObservableCollection(Of StockWorkingPart)
        Public ReadOnly Property Children As ObservableCollection(Of StockWorkingPart)
            Get
                ' Children are built on first access, so the tree expands one level at a time as
                ' it is read.
                If _Children Is Nothing Then GetChildren()
                Return _Children
            End Get
        End Property
        'Create children
        Private Sub GetChildren()
            'Create collection and products
            _Children = New ObservableCollection(Of StockWorkingPart)
            ' Each AssemblyPart under this node's part becomes a child whose parent is this node.
            For Each tmpStockSetPart As AssemblyPart In Me.Part.Children
                _Children.Add(New StockWorkingPart(tmpStockSetPart, Me))
            Next tmpStockSetPart

        End Sub

        'Shopping list required  (remember if linked, looking at required quantity below structure)
        Private msngStockWorkingQuantity As Single = 0
        ''' <summary>
        ''' The shopping-list, stock-adjust and assemble properties all share
        ''' msngStockWorkingQuantity, so setting one also changes the stored value the others
        ''' return.
        ''' </summary>
        Public Property ShoppingListRequired As Single
            Get
                If Linked Then
                    ' Example: the parent requires 2 and has a reserve level of 1, giving a total
                    ' of 3. With an assembly quantity of 4, this child requires 12.
                    Return _Parent.ShoppingListTotalRequired * _AssemblyPart.Quantity
                Else
                    Return msngStockWorkingQuantity
                End If
            End Get
            Set(value As Single)
                ' The value is stored first. Then, if the child was linked, unlinking it raises
                ' the change events through the Linked setter. Otherwise the event is raised here.
                msngStockWorkingQuantity = value
                If Linked Then
                    Linked = False
                Else
                    OnPropertyChanged("ShoppingListRequired")
                End If
            End Set
        End Property
        'Shopping list required (if part)
        Public Property ShoppingListTotalRequired As Single
            Get
                ' Total is the requirement plus the part's reserve stock level. Linked children
                ' multiply this total, not the bare requirement.
                Return ShoppingListRequired + Part.ReserveStockLevel
            End Get
            Set(value As Single)
                ' Example: setting a total of 10 with a reserve level of 3 stores a requirement of
                ' 7.
                ShoppingListRequired = value - Part.ReserveStockLevel
            End Set
        End Property
        'Shopping list required second level (when not enough stock)
        Public ReadOnly Property ShoppingListLooseRequired As Single
            Get
                ' Stock already assembled into the parent is taken off. A root has no assembly
                ' entry, so nothing is taken off for it.
                Return ShoppingListRequired - If(_AssemblyPart IsNot Nothing, _AssemblyPart.AssembledStock, 0)
            End Get
        End Property
        'Shopping list requirement to get
        Public ReadOnly Property ShoppingListGet As Single
            Get
                ' Example: loose requirement 12, reserve 3, stock 5 gives 10 to get. A negative
                ' result means stock already covers the need.
                Return ShoppingListLooseRequired + Part.ReserveStockLevel - Part.Stock
            End Get
        End Property
        Public ReadOnly Property ShoppingListMOQGet As Single
            Get
                ' The raw amount to get is passed with the part's minimum order quantity and its
                ' incremental flag to CalculateMOQGet.
                Return CalculateMOQGet(ShoppingListGet, Part.MOQ, Part.MOQAppliesIncrementally)
            End Get
        End Property
        'Shopping list part stock adjust to reserve stock level
        Public ReadOnly Property ShoppingListPartSAF As Single
            Get
                ' Example: reserve 3 and stock 5 give -2, which is the adjustment that would bring
                ' stock down to the reserve level.
                Return Part.ReserveStockLevel - Part.Stock
            End Get
        End Property

        'Stock adjust movement (remember if linked, looking at movement below structure)
        Public Property StockAdjustMovement As Single
            Get
                ' A linked child's movement is the parent's movement times the assembly quantity,
                ' all the way down the tree. A root or unlinked child returns its stored quantity.
                If Linked Then
                    Return _Parent.StockAdjustMovement * _AssemblyPart.Quantity
                Else
                    Return msngStockWorkingQuantity
                End If
            End Get
            Set(value As Single)
                msngStockWorkingQuantity = value
                If Linked Then
                    Linked = False
                Else
                    OnPropertyChanged("StockAdjustMovement")
                End If
            End Set
        End Property
        'Assemble stock movement (remember if linked, looking at movement below structure (passthrough if optional assemble))
        Public Property AssembleStockMovement(Optional ByVal PassThroughMovement As Boolean = False) As Single
            Get
                ' A linked child with its own children returns 0 unless passing through, so its
                ' part stock is untouched. The figure is then handed on to its children via the
                ' parent call with True. Example: root quantity 5 and child quantity 2 directly
                ' under the root give 5×2×-1 = -10. A grandchild with quantity 3 under that child
                ' gives -10×3×1 = -30.
                If Linked Then
                    'Check if children (for root pass through set to true)
                    If Children.Count <> 0 And Not PassThroughMovement Then Return 0
                    'Calculate movement
                    Return _Parent.AssembleStockMovement(True) * _AssemblyPart.Quantity * IIf(Parent.IsRoot, -1, 1)
                Else
                    Return msngStockWorkingQuantity
                End If
            End Get
            Set(value As Single)
                msngStockWorkingQuantity = value
                If Linked Then
                    Linked = False
                Else
                    OnPropertyChanged("AssembleStockMovement")
                End If
            End Set
        End Property
        'Assemble assembled stock movement
        Public ReadOnly Property AssembleAssembledStockMovement(Optional ByVal PassThroughMovement As Boolean = False) As Single
            Get
                ' The root has no assembly entry, so it always returns 0. For others, the figure
                ' is the negated assemble movement: -10 becomes 10.
                If IsRoot Then Return 0
                'When showing in the grid the inverse is shown due to the linking 
                Return AssembleStockMovement(PassThroughMovement) * -1
            End Get
        End Property

        'Updates records into DB where this StockWorkingPart is being changed (Call from root)
        Public Sub SaveChangesToDB(Optional ByVal nPartAssembledInto As Part = Nothing, Optional ByVal Reason As String = "")
            'Root start accumulate
            If IsRoot Then DB.SqlExecuteStartAccumulate()
            'Change stock levels
            Part.AddStockMovementForAccumulatedMovementsSinceLastSave(Now, Nothing, nPartAssembledInto, Reason, True)
            ' The stock movement record is added before the part is saved, then the assembly
            ' entry, then children depth-first. All of this runs between the root's accumulate
            ' start and end.
            Part.SaveChangesToDB()
            'Change assembled stock levels, if not root
            If Not IsRoot Then AssemblyPart.SaveChangesToDB()
            'Run against children
            For Each tmpStockWorkingPart As StockWorkingPart In Children
                ' The same assembled-into part and reason are passed down so every record in the
                ' tree shares them.
                tmpStockWorkingPart.SaveChangesToDB(nPartAssembledInto, Reason)
            Next tmpStockWorkingPart
            'Root stop aggregate
            If IsRoot Then DB.SqlExecuteEndAccumulate()
        End Sub

        'Adjusts stock for the stock working part structure (adjust field contents) - only for that individual part and children
        Public Sub StockAdjustCommit(Optional ByVal Reason As String = "")
            'Increment stock part - ensuring not root level
            If IsRoot Then
                ' Only the root changes a part's loose stock. Children change the assembled stock
                ' held on their assembly entry.
                With Part
                    .Stock += StockAdjustMovement
                End With
            Else
                With AssemblyPart
                    .AssembledStock += StockAdjustMovement
                End With
            End If

            'Run against children
            For Each tmpStockMovement As StockWorkingPart In Children
                ' Children only change values in memory. Saving happens once, when the root
                ' reaches the line below, so calling this on a non-root node saves nothing.
                tmpStockMovement.StockAdjustCommit(Reason)
            Next tmpStockMovement

            'Save changes if root
            If IsRoot Then SaveChangesToDB(, Reason)
        End Sub

        'Sets value to clear assembled stock
        Public Sub StockAdjustSetValuesToClearAssembledStock()
            'Stock adjust for this stock set
            If IsRoot Then StockAdjustMovement = 0 Else StockAdjustMovement = AssemblyPart.AssembledStock * -1
            'Run against children
            For Each tmpStockMovement As StockWorkingPart In Children
                ' Example: a child with assembled stock 4 gets movement -4, so a later
                ' StockAdjustCommit leaves it at 0. Setting the value also unlinks each child.
                tmpStockMovement.StockAdjustSetValuesToClearAssembledStock()
            Next tmpStockMovement
        End Sub

        'Assembles stock for the stock working part structure (adjust field contents) - for that individual part and children
        Public Sub AssembleCommit(Optional ByVal Reason As String = "")
            'Increment stock product - ensuring not root level
            If AssembleStockMovement <> 0 Then
                ' For the root, this adds its stored quantity to part stock. For a linked leaf
                ' directly under the root, it subtracts, for example, 10. A linked child with
                ' children adds nothing.
                With Part
                    .Stock += AssembleStockMovement
                End With
            End If
            'Increment/ decrement assembled part if not root
            If Not IsRoot Then
                With AssemblyPart
                    ' This passes through, so even a linked child with children changes its
                    ' assembled stock. In the example, the child directly under the root gains 10
                    ' and the grandchild gains 30.
                    .AssembledStock += AssembleAssembledStockMovement(True)
                End With
            End If
            'Run against children
            For Each tmpStockMovement As StockWorkingPart In Children
                ' The root's part is passed as the part assembled into, so every movement record
                ' in the tree names the assembly being made.
                tmpStockMovement.AssembleCommit(Reason)
            Next tmpStockMovement
            'Save changes if root
            If IsRoot Then SaveChangesToDB(RootParent.Part, Reason)
        End Sub

    End Class

    ''' <summary>
    ''' A supplier record that tracks whether its name or notes have changed since the last save.
    ''' </summary>
    Public Class Supplier
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Fields are set directly so constructing a supplier does not mark it as changed.
        ''' </summary>
        Public Sub New(ByVal nID As Integer, ByVal nName As String, Optional ByVal nNotes As String = "")
            _ID = nID
            _Name = nName
            _Notes = nNotes
        End Sub

        'Events
        Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        Protected Sub OnPropertyChanged(ByVal Name As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
        End Sub
        Public Event Deleted()
        ''' <summary>
        ''' Raised by SupplierDelete after the supplier leaves the cached collection, so listeners
        ''' can drop references to it.
        ''' </summary>
        Public Sub NotifyDeleted()
            RaiseEvent Deleted()
        End Sub

        'Supplier details
        Private _ID As Integer
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property
        Private _Name As String
        Public Property Name As String
            Get
                Return _Name
            End Get
            Set(value As String)
                _Name = value
                ' Any assignment marks the supplier as changed, even if the value is the same.
                _ChangesMade = True
                OnPropertyChanged("Name")
            End Set
        End Property
        Private _Notes As String
        Public Property Notes As String
            Get
                Return _Notes
            End Get
            Set(value As String)
                _Notes = value
                _ChangesMade = True
                OnPropertyChanged("Notes")
            End Set
        End Property

        'Updates changes into DB
        Private _ChangesMade As Boolean = False
        ''' <summary>
        ''' Returns without touching the DB unless a setter ran since the last save. Afterwards the
        ''' flag is cleared.
        ''' </summary>
        Public Sub SaveChangesToDB()
            'No changes check
            If Not _ChangesMade Then Exit Sub
            'Update DB
            DB.SQLExecute("Update Supplier Set Name='" & DB.SQLPrep(_Name) & "', Notes='" & DB.SQLPrep(_Notes) & "' Where ID = " & _ID)
            'Reset flag
            _ChangesMade = False
        End Sub

    End Class

    ''' <summary>
    ''' Holds the cached inventory, suppliers, shopping lists and dynamic shopping list. Each
    ''' collection is loaded on first access.
    ''' </summary>
    Module DataStore

        'Inventory
        Private _InventoryHelper As InventoryHelper = New InventoryHelper
        ''' <summary>
        ''' The helper is created when the module is first used and again on each ClearDataStore.
        ''' </summary>
        Public ReadOnly Property InventoryHelper_ As InventoryHelper
            Get
                Return _InventoryHelper
            End Get
        End Property
        Public ReadOnly Property Inventory As ObservableCollection(Of Object)
            Get
                Return _InventoryHelper.Inventory
            End Get
        End Property

        'Suppliers
        Private _Suppliers As ObservableCollection(Of Supplier) = Nothing
        Public ReadOnly Property Suppliers As ObservableCollection(Of Supplier)
            Get
                ' The first read runs GetSuppliers. Later reads return the same collection until
                ' ClearDataStore sets it back to Nothing.
                If _Suppliers Is Nothing Then GetSuppliers()
                Return (_Suppliers)
            End Get
        End Property
        Private Sub GetSuppliers()
            Dim tmpSupplier As Supplier
            'Create suppliers collection
            _Suppliers = New ObservableCollection(Of Supplier)
            'Set suppliers
            Dim tmpSqlDataReader As DbDataReader = DB.SQLRead("Select * From Supplier Order By Name")
            ' Rows arrive ordered by name, so the collection starts in name order. Later additions
            ' are appended at the end.
            While tmpSqlDataReader.Read
                tmpSupplier = New Supplier(CInt(tmpSqlDataReader("ID")), CStr(tmpSqlDataReader("Name")))
                ' Notes are assigned through the property, so a supplier loaded with notes counts
                ' as changed until its first save.
                If Not TypeOf tmpSqlDataReader("Notes") Is DBNull Then tmpSupplier.Notes = CStr(tmpSqlDataReader("Notes"))
                _Suppliers.Add(tmpSupplier)
            End While
            ' The reader is closed only after every row has been read.
            tmpSqlDataReader.Close()
        End Sub
        ''' <summary>
        ''' Loads suppliers without returning them, so later lookups do not hit the DB.
        ''' </summary>
        Public Sub EnsureSuppliersCached()
            If _Suppliers Is Nothing Then GetSuppliers()
        End Sub
        ''' <summary>
        ''' Linear search that loads the cache if needed. Returns Nothing when no supplier has the
        ''' ID.
        ''' </summary>
        Public Function GetSupplierByID(ByVal ID As Integer) As Supplier
            For Each tmpSupplier As Supplier In Suppliers
                If tmpSupplier.ID = ID Then Return tmpSupplier
            Next tmpSupplier
            Return Nothing
        End Function
        ''' <summary>
        ''' The DB insert comes first, because the new row's ID is needed to build the in-memory
        ''' supplier.
        ''' </summary>
        Public Function SupplierNew(Optional ByVal Name As String = "New Supplier") As Supplier
            'Create in DB
            Dim tmpID As Integer = DB.SQLInsert("Insert Into Supplier (Name) Values ('" & DB.SQLPrep(Name) & "')")
            'Create in memory
            Dim tmpSupplier As New Supplier(tmpID, Name)
            ' Going through the property loads the cache first if it was empty, so the new
            ' supplier appears exactly once.
            Suppliers.Add(tmpSupplier)
            'Return 
            Return tmpSupplier
        End Function
        ''' <summary>
        ''' Removes the supplier from memory, then raises Deleted, then deletes it from the DB.
        ''' </summary>
        Public Sub SupplierDelete(ByVal Supplier As Supplier)
            'In memory
            Suppliers.Remove(Supplier)
            Supplier.NotifyDeleted()
            'DB
            DB.SQLSupplierDelete(Supplier.ID)
        End Sub

        'ShoppingLists
        Private _ShoppingLists As ObservableCollection(Of ShoppingList)
        Public ReadOnly Property ShoppingLists As ObservableCollection(Of ShoppingList)
            Get
                If _ShoppingLists Is Nothing Then GetShoppingLists()
                Return (_ShoppingLists)
            End Get
        End Property
        Private Sub GetShoppingLists()
            Dim tmpShoppingList As ShoppingList
            'Create shopping lists collection
            _ShoppingLists = New ObservableCollection(Of ShoppingList)
            'Set shopping lists
            Dim tmpSqlDataReader As DbDataReader = DB.SQLRead("Select * From ShoppingList Order By Date Desc")
            While tmpSqlDataReader.Read
                ' The Filter column is read as a byte and cast to the ShoppingListFilter
                ' enumeration.
                tmpShoppingList = New ShoppingList(CInt(tmpSqlDataReader("ID")), CStr(tmpSqlDataReader("Name")), CDate(tmpSqlDataReader("Date")), CType(CByte(tmpSqlDataReader("Filter")), ShoppingListFilter))
                _ShoppingLists.Add(tmpShoppingList)
            End While
            tmpSqlDataReader.Close()
        End Sub
        ''' <summary>
        ''' Linear search over the cache. Returns Nothing when no list has the ID.
        ''' </summary>
        Public Function GetShoppingListByID(ByVal ID As Integer) As ShoppingList
            For Each tmpShoppingList As ShoppingList In ShoppingLists
                If tmpShoppingList.ID = ID Then Return tmpShoppingList
            Next tmpShoppingList
            Return Nothing
        End Function
        ''' <summary>
        ''' The cache is filled before the insert. Otherwise the first load after the insert would
        ''' read the new row and then add it a second time below. The DB date comes from GetDate(),
        ''' while the in-memory date uses the local Now().
        ''' </summary>
        Public Function ShoppingListNew(Optional ByVal RootStockWorkingPart As StockWorkingPart = Nothing, Optional ByVal Name As String = "New ShoppingList") As ShoppingList
            'Ensure filled
            If _ShoppingLists Is Nothing Then GetShoppingLists()
            'Create in DB
            Dim tmpID As Integer = DB.SQLInsert("Insert Into ShoppingList (Name, Date, Filter) Values ('" & DB.SQLPrep(Name) & "', GetDate(), " & CStr(CByte(ShoppingListFilter.All)) & ")")
            'Create in memory
            Dim tmpShoppingList As New ShoppingList(tmpID, Name, Now(), ShoppingListFilter.All)
            ' Inserting at index 0 keeps the newest-first order that the load query produced.
            ShoppingLists.Insert(0, tmpShoppingList)
            'Add root stock working part added if passed
            If RootStockWorkingPart IsNot Nothing Then tmpShoppingList.AddPart(RootStockWorkingPart)
            'Return 
            Return tmpShoppingList
        End Function
        ''' <summary>
        ''' Removes the list from the cache first, then deletes it in the DB.
        ''' </summary>
        Public Sub ShoppingListDelete(ByVal ShoppingList As ShoppingList)
            'In memory
            ShoppingLists.Remove(ShoppingList)
            'DB
            DB.SQLShoppingListDelete(ShoppingList.ID)
        End Sub
        ''' <summary>
        ''' Builds a new shopping list from two lists. Parts with the same Part object are combined
        ''' into one entry. Example: lists holding A,B and B,C give B merged, then A, then C.
        ''' </summary>
        Public Function ShoppingListMerge(ByVal ShoppingList1 As ShoppingList, ByVal ShoppingList2 As ShoppingList, Optional ByVal Name As String = "") As ShoppingList
            'Default name if needed
            If Name = "" Then Name = "Merge: " & ShoppingList1.Name & " & " & ShoppingList2.Name

            'Create collections
            Dim tmpList1 As New Collections.ObjectModel.Collection(Of ShoppingListPart)
            ' Parts are copied into temporary collections, so the loops below can remove items
            ' without changing either source list.
            For Each tmpShoppingListPart As ShoppingListPart In ShoppingList1.Parts
                tmpList1.Add(tmpShoppingListPart)
            Next tmpShoppingListPart

            Dim tmpList2 As New Collections.ObjectModel.Collection(Of ShoppingListPart)
            For Each tmpShoppingListPart As ShoppingListPart In ShoppingList2.Parts
                tmpList2.Add(tmpShoppingListPart)
            Next tmpShoppingListPart

            'Create new shopping list
            Dim tmpShoppingList As ShoppingList = ShoppingListNew(, Name)

            'Add source, merging parts in doubles exist
            Dim blnMerged As Boolean = False
            While tmpList1.Count <> 0
                blnMerged = False
                ' Matching uses reference identity of the Part. Each entry in list 2 pairs with at
                ' most one entry in list 1: the first one found.
                For Each tmpList2ShoppingListPart As ShoppingListPart In tmpList2
                    If tmpList2ShoppingListPart.Part Is tmpList1(0).Part Then
                        tmpShoppingList.AddPart(tmpList1(0), tmpList2ShoppingListPart)
                        tmpList1.RemoveAt(0)
                        ' Removing from tmpList2 during its For Each works only because the loop
                        ' exits straight away.
                        tmpList2.Remove(tmpList2ShoppingListPart)
                        blnMerged = True
                        Exit For
                    End If
                Next tmpList2ShoppingListPart
                ' A part with no match in list 2 is added on its own. A part repeated in list 1
                ' pairs once and is then added alone.
                If Not blnMerged Then
                    tmpShoppingList.AddPart(tmpList1(0))
                    tmpList1.RemoveAt(0)
                End If
            End While
            'Tidy up
            For Each tmpShoppingListPart As ShoppingListPart In tmpList2
                ' Whatever is left in list 2 had no partner in list 1 and is appended after all of
                ' list 1's parts.
                tmpShoppingList.AddPart(tmpShoppingListPart)
            Next tmpShoppingListPart
            tmpList2.Clear()

            'Return
            Return tmpShoppingList
        End Function
        Private _DynamicShoppingList As DynamicShoppingList
        ''' <summary>
        ''' Created on first access and kept until ClearDataStore.
        ''' </summary>
        Public ReadOnly Property DynamicShoppingList As DynamicShoppingList
            Get
                'Create if required
                If _DynamicShoppingList Is Nothing Then _DynamicShoppingList = New DynamicShoppingList
                Return _DynamicShoppingList
            End Get
        End Property


        ''' <summary>
        ''' Drops every cache so the next access reloads from the DB. Objects already handed out
        ''' keep their old state.
        ''' </summary>
        Public Sub ClearDataStore()
            _InventoryHelper = New InventoryHelper
            _Suppliers = Nothing
            _ShoppingLists = Nothing
            _DynamicShoppingList = Nothing
        End Sub

    End Module
End Namespace
