' Loads, caches and edits the child rows of one Part's bill of materials, and works out costs from
' that tree. Children are loaded on first access. A SQL Server CE connection reads one level per
' query. Other connections load the whole subtree in one recursive query and hand the rows down
' level by level through _AssignChildren. The first supplier's Cost, MOQ and
' MOQAppliesIncrementally are cached from the loaded rows, the Part's supplier list or a query.
' Events from the collection and from each child are forwarded as this object's own
' PropertyChanged, and they mark cached values as stale.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Data.Common

Namespace ManufacturingCore
    Public Class PartAssembly
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        Protected Sub OnPropertyChanged(Name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
        End Sub

        ''' <summary>
        ''' The Part whose children this object holds; its PropertyChanged events clear the cached
        ''' first supplier.
        ''' </summary>
        Protected WithEvents mPart As Part
        ''' <summary>
        ''' Declared WithEvents, so assigning a new collection wires _Children_CollectionChanged to
        ''' it before any item is added, and each added child gets its PropertyChanged hooked.
        ''' </summary>
        Protected WithEvents _Children As Compatibility.ObservableCollection(Of AssemblyPart)
        Public ReadOnly Property Children As Compatibility.ObservableCollection(Of AssemblyPart)
            Get
                If _Children Is Nothing = True Then GetChildren()
                Return _Children
            End Get
        End Property
        ''' <summary>
        ''' A CE connection reads only the direct children here; grandchildren load the same way
        ''' later, when their own Children is read. Any other connection loads the full subtree at
        ''' once instead.
        ''' </summary>
        Private Sub GetChildren()
            If TypeOf DB.Conn Is SqlServerCe.SqlCeConnection = False Then
                GetChildrenRecursive()
                Exit Sub
            End If

            ' Suppresses the Children and IsAssembly notifications that each Add below would
            ' otherwise raise; the per-child PropertyChanged hooks are still attached.
            mblnPopulatingChildren = True
            _Children = New Compatibility.ObservableCollection(Of AssemblyPart)

            Dim Reader = DB.SQLRead("Select A.* From AssemblyPart A Inner Join Part P On A.Part = P.ID Where A.Parent = " & mPart.ID & " Order By P.Name")
            While Reader.Read
                Dim AssemblyPart As New AssemblyPart(InventoryHelper_.GetPartByID(Reader("Part")), Reader("ID"), mPart, Reader("Quantity"), Reader("Stock"), Reader("Optional"), "")
                ' A referenced Part that cannot be resolved aborts the load partway; the reader is
                ' not closed on this path.
                If AssemblyPart.Part Is Nothing Then Throw New Exception("Part Not Found.")

                If TypeOf (Reader("Notes")) Is DBNull = False Then AssemblyPart.Notes = Reader("Notes")

                _Children.Add(AssemblyPart)
            End While
            Reader.Close()

            mblnPopulatingChildren = False
        End Sub
        Private Sub GetChildrenRecursive()
            If TypeOf DB.Conn Is SqlServerCe.SqlCeConnection = True Then Throw New Exception("SQL Server CE does not support recursive queries.")
            EnsureSuppliersCached()

            ' The common table expression starts from rows whose Parent is this Part and
            ' repeatedly joins rows whose Parent is a Part already found. Each row is joined with
            ' its Part columns and with the PartSupplier that has the lowest Index, or nulls if
            ' there is none. Rows are ordered by Parent, then part name, which _AssignChildren
            ' relies on.
            Dim Reader = DB.SQLRead(
                                "With AssemblyPartRecursive (ID, Quantity, Optional, Stock, Part, Parent, Notes) As (" &
                                "Select Root.* From AssemblyPart Root Where Parent = " & mPart.ID &
                                " Union All Select Child.* From AssemblyPartRecursive Parent, " &
                                "AssemblyPart Child Where Parent.Part = Child.Parent)" &
                                "Select AssemblyPartRecursive.*, Part.Stock as PartStock, Part.Description, Part.Code, Part.Notes as PartNotes, " &
                                "Part.ReserveStockLevel, Part.LowStockLevel, PartSupplier.ID as PartSupplierID, PartSupplier.Supplier, PartSupplier.Cost, " &
                                "PartSupplier.MOQ, PartSupplier.MOQAppliesIncrementally From " &
                                "(AssemblyPartRecursive Inner Join Part On AssemblyPartRecursive.Part = Part.ID) " &
                                "Left Join PartSupplier On PartSupplier.ID = (Select Top 1 ID From PartSupplier Where PartSupplier.Part = Part.ID Order By [Index]) " &
                                "Order By AssemblyPartRecursive.Parent, Part.Name"
                            )

            Dim AvailableChildren As New List(Of AssemblyPart)
            Dim AssemblyPart As AssemblyPart
            ' Rows come grouped by Parent, so the parent Part is looked up only when the Parent
            ' column changes. Example: parents 5,5,9,9 with this Part as 5 give one lookup, for 9.
            Dim CurrentParent As Part = mPart
            While Reader.Read
                If Reader("Parent") <> CurrentParent.ID Then
                    If Reader("Parent") = mPart.ID Then
                        CurrentParent = mPart
                    Else
                        CurrentParent = InventoryHelper_.GetPartByID(Reader("Parent"))
                    End If
                End If

                AssemblyPart = New AssemblyPart(InventoryHelper_.GetPartByID(Reader("Part")), Reader("ID"), CurrentParent, Reader("Quantity"), Reader("Stock"), Reader("Optional"), "")
                If AssemblyPart.Part Is Nothing Then Throw New Exception("Part Not Found.")

                If TypeOf (Reader("Notes")) Is DBNull = False Then AssemblyPart.Notes = Reader("Notes")
                AvailableChildren.Add(AssemblyPart)

                ' Null Description, Code and Part notes become empty strings before they are
                ' handed to the Part.
                Dim Description As String
                If TypeOf Reader("Description") Is DBNull = False Then
                    Description = Reader("Description")
                Else
                    Description = ""
                End If

                Dim Code As String
                If TypeOf Reader("Code") Is DBNull = False Then
                    Code = Reader("Code")
                Else
                    Code = ""
                End If

                Dim PartNotes As String
                If TypeOf Reader("PartNotes") Is DBNull = False Then
                    PartNotes = Reader("PartNotes")
                Else
                    PartNotes = ""
                End If

                ' Fills the child Part with the joined columns from this same row, so those values
                ' come from this one query.
                AssemblyPart.Part._AssignPartInfo(Reader("PartStock"), Description, Code, PartNotes, Reader("ReserveStockLevel"), Reader("LowStockLevel"), True)

                Dim FirstPartSupplier As PartSupplier
                ' No supplier row came through the left join, so Nothing is assigned as the first
                ' supplier.
                If TypeOf Reader("PartSupplierID") Is DBNull = False Then
                    FirstPartSupplier = New PartSupplier(Reader("PartSupplierID"), AssemblyPart.Part, GetSupplierByID(Reader("Supplier")), Reader("Cost"), Reader("MOQ"), Reader("MOQAppliesIncrementally"), "", "")
                Else
                    FirstPartSupplier = Nothing
                End If
                AssemblyPart.Part._AssignFirstPartSupplier(FirstPartSupplier)
            End While
            Reader.Close()

            ' Every descendant is in the flat list; this call and the calls it makes to each child
            ' Part split the list into per-parent collections.
            _AssignChildren(AvailableChildren)
        End Sub
        ''' <summary>
        ''' Takes this Part's rows out of the shared list and passes the rest down. The scan stops
        ''' at the first row whose Parent ID is larger than this Part's, because rows are ordered by
        ''' Parent. Example with this Part as 5 and parents [5,5,7,9]: both 5s are moved, leaving
        ''' [7,9], and 7 &gt; 5 ends the loop. Smaller parent IDs are stepped over. Each child then
        ''' gets the shrunken list, and the loop stops once the list is empty.
        ''' </summary>
        Public Sub _AssignChildren(AvailableChildren As List(Of AssemblyPart))
            _Children = New Compatibility.ObservableCollection(Of AssemblyPart)
            Dim I As Integer = 0
            While I < AvailableChildren.Count
                If AvailableChildren(I).Parent.ID = mPart.ID Then
                    _Children.Add(AvailableChildren(I))
                    ' The index is not advanced after RemoveAt, because the next row has shifted
                    ' into position I.
                    AvailableChildren.RemoveAt(I)
                ElseIf AvailableChildren(I).Parent.ID > mPart.ID Then
                    Exit While
                Else
                    I += 1
                End If
            End While

            For Each AssemblyPart In _Children
                If AvailableChildren.Count = 0 Then Exit Sub
                AssemblyPart.Part._AssignChildren(AvailableChildren)
            Next
        End Sub

        ''' <summary>
        ''' Takes effect only while the Part's supplier list is not loaded and nothing is cached
        ''' yet, so a loaded list wins and a second assignment is ignored.
        ''' </summary>
        Public Sub _AssignFirstPartSupplier(nFirstPartSupplier As PartSupplier)
            If mPart.SuppliersCached = False AndAlso mblnFirstPartSupplierCached = False Then
                _FirstPartSupplier = nFirstPartSupplier
                mblnFirstPartSupplierCached = True
            End If
        End Sub

        Protected _FirstPartSupplier As PartSupplier = Nothing, mblnFirstPartSupplierCached As Boolean = False
        ''' <summary>
        ''' With the Part's supplier list loaded, the first entry is used, and an empty list gives
        ''' Nothing. Otherwise the PartSupplier row with Index 0 is queried.
        ''' </summary>
        Public ReadOnly Property FirstPartSupplier As PartSupplier
            Get
                If mblnFirstPartSupplierCached = False Then
                    If mPart.SuppliersCached = True Then
                        If mPart.Suppliers.Count > 0 Then
                            _FirstPartSupplier = mPart.Suppliers(0)
                            mblnFirstPartSupplierCached = True
                        End If
                    Else
                        _FirstPartSupplier = GetFirstPartSupplier()
                    End If
                End If

                Return _FirstPartSupplier
            End Get
        End Property
        Private Function GetFirstPartSupplier() As PartSupplier
            ' Matches Index exactly 0, whereas the recursive load takes the lowest Index present.
            Dim Reader = DB.SQLRead("Select * From PartSupplier Where Part = " & mPart.ID & " And " & DB.SQLRW("Index") & " = 0")
            Dim FirstPartSupplier As PartSupplier = Nothing
            If Reader.Read = True Then
                FirstPartSupplier = New PartSupplier(Reader("ID"), mPart, GetSupplierByID(Reader("Supplier")), Reader("Cost"), Reader("MOQ"), Reader("MOQAppliesIncrementally"), "", "")
            End If
            Reader.Close()
            Return FirstPartSupplier
        End Function
        ''' <summary>
        ''' Each of these three values falls back to a default when there is no supplier: 0 for Cost
        ''' and MOQ, and True for MOQAppliesIncrementally.
        ''' </summary>
        Public ReadOnly Property Cost As Single
            Get
                If FirstPartSupplier IsNot Nothing Then
                    Return FirstPartSupplier.Cost
                Else
                    Return 0
                End If
            End Get
        End Property
        Public ReadOnly Property MOQ As Single
            Get
                If FirstPartSupplier IsNot Nothing Then
                    Return FirstPartSupplier.MOQ
                Else
                    Return 0
                End If
            End Get
        End Property
        Public ReadOnly Property MOQAppliesIncrementally As Boolean
            Get
                If FirstPartSupplier IsNot Nothing Then
                    Return FirstPartSupplier.MOQAppliesIncrementally
                Else
                    Return True
                End If
            End Get
        End Property

        Protected _InheritedCost As Single
        Protected mblnInheritedCostCalculated As Boolean = False
        Public ReadOnly Property InheritedCost As Single
            Get
                If mblnInheritedCostCalculated = False Then
                    CalculateInheritedCost()
                End If

                Return _InheritedCost
            End Get
        End Property
        ''' <summary>
        ''' Sums (child Cost + child InheritedCost) × Quantity over the children that are not
        ''' optional, so it recurses down the whole tree and may load children on the way. Example:
        ''' a child with Cost 2, InheritedCost 3 and Quantity 4 adds 20. With no children the result
        ''' is 0.
        ''' </summary>
        Private Sub CalculateInheritedCost()
            Dim NewInheritedCost As Single = 0
            For Each AssemblyPart In Children
                If AssemblyPart.IsOptional <> AssemblyPartOptional.IsOptional Then
                    NewInheritedCost += ((AssemblyPart.Part.Cost + AssemblyPart.Part.InheritedCost) * AssemblyPart.Quantity)
                End If
            Next

            _InheritedCost = NewInheritedCost
        End Sub

        Protected mblnPopulatingChildren As Boolean = False

        Public Sub New(nPart As Part)
            mPart = nPart
        End Sub

        ''' <summary>
        ''' A change to any of these supplier-derived values drops the cached supplier, so the next
        ''' FirstPartSupplier read fetches it again.
        ''' </summary>
        Private Sub mPart_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles mPart.PropertyChanged
            Select Case e.PropertyName
                Case "Cost", "MOQ", "MOQAppliesIncrementally"
                    _FirstPartSupplier = Nothing
                    mblnFirstPartSupplierCached = False
            End Select
        End Sub

        ''' <summary>
        ''' Child events are forwarded with the child as sender, so listeners on this object see
        ''' changes anywhere below it.
        ''' </summary>
        Private Sub _Children_AssemblyPart_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
            If e.PropertyName = "InheritedCost" Then
                mblnInheritedCostCalculated = False
            End If

            RaiseEvent PropertyChanged(sender, e)
        End Sub

        Private Sub _Children_CollectionChanged(sender As Object, e As Compatibility.NotifyCollectionChangedEventArgs) Handles _Children.CollectionChanged
            ' Only Add and Remove attach or detach the child handlers; other actions leave them as
            ' they are.
            If e.Action = Compatibility.NotifyCollectionChangedAction.Add Then
                For Each AssemblyPart As AssemblyPart In e.NewItems
                    AddHandler AssemblyPart.PropertyChanged, AddressOf _Children_AssemblyPart_PropertyChanged
                Next
            End If
            If e.Action = Compatibility.NotifyCollectionChangedAction.Remove Then
                For Each AssemblyPart As AssemblyPart In e.OldItems
                    RemoveHandler AssemblyPart.PropertyChanged, AddressOf _Children_AssemblyPart_PropertyChanged
                Next
            End If

            If mblnPopulatingChildren = False Then
                ' IsAssembly is raised only when the count crosses between zero and one, in either
                ' direction.
                If (e.Action = Compatibility.NotifyCollectionChangedAction.Add AndAlso _Children.Count = 1) OrElse (e.Action = Compatibility.NotifyCollectionChangedAction.Remove AndAlso _Children.Count = 0) Then
                    OnPropertyChanged("IsAssembly")
                End If

                OnPropertyChanged("Children")
            End If
        End Sub

        ''' <summary>
        ''' The new row starts with Quantity 1, Stock 0 and not optional. Reading Children first
        ''' loads the existing list if needed, so the duplicate check sees all current children.
        ''' </summary>
        Public Function AddChild(Part As Part) As AssemblyPart
            If PartIsAlreadyAChild(Part) = True Then Throw New Exception("Part is already a child.")
            ' Rejects Part when it is this Part or when this Part appears anywhere below it, since
            ' adding it would make a cycle.
            If AssemblyContainsPart(mPart, Part) = True Then Throw New Exception("A Part cannot be a child or sub-child of itself.")

            Dim ID As Integer = DB.SQLInsert("Insert Into AssemblyPart (Parent, Part) Values (" & mPart.ID & ", " & Part.ID & ")")
            Dim AssemblyPart As New AssemblyPart(Part, ID, mPart, 1, 0, AssemblyPartOptional.IsNotOptional, "")
            Children.Add(AssemblyPart)
            ' The Part's reference list is updated only if it is already loaded.
            If Part.ReferencesCached = True Then Part.References.Add(AssemblyPart)

            Return AssemblyPart
        End Function
        Public Sub RemoveChild(AssemblyPart As AssemblyPart)
            Children.Remove(AssemblyPart)
            ' The child is taken out of the collection before its row is deleted, so listeners see
            ' the removal first.
            DB.SQLAssemblyPartDelete(AssemblyPart.ID)
            If AssemblyPart.Part.ReferencesCached = True Then
                AssemblyPart.Part.References.Remove(AssemblyPart)
            End If
        End Sub
        Public Sub MoveChildToHere(AssemblyPart As AssemblyPart)
            If PartIsAlreadyAChild(AssemblyPart.Part) = True Then Throw New Exception("Part is already a child.")
            If AssemblyContainsPart(mPart, AssemblyPart.Part) = True Then Throw New Exception("A Part cannot be a child or sub-child of itself.")

            ' Must run before Parent is reassigned, because it finds the old parent through
            ' AssemblyPart.Parent.
            AssemblyPart.Parent.Children.Remove(AssemblyPart)
            Children.Add(AssemblyPart)
            AssemblyPart.Parent = mPart
            DB.SQLExecute("Update AssemblyPart Set Parent = " & mPart.ID & " Where ID = " & AssemblyPart.ID)
        End Sub

        ''' <summary>
        ''' Walks Part's subtree depth first, comparing by object identity, not by ID; the third
        ''' parameter plays no part in the search.
        ''' </summary>
        Private Function AssemblyContainsPart(Assembly As Part, Part As Part, Optional ExcludeAssemblyPart As AssemblyPart = Nothing) As Boolean
            If Assembly Is Part Then Return True
            For Each AssemblyPart In Part.Children
                If AssemblyContainsPart(Assembly, AssemblyPart.Part, Nothing) = True Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' Checks direct children only, by object identity.
        ''' </summary>
        Private Function PartIsAlreadyAChild(Part As Part)
            For Each AssemblyPart In Children
                If AssemblyPart.Part Is Part Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Flattens the whole subtree into distinct Parts, the direct child first and then its
        ''' descendants. Example: if A holds B and C and both hold D, A gives B, D, C, with D kept
        ''' once. Contains is a linear search, so the cost grows with the square of the number of
        ''' distinct parts.
        ''' </summary>
        Public Function GetAllChildren() As Compatibility.ObservableCollection(Of Part)
            Dim AllChildren As New Compatibility.ObservableCollection(Of Part)
            For Each AssemblyPart In Children
                If AllChildren.Contains(AssemblyPart.Part) = False Then AllChildren.Add(AssemblyPart.Part)
                For Each Part In AssemblyPart.Part.GetAllChildren
                    If AllChildren.Contains(Part) = False Then
                        AllChildren.Add(Part)
                    End If
                Next
            Next

            Return AllChildren
        End Function
    End Class

End Namespace
