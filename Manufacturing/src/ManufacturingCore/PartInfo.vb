' PartInfo holds one part's editable fields, loaded from its Part row or passed in, and raises
' PropertyChanged so bound views refresh. Its stock movements and supplier links load lazily on
' first access. Adding, removing and reordering write SQL at once, while edits to fields of items
' already loaded are written back only through the two Save methods. PartSupplier links the part
' to a supplier with cost, MOQ, code and notes, and passes on its supplier's Deleted event.
' PartInfo listens to each link so that a deletion drops it from the list, and changes to the
' first link's costing fields are raised as the part's own properties.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports Manufacturing.Compatibility

Namespace ManufacturingCore
Public Class PartInfo
    Implements INotifyPropertyChanged
    ''' <summary>
    ''' The name is passed to listeners unchecked, so it need not match a property of this class, as
    ''' the "PartStockMovements" and "FirstSupplier" events show.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
    End Sub
    Public Event PropertyChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Its ID goes into every query and insert below, and the same instance becomes the owner of
    ''' each movement and supplier link built here.
    ''' </summary>
    Private mPart As Part

    ''' <summary>
    ''' True only while GetPartSuppliers fills the list, so the collection and item handlers stay
    ''' silent during loading.
    ''' </summary>
    Private mblnPopulatingPartSuppliers As Boolean = False

    ''' <summary>
    ''' WithEvents lets the CollectionChanged handlers attach. Nothing means not loaded yet, and the
    ''' batch path of AddStockMovement resets it to Nothing to force a reload.
    ''' </summary>
    Private WithEvents _StockMovements As ObservableCollection(Of PartStockMovement) = Nothing
    Private WithEvents _PartSuppliers As ObservableCollection(Of PartSupplier) = Nothing

    Private _Stock As Single
    Public Property Stock() As Single
        Get
            Return Me._Stock
        End Get
        Set(ByVal value As Single)
            Me._Stock = value
            OnPropertyChanged("Stock")
        End Set
    End Property

    Private _Description As String
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            Me._Description = value
            OnPropertyChanged("Description")
        End Set
    End Property

    Private _Code As String
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set(ByVal value As String)
            Me._Code = value
            OnPropertyChanged("Code")
        End Set
    End Property

    Private _Notes As String
    Public Property Notes() As String
        Get
            Return Me._Notes
        End Get
        Set(ByVal value As String)
            Me._Notes = value
            OnPropertyChanged("Notes")
        End Set
    End Property

    ''' <summary>
    ''' Cached sum returned by TotalAssembledStock; it is only meaningful once
    ''' _TotalAssembledStockCalculated is True.
    ''' </summary>
    Private _TotalAssembledStock As Single
    Private _ReserveStockLevel As Single
    Public Property ReserveStockLevel() As Single
        Get
            Return Me._ReserveStockLevel
        End Get
        Set(ByVal value As Single)
            Me._ReserveStockLevel = value
            OnPropertyChanged("ReserveStockLevel")
        End Set
    End Property
    Private _LowStockLevel As Single
    Public Property LowStockLevel() As Single
        Get
            Return Me._LowStockLevel
        End Get
        Set(ByVal value As Single)
            Me._LowStockLevel = value
            OnPropertyChanged("LowStockLevel")
        End Set
    End Property

    ''' <summary>
    ''' The first read runs the query; later reads return the same collection until the field is set
    ''' back to Nothing.
    ''' </summary>
    Public ReadOnly Property StockMovements() As ObservableCollection(Of PartStockMovement)
        Get
            If _StockMovements Is Nothing Then
                GetPartStockMovements()
            End If
            Return _StockMovements
        End Get
    End Property
    Public ReadOnly Property Suppliers() As ObservableCollection(Of PartSupplier)
        Get
            If _PartSuppliers Is Nothing Then
                GetPartSuppliers()
            End If
            Return _PartSuppliers
        End Get
    End Property
    ''' <summary>
    ''' These flags let callers check whether a list is loaded without triggering the query that
    ''' reading the list itself would run.
    ''' </summary>
    Public ReadOnly Property StockMovementsCached() As Boolean
        Get
            Return (_StockMovements IsNot Nothing)
        End Get
    End Property
    Public ReadOnly Property SuppliersCached() As Boolean
        Get
            Return (_PartSuppliers IsNot Nothing)
        End Get
    End Property


    Public ReadOnly Property TotalAssembledStock() As Single
        Get
            ' Computed once and then reused; the value is refreshed only after someone sets
            ' TotalAssembledStockCalculated to False.
            If Not _TotalAssembledStockCalculated Then
                CalculateTotalAssembledStock()
            End If
            Return _TotalAssembledStock
        End Get
    End Property

    Private _TotalAssembledStockCalculated As Boolean
    ''' <summary>
    ''' Setting False is the only way to make the next TotalAssembledStock read recalculate; nothing
    ''' in this class clears it.
    ''' </summary>
    Public Property TotalAssembledStockCalculated() As Boolean
        Get
            Return _TotalAssembledStockCalculated
        End Get
        Set(ByVal value As Boolean)
            _TotalAssembledStockCalculated = value
        End Set
    End Property


    Private Sub CalculateTotalAssembledStock()
        Dim Tot As Single = 0.0
        ' If the part's references are already in memory, they are summed with no query, e.g.
        ' references with assembled stock 2 and 3.5 give 5.5. Otherwise the sum comes from the
        ' AssemblyPart table.
        If mPart.ReferencesCached Then
            For Each _PartReference As AssemblyPart In mPart.References
                Tot += _PartReference.AssembledStock
            Next
        Else
            ' yuk - costly.
            Dim Sum As Object = DB.SQLExecuteScalar("Select Sum(Stock) From AssemblyPart Where Part = " & mPart.ID)
            ' SUM over no matching rows yields NULL, which arrives as DBNull, so the total stays
            ' 0.
            If Not TypeOf Sum Is DBNull Then Tot = CSng(Sum)
        End If
        _TotalAssembledStockCalculated = True
        _TotalAssembledStock = Tot
    End Sub

    ''' <summary>
    ''' Loads the part's fields from the database right away; the collections still wait for first
    ''' access.
    ''' </summary>
    Public Sub New(ByVal Part As Part)
        mPart = Part
        GetData()
    End Sub


    ''' <summary>
    ''' Takes every field as given and reads nothing from the database.
    ''' </summary>
    Public Sub New(ByVal Part As Part, ByVal nStock As Single, ByVal nDescription As String, ByVal nCode As String, ByVal nNotes As String, ByVal nReserveStockLevel As Single, ByVal nLowStockLevel As Single)
        mPart = Part
        _Stock = nStock
        _Description = nDescription
        _Code = nCode
        _Notes = nNotes
        _ReserveStockLevel = nReserveStockLevel
        _LowStockLevel = nLowStockLevel
    End Sub

    Private Sub GetData()
        Dim dbReader As System.Data.Common.DbDataReader

        ' Stock, ReserveStockLevel and LowStockLevel are converted without a null check, so those
        ' columns must hold values. NULL text columns leave their fields Nothing.
        dbReader = DB.SQLRead("Select Stock, Description, Code, Notes, ReserveStockLevel, LowStockLevel From Part Where ID = " & mPart.ID)
        dbReader.Read()
        _Stock = CSng(dbReader("Stock"))
        If Not TypeOf dbReader("Description") Is DBNull Then
            _Description = CStr(dbReader("Description"))
        End If
        If Not TypeOf dbReader("Code") Is DBNull Then
            _Code = CStr(dbReader("Code"))
        End If
        If Not TypeOf dbReader("Notes") Is DBNull Then
            _Notes = CStr(dbReader("Notes"))
        End If
        _ReserveStockLevel = CSng(dbReader("ReserveStockLevel"))
        _LowStockLevel = CSng(dbReader("LowStockLevel"))
        dbReader.Close()
    End Sub

    Private Sub GetPartStockMovements()
        _StockMovements = New ObservableCollection(Of PartStockMovement)
        Dim dbReader As System.Data.Common.DbDataReader
        ' Ordered newest first. Supplier and PartAssembledInto are resolved through DataStore only
        ' when the column is not NULL, and Reason is converted without a null check.
        dbReader = DB.SQLRead("Select * From PartStockMovement Where Part = " & mPart.ID & " Order By Date Desc")
        Do While dbReader.Read
            Dim StockMovement As New PartStockMovement(CInt(dbReader("ID")), mPart, CSng(dbReader("Quantity")), CDate(dbReader("Date")), Nothing, Nothing, CStr(dbReader("Reason")))
            If Not TypeOf dbReader("Supplier") Is DBNull Then StockMovement.Supplier = DataStore.GetSupplierByID(CInt(dbReader("Supplier")))
            If Not TypeOf dbReader("PartAssembledInto") Is DBNull Then StockMovement.PartAssembledInto = DataStore.InventoryHelper_.GetPartByID(CInt(dbReader("PartAssembledInto")))
            _StockMovements.Add(StockMovement)
        Loop
        dbReader.Close()
    End Sub
    ''' <summary>
    ''' Any add, remove or move in the movement list is reported as a change of
    ''' "PartStockMovements".
    ''' </summary>
    Private Sub PartStockMovements_CollectionChanged(ByVal sender As Object, ByVal e As NotifyCollectionChangedEventArgs) Handles _StockMovements.CollectionChanged
        OnPropertyChanged("PartStockMovements")
    End Sub

    Private Sub GetPartSuppliers()
        ' Only the Suppliers getter calls this, and only when the field is Nothing, so the guard
        ' fires only if the list has already been built.
        If _PartSuppliers IsNot Nothing Then
            Throw New Exception("PartSuppliers already retrieved.")
        End If
        mblnPopulatingPartSuppliers = True
        _PartSuppliers = New ObservableCollection(Of PartSupplier)
        Dim dbReader As System.Data.Common.DbDataReader
        ' Rows come back in Index order, so list position matches the stored Index that the
        ' reordering methods maintain.
        dbReader = DB.SQLRead("Select * From PartSupplier Where Part = " & mPart.ID & " Order By " & DB.SQLRW("Index"))
        Do While dbReader.Read
            Dim PartSupplier As New PartSupplier(CInt(dbReader("ID")), mPart, DataStore.GetSupplierByID(CInt(dbReader("Supplier"))), CSng(dbReader("Cost")), CSng(dbReader("MOQ")), CBool(dbReader("MOQAppliesIncrementally")))
            If Not TypeOf dbReader("Code") Is DBNull Then PartSupplier.Code = CStr(dbReader("Code"))
            If Not TypeOf dbReader("Notes") Is DBNull Then PartSupplier.Notes = CStr(dbReader("Notes"))
            _PartSuppliers.Add(PartSupplier)
            ' Each loaded link gets both handlers, and RemoveSupplier and PartSupplier_Deleted
            ' detach them again.
            AddHandler PartSupplier.PropertyChanged, AddressOf PartSupplier_PropertyChanged
            AddHandler PartSupplier.Deleted, AddressOf PartSupplier_Deleted
        Loop
        dbReader.Close()
        mblnPopulatingPartSuppliers = False
    End Sub
    ''' <summary>
    ''' Runs when a link raises Deleted because its supplier was deleted. It detaches the handlers
    ''' and drops the link from memory, but unlike RemoveSupplier it issues no SQL and renumbers no
    ''' Index values.
    ''' </summary>
    Public Sub PartSupplier_Deleted(ByVal PartSupplier As PartSupplier)
        RemoveHandler PartSupplier.PropertyChanged, AddressOf PartSupplier_PropertyChanged
        RemoveHandler PartSupplier.Deleted, AddressOf PartSupplier_Deleted
        Suppliers.Remove(PartSupplier)
    End Sub
    Private Sub _PartSuppliers_CollectionChanged(ByVal sender As Object, ByVal e As NotifyCollectionChangedEventArgs) Handles _PartSuppliers.CollectionChanged
        If Not mblnPopulatingPartSuppliers Then
            ' Position 0 is touched by an add to an empty list, a removal of the first item, or a
            ' move to or from the front, e.g. Move(2, 0) gives NewStartingIndex 0. A Reset reports
            ' -1 for both and does not raise FirstSupplier.
            If e.OldStartingIndex = 0 OrElse e.NewStartingIndex = 0 Then
                OnPropertyChanged("FirstSupplier")
            End If
            OnPropertyChanged("Suppliers")
        End If
    End Sub
    Private Sub PartSupplier_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ' Only the first link counts as the part's current supplier, so its costing changes are
        ' re-raised under the same names on the part; changes to other links or fields are ignored
        ' here.
        If Not mblnPopulatingPartSuppliers AndAlso sender Is _PartSuppliers(0) Then
            Select Case e.PropertyName
                Case "Cost", "MOQ", "MOQAppliesIncrementally"
                    OnPropertyChanged(e.PropertyName) ' raise a property change event for the Part if the first part supplier changes
            End Select
        End If
    End Sub

    Public Function AddStockMovement() As PartStockMovement
        ' Stores only Part and Date. The in-memory object gets quantity 0, an empty reason and its
        ' own reading of Now, and it is appended at the end rather than the front.
        Dim ID As Integer = DB.SQLInsert("Insert Into PartStockMovement (Part, Date) Values (" & mPart.ID & ", '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "')")
        Dim PartStockMovement As New PartStockMovement(ID, mPart, 0, Now, Nothing, Nothing, "")
        StockMovements.Add(PartStockMovement)
        Return PartStockMovement
    End Function

    Public Function AddStockMovement(ByVal nQuantity As Single, ByVal nDate As Date, Optional ByVal nSupplier As Supplier = Nothing, Optional ByVal nPartAssembledInto As Part = Nothing, Optional ByVal nReason As String = "", Optional OptimiseForBatchOperationAndReturnNull As Boolean = False) As PartStockMovement
        ' A zero quantity is ignored: no row is written and Nothing is returned.
        If nQuantity = 0 Then Return Nothing
        Dim nSupID As String, nPartAssembledIntoID As String
        ' Missing supplier or assembly part is written as SQL Null, e.g. AddStockMovement(5, d)
        ' stores Supplier Null, PartAssembledInto Null and Reason ''.
        If Not nSupplier Is Nothing Then nSupID = CStr(nSupplier.ID) Else nSupID = "Null"
        If Not nPartAssembledInto Is Nothing Then nPartAssembledIntoID = CStr(nPartAssembledInto.ID) Else nPartAssembledIntoID = "Null"
        Dim InsertStr As String = "Insert Into PartStockMovement (Part, Quantity, Date, Supplier, PartAssembledInto, Reason) Values (" & mPart.ID & ", " & nQuantity.ToString(DB.SQLNFI) & ", '" & nDate.ToString("yyyy-MM-dd HH:mm:ss") & "', " & nSupID & ", " & nPartAssembledIntoID & ", '" & DB.SQLPrep(nReason) & "')"
        If OptimiseForBatchOperationAndReturnNull Then
            ' Rather than build objects, the cached list is dropped so the next StockMovements
            ' read reloads every row, including those just inserted.
            _StockMovements = Nothing ' optimisation
            DB.SQLExecute(InsertStr)
            Return Nothing
        Else
            Dim ID As Integer = DB.SQLInsert(InsertStr)
            Dim PartStockMovement As New PartStockMovement(ID, mPart, nQuantity, nDate, nSupplier, nPartAssembledInto, nReason)
            ' Inserted at the front to match the newest-first order of the loading query.
            StockMovements.Insert(0, PartStockMovement)
            Return PartStockMovement
        End If
    End Function

    ''' <summary>
    ''' The in-memory removal comes first, then the row is deleted by ID.
    ''' </summary>
    Public Sub RemoveStockMovement(ByVal PartStockMovement As PartStockMovement)
        StockMovements.Remove(PartStockMovement)
        DB.SQLExecute("Delete From PartStockMovement Where ID = " & PartStockMovement.ID)
    End Sub

    Public Function AddSupplier(ByVal Supplier As Supplier) As PartSupplier
        ' Duplicates are found by comparing Supplier references, which also loads the list if
        ' needed.
        If AlreadyASupplier(Supplier) Then Throw New Exception("Already a supplier.")
        ' The new link goes to the end, so its Index equals the current count, e.g. 3 existing
        ' links give Index 3.
        Dim LastIndex As Integer = Suppliers.Count
        Dim NewID As Integer = DB.SQLInsert("Insert Into PartSupplier (Part, Supplier, " & DB.SQLRW("Index") & ") Values (" & mPart.ID & ", " & Supplier.ID & "," & LastIndex & ")")
        ' Only Part, Supplier and Index are inserted. Cost 0, MOQ 0 and incremental True exist
        ' only in memory until SavePartSuppliersToDB runs.
        Dim SupplierPartlink As New PartSupplier(NewID, mPart, Supplier, 0, 0, True)
        AddHandler SupplierPartlink.PropertyChanged, AddressOf PartSupplier_PropertyChanged
        AddHandler SupplierPartlink.Deleted, AddressOf PartSupplier_Deleted
        Suppliers.Add(SupplierPartlink)
        Return SupplierPartlink
    End Function
    Public Sub RemoveSupplier(ByVal PartSupplier As PartSupplier)
        ' The position is taken before removal because every link after it shifts down by one and
        ' must be renumbered.
        Dim RemovedIndex As Integer = Suppliers.IndexOf(PartSupplier)
        RemoveHandler PartSupplier.PropertyChanged, AddressOf PartSupplier_PropertyChanged
        RemoveHandler PartSupplier.Deleted, AddressOf PartSupplier_Deleted
        ' nb changing part index causes cascade notifications of all other changed lines?
        Suppliers.Remove(PartSupplier)
        ' The delete and the renumbering run between the accumulate calls, e.g. removing position
        ' 1 of four links rewrites the two later links to Index 1 and 2.
        DB.SqlExecuteStartAccumulate()
        DB.SQLExecute("Delete From PartSupplier Where ID = " & PartSupplier.ID)
        For Index As Integer = RemovedIndex To Suppliers.Count - 1
            DB.SQLExecute("Update PartSupplier Set " & DB.SQLRW("Index") & " = " & Index & " Where ID = " & Suppliers(Index).ID)
        Next
        DB.SqlExecuteEndAccumulate()
    End Sub

    Public Sub ChangeSupplierIndex(ByVal PartSupplier As PartSupplier, ByVal NewIndex As Integer)
        ' renumbers item, and all subsequent items too
        If NewIndex < 0 OrElse NewIndex > Suppliers.Count - 1 Then Exit Sub
        Dim CurrentIndex As Integer = Suppliers.IndexOf(PartSupplier)
        Suppliers.Move(CurrentIndex, NewIndex)
        DB.SqlExecuteStartAccumulate()
        ' Moving from 4 to 1 shifts the links at 1 to 3 into 2 to 4, so Index values 1 through 4
        ' are rewritten and positions 0 and later than 4 are left as they are.
        For Index As Integer = Math.Min(CurrentIndex, NewIndex) To Math.Max(CurrentIndex, NewIndex) ' renumber everything inbetween the old place and the new place (which includes both old and new places of course).
            DB.SQLExecute("Update PartSupplier Set " & DB.SQLRW("Index") & " = " & Index & " Where ID = " & Suppliers(Index).ID)
        Next
        DB.SqlExecuteEndAccumulate()
    End Sub

    ''' <summary>
    ''' Both move helpers delegate to ChangeSupplierIndex, which rejects steps past either end.
    ''' </summary>
    Public Sub MoveSupplierIndexUp(ByVal PartSupplier As PartSupplier)
        Dim CurrentIndex As Integer = Suppliers.IndexOf(PartSupplier)
        ChangeSupplierIndex(PartSupplier, CurrentIndex - 1)
    End Sub
    Public Sub MoveSupplierIndexDown(ByVal PartSupplier As PartSupplier)
        Dim CurrentIndex As Integer = Suppliers.IndexOf(PartSupplier)
        ChangeSupplierIndex(PartSupplier, CurrentIndex + 1)
    End Sub

    Public Sub SaveStockMovementsToDB()
        ' A list that was never loaded, or was dropped by a batch add, has nothing to save. Every
        ' loaded movement is rewritten in full by ID.
        If _StockMovements IsNot Nothing Then
            Dim SupplierID As String
            Dim PartAssembledIntoID As String
            DB.SqlExecuteStartAccumulate()
            For Each StockMovement As PartStockMovement In _StockMovements
                If StockMovement.Supplier IsNot Nothing Then SupplierID = CStr(StockMovement.Supplier.ID) Else SupplierID = "NULL"
                If StockMovement.PartAssembledInto IsNot Nothing Then PartAssembledIntoID = CStr(StockMovement.PartAssembledInto.ID) Else PartAssembledIntoID = "NULL"
                DB.SQLExecute("Update PartStockMovement Set " & _
                    "Part=" & StockMovement.Part.ID & ", " & _
                    "Quantity=" & StockMovement.Quantity.ToString(DB.SQLNFI) & ", " & _
                    "Date='" & StockMovement.DateActioned.ToString("yyyy-MM-dd HH:mm:ss") & "', " & _
                    "Supplier=" & SupplierID & ", " & _
                    "PartAssembledInto=" & PartAssembledIntoID & ", " & _
                    "Reason='" & DB.SQLPrep(StockMovement.Reason) & "' " & _
                    "Where ID = " & StockMovement.ID)
            Next
            DB.SqlExecuteEndAccumulate()
        End If
    End Sub
    ''' <summary>
    ''' Compares by reference, not by ID, and reading Suppliers loads the list on first use.
    ''' </summary>
    Public Function AlreadyASupplier(ByVal Supplier As Supplier) As Boolean
        For Each PartSupplier As PartSupplier In Suppliers
            If PartSupplier.Supplier Is Supplier Then Return True
        Next
        Return False
    End Function

    Public Sub SavePartSuppliersToDB()
        If _PartSuppliers IsNot Nothing Then
            ' Index is recomputed from list position, so the order in memory becomes the stored
            ' order; the boolean is written as 1 or 0.
            Dim Index As Integer = 0
            DB.SqlExecuteStartAccumulate()
            For Each PartSupplier As PartSupplier In _PartSuppliers
                DB.SQLExecute("Update PartSupplier Set " & _
                    "Code='" & DB.SQLPrep(PartSupplier.Code) & "', " & _
                    "Cost=" & PartSupplier.Cost.ToString(DB.SQLNFI) & ", " & _
                    "MOQ=" & PartSupplier.MOQ.ToString(DB.SQLNFI) & ", " & _
                    "MOQAppliesIncrementally=" & IIf(PartSupplier.MOQAppliesIncrementally, 1, 0) & ", " & _
                    "Notes='" & DB.SQLPrep(PartSupplier.Notes) & "', " & _
                    "" & DB.SQLRW("Index") & "=" & Index & " " & _
                    "Where ID = " & PartSupplier.ID)
                Index += 1
            Next
            DB.SqlExecuteEndAccumulate()
        End If
    End Sub

End Class

''' <summary>
''' Holds one part-to-supplier link; edits only raise PropertyChanged, and PartInfo writes them to
''' the database.
''' </summary>
Public Class PartSupplier
    Implements INotifyPropertyChanged
    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
    End Sub
    Public Event PropertyChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raised when the linked Supplier raises its own Deleted event; PartInfo handles it by
    ''' removing this link.
    ''' </summary>
    Public Event Deleted(ByVal PartSupplier As PartSupplier)

    Private _ID As Integer
    Public ReadOnly Property ID() As Integer
        Get
            Return Me._ID
        End Get
    End Property

    Private _Part As Part
    Public ReadOnly Property Part() As Part
        Get
            Return Me._Part
        End Get
    End Property
    ''' <summary>
    ''' WithEvents lets _Supplier_Deleted forward the supplier's deletion.
    ''' </summary>
    Private WithEvents _Supplier As Supplier
    Public ReadOnly Property Supplier() As Supplier
        Get
            Return Me._Supplier
        End Get
    End Property
    Private _Cost As Single
    Public Property Cost() As Single
        Get
            Return Me._Cost
        End Get
        Set(ByVal value As Single)
            Me._Cost = value
            OnPropertyChanged("Cost")
        End Set
    End Property
    Private _Code As String
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set(ByVal value As String)
            Me._Code = value
            OnPropertyChanged("Code")
        End Set
    End Property
    ''' <summary>
    ''' The constructor always overwrites this initial value, and its own default for nMOQ is 0.
    ''' </summary>
    Private _MOQ As Single = 1
    Public Property MOQ() As Single
        Get
            Return Me._MOQ
        End Get
        Set(ByVal value As Single)
            Me._MOQ = value
            OnPropertyChanged("MOQ")
            ' TotalCostAtMOQ is derived from MOQ, so bound views are told to reread it too.
            OnPropertyChanged("TotalCostAtMOQ")
        End Set
    End Property
    Private _MOQAppliesIncrementally As Boolean = True
    Public Property MOQAppliesIncrementally() As Boolean
        Get
            Return Me._MOQAppliesIncrementally
        End Get
        Set(ByVal value As Boolean)
            Me._MOQAppliesIncrementally = value
            OnPropertyChanged("MOQAppliesIncrementally")
        End Set
    End Property
    Private _Notes As String
    Public Property Notes() As String
        Get
            Return Me._Notes
        End Get
        Set(ByVal value As String)
            Me._Notes = value
            OnPropertyChanged("Notes")
        End Set
    End Property

    ''' <summary>
    ''' Cost per unit times MOQ. Setting it backs out the unit cost, e.g. with MOQ 50 a total of 125
    ''' sets Cost to 2.5.
    ''' </summary>
    Public Property TotalCostAtMOQ() As Single
        Get
            Return Cost * MOQ
        End Get
        Set(ByVal value As Single)
            ' With MOQ 0 the cost stays unchanged, but TotalCostAtMOQ is still raised, so views
            ' reread a total of 0.
            If Not _MOQ = 0 Then
                _Cost = value / MOQ
                OnPropertyChanged("Cost")
            End If
            OnPropertyChanged("TotalCostAtMOQ")
        End Set
    End Property
    ''' <summary>
    ''' Only assigns fields; no database access and no events.
    ''' </summary>
    Public Sub New(ByVal nID As Integer, ByVal nPart As Part, ByVal nSupplier As Supplier, Optional ByVal nCost As Single = 0, Optional ByVal nMOQ As Single = 0, Optional ByVal nMOQAppliesIncrementally As Boolean = True, Optional ByVal nCode As String = "", Optional ByVal nNotes As String = "")
        _ID = nID
        _Part = nPart
        _Supplier = nSupplier
        _Cost = nCost
        _Code = nCode
        _MOQ = nMOQ
        _MOQAppliesIncrementally = nMOQAppliesIncrementally
        _Notes = nNotes
    End Sub
    Private Sub _Supplier_Deleted() Handles _Supplier.Deleted
        RaiseEvent Deleted(Me)
    End Sub
End Class
End Namespace
