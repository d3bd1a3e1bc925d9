' Models one inventory part and keeps its database row in step with edits. Name, colour tag,
' category and virtual flag live on the part itself. Stock, text fields and suppliers live in a
' PartInfo, and child lines, cost and MOQ live in a PartAssembly; each helper is created on first
' use through CheckPartInfo or CheckPartAssembly. Property-change events from both helpers and
' from the category are passed on as this part's own events. Name is written to the database at
' once, while tracked fields set per-field flags that SaveChangesToDB gathers into a single Update
' statement.
Imports System.ComponentModel
Imports Manufacturing.Compatibility

Namespace ManufacturingCore
    Public Class Part
        Implements INotifyPropertyChanged

        Public Event PropertyChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Every setter and every forwarded helper or category event raises PropertyChanged through
        ''' this method, with this part as sender.
        ''' </summary>
        Protected Overloads Sub OnPropertyChanged(ByVal Name As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
        End Sub
#Region "Deleted Event"
        ''' <summary>
        ''' Raised only when a caller invokes NotifyDeleted; nothing in this class raises it by
        ''' itself.
        ''' </summary>
        Public Event Deleted()

        Public Sub NotifyDeleted()
            RaiseEvent Deleted()
        End Sub
#End Region
#Region "Base Information"
        Public ReadOnly Property ID() As Integer
            Get
                Return _ID
            End Get
        End Property
        Protected _ID As Integer
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                ' An empty or unchanged name is dropped with no SQL and no event. VB string
                ' comparison treats Nothing as "", so Nothing is rejected too.
                If value <> "" And _Name <> value Then
                    _Name = value
                    ' The name is written straight away. It bypasses _ChangesMade and the flags,
                    ' so SaveChangesToDB never includes it.
                    SQLExecute("Update Part Set Name = '" & SQLPrep(_Name) & "' Where ID = " & _ID)
                    OnPropertyChanged("Name")
                End If
            End Set
        End Property
        Protected _Name As String

        Public Property IsAssembly() As Boolean
            Get
                Return _IsAssembly
            End Get
            Set(ByVal value As Boolean)
                ' Stored with no change flag or database write. It is also overwritten from the
                ' child count when PartAssembly reports IsAssembly.
                _IsAssembly = value
                OnPropertyChanged("IsAssembly")
            End Set
        End Property
        Protected _IsAssembly As Boolean = False

        Public Property ColourTag() As Byte
            Get
                Return _ColourTag
            End Get
            Set(ByVal value As Byte)
                ' Only a real change sets the save flags, so setting the same tag twice leaves the
                ' part unchanged for SaveChangesToDB.
                If _ColourTag <> value Then
                    _ColourTag = value
                    mblnColourTagChanged = True
                    _ChangesMade = True

                    OnPropertyChanged("ColourTag")
                End If
            End Set
        End Property
        Protected _ColourTag As Byte = 0
        Private mblnColourTagChanged As Boolean = False

        ''' <summary>
        ''' Declared WithEvents so that _Category_PropertyChanged can refresh CategoryPath when the
        ''' category's Parent changes.
        ''' </summary>
        Protected WithEvents _Category As Category

        Public Property Category() As Category
            Get
                Return _Category
            End Get
            Set(ByVal value As Category)
                ' There is no equality check here, so both Category and CategoryPath are announced
                ' on every assignment, even the same category. Nothing is saved.
                _Category = value
                OnPropertyChanged("Category")
                OnPropertyChanged("CategoryPath")
            End Set
        End Property

        Public Property IsVirtual() As Boolean
            Get
                Return _IsVirtual
            End Get
            Set(ByVal value As Boolean)
                If _IsVirtual <> value Then
                    _IsVirtual = value
                    mblnIsVirtualChanged = True
                    _ChangesMade = True

                    OnPropertyChanged("IsVirtual")
                End If
            End Set
        End Property
        Private _IsVirtual As Boolean = False
        Private mblnIsVirtualChanged As Boolean = False

        Public ReadOnly Property CategoryPath() As String
            Get
                ' Parts at the inventory root have no category and an empty path.
                If _Category Is Nothing Then Return ""
                ' The category builds the path, and "\" is passed to it as the argument.
                Return _Category.Path("\")
            End Get
        End Property

        ''' <summary>
        ''' Lets callers see whether References has already been built without running its database
        ''' query.
        ''' </summary>
        Public ReadOnly Property ReferencesCached() As Boolean
            Get
                Return _References IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property References() As ObservableCollection(Of AssemblyPart)
            Get
                ' Built once on first read and then reused. Later changes to assembly lines do not
                ' rebuild it here.
                If _References Is Nothing Then
                    FindAllReferences()
                End If
                Return _References
            End Get
        End Property
        Protected _References As ObservableCollection(Of AssemblyPart)
#End Region
#Region "Part Information"
        ''' <summary>
        ''' Created on demand by CheckPartInfo or _AssignPartInfo. WithEvents forwards its property
        ''' changes through the handler below.
        ''' </summary>
        Private WithEvents mPartInfo As PartInfo = Nothing
        Private Sub mPartInfo_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles mPartInfo.PropertyChanged
            OnPropertyChanged(e.PropertyName)
            ' A change of first supplier also announces Cost, MOQ and MOQAppliesIncrementally, so
            ' bound views re-read those values from PartAssembly.
            If e.PropertyName = "FirstSupplier" Then
                OnPropertyChanged("Cost")
                OnPropertyChanged("MOQ")
                OnPropertyChanged("MOQAppliesIncrementally")
            End If
        End Sub
        Private Sub CheckPartInfo()
            If mPartInfo Is Nothing Then
                mPartInfo = New PartInfo(Me)
            End If
        End Sub
        Public Sub _AssignPartInfo(ByVal nStock As Single, ByVal nDescription As String, ByVal nCode As String, ByVal nNotes As String, ByVal nReserveStockLevel As Single, ByVal nLowStockLevel As Single, Optional ByVal IgnoreIfAlreadyAssigned As Boolean = True)
            ' Preloads the info fields. With the default True, an existing PartInfo is kept and
            ' these values are ignored. With False, the existing one is replaced by a new
            ' instance.
            If mPartInfo Is Nothing OrElse Not IgnoreIfAlreadyAssigned Then mPartInfo = New PartInfo(Me, nStock, nDescription, nCode, nNotes, nReserveStockLevel, nLowStockLevel)
        End Sub

        Public Property Stock() As Single
            Get
                CheckPartInfo()
                Return mPartInfo.Stock
            End Get
            Set(ByVal value As Single)
                ' The net difference is added to the accumulator. Example: stock 10 set to 15 adds
                ' 5, then 15 set to 12 adds -3, which leaves a net movement of 2.
                If mPartInfo.Stock <> value Then
                    _StockMovementsSinceLastSave += value - mPartInfo.Stock
                    mPartInfo.Stock = value
                    mblnStockChanged = True
                    _ChangesMade = True
                End If
            End Set
        End Property
        ''' <summary>
        ''' Net stock change since the last save or the last accumulated movement. SaveChangesToDB
        ''' and AddStockMovementForAccumulatedMovementsSinceLastSave both reset it to zero.
        ''' </summary>
        Private _StockMovementsSinceLastSave As Single = 0
        Private mblnStockChanged As Boolean = False

        Public Property Description() As String
            Get
                CheckPartInfo()
                Return mPartInfo.Description
            End Get
            Set(ByVal value As String)
                ' Like the other info setters, this flags the field only when the value really
                ' changes. The flag is consumed by SaveChangesToDB.
                If mPartInfo.Description <> value Then
                    mPartInfo.Description = value
                    mblnDescriptionChanged = True
                    _ChangesMade = True
                End If
            End Set
        End Property
        Private mblnDescriptionChanged As Boolean = False

        Public Property Code() As String
            Get
                CheckPartInfo()
                Return mPartInfo.Code
            End Get
            Set(ByVal value As String)
                If mPartInfo.Code <> value Then
                    mPartInfo.Code = value
                    mblnCodeChanged = True
                    _ChangesMade = True
                End If
            End Set
        End Property
        Private mblnCodeChanged As Boolean = False

        Public Property Notes() As String
            Get
                CheckPartInfo()
                Return mPartInfo.Notes
            End Get
            Set(ByVal value As String)
                If mPartInfo.Notes <> value Then
                    mPartInfo.Notes = value
                    mblnNotesChanged = True
                    _ChangesMade = True
                End If
            End Set
        End Property
        Private mblnNotesChanged As Boolean = False

        Public Property ReserveStockLevel() As Single
            Get
                CheckPartInfo()
                Return mPartInfo.ReserveStockLevel
            End Get
            Set(ByVal value As Single)
                If mPartInfo.ReserveStockLevel <> value Then
                    mPartInfo.ReserveStockLevel = value
                    mblnReserveStockLevelChanged = True
                    _ChangesMade = True
                End If
            End Set
        End Property
        Private mblnReserveStockLevelChanged As Boolean = False

        Public Property LowStockLevel() As Single
            Get
                CheckPartInfo()
                Return mPartInfo.LowStockLevel
            End Get
            Set(ByVal value As Single)
                If mPartInfo.LowStockLevel <> value Then
                    mPartInfo.LowStockLevel = value
                    mblnLowStockLevelChanged = True
                    _ChangesMade = True
                End If
            End Set
        End Property
        Private mblnLowStockLevelChanged As Boolean = False

        Public ReadOnly Property StockMovements() As ObservableCollection(Of PartStockMovement)
            Get
                CheckPartInfo()
                Return mPartInfo.StockMovements
            End Get
        End Property

        Public ReadOnly Property Suppliers() As ObservableCollection(Of PartSupplier)
            Get
                CheckPartInfo()
                Return mPartInfo.Suppliers
            End Get
        End Property
        ''' <summary>
        ''' Returns False when PartInfo does not exist yet, and does not create it.
        ''' </summary>
        Public ReadOnly Property SuppliersCached() As Boolean
            Get
                Return mPartInfo IsNot Nothing AndAlso mPartInfo.SuppliersCached
            End Get
        End Property

        ''' <summary>
        ''' If the supplier list is loaded, its first entry is returned, or Nothing when it is
        ''' empty. Otherwise the first supplier held by PartAssembly is returned, so the full list
        ''' is not read here.
        ''' </summary>
        Public ReadOnly Property PrimarySupplier() As PartSupplier
            Get
                CheckPartInfo()
                If mPartInfo.SuppliersCached Then
                    If mPartInfo.Suppliers.Count > 0 Then
                        Return mPartInfo.Suppliers(0)
                    Else
                        Return Nothing
                    End If
                Else
                    CheckPartAssembly()
                    Return mPartAssembly.FirstPartSupplier
                End If
            End Get
        End Property

        Public ReadOnly Property TotalAssembledStock() As Single
            Get
                CheckPartInfo()
                Return mPartInfo.TotalAssembledStock
            End Get
        End Property
#End Region
#Region "Part Assembly"
        Private WithEvents mPartAssembly As PartAssembly = Nothing
        Private Sub mPartAssembly_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles mPartAssembly.PropertyChanged
            ' Only this branch casts sender, so an AssembledStock event must come with an
            ' AssemblyPart as its sender.
            If e.PropertyName = "AssembledStock" Then
                ' A line's assembled stock changed: marks its component part's cached total as not
                ' calculated. This is skipped when that part's info has not been created yet.
                Dim Info As PartInfo = CType(sender, AssemblyPart).Part.mPartInfo
                If Info IsNot Nothing Then Info.TotalAssembledStockCalculated = False
            ElseIf e.PropertyName = "IsAssembly" Then
                ' IsAssembly is recomputed rather than copied from the event: zero children gives
                ' False, and any children give True.
                _IsAssembly = Children.Count <> 0
            End If
            ' Every property name is forwarded, including AssembledStock and IsAssembly after the
            ' handling above.
            OnPropertyChanged(e.PropertyName)
        End Sub
        Private Sub CheckPartAssembly()
            If mPartAssembly Is Nothing Then
                mPartAssembly = New PartAssembly(Me)
            End If
        End Sub

        Public ReadOnly Property Children() As ObservableCollection(Of AssemblyPart)
            Get
                CheckPartAssembly()
                Return mPartAssembly.Children
            End Get
        End Property
        ''' <summary>
        ''' Hands a prepared list of assembly lines to PartAssembly, creating it first if needed.
        ''' </summary>
        Public Sub _AssignChildren(ByVal AvailableChildren As List(Of AssemblyPart))
            CheckPartAssembly()
            mPartAssembly._AssignChildren(AvailableChildren)
        End Sub
        ''' <summary>
        ''' Stores the first supplier in PartAssembly. PrimarySupplier reads it until the full
        ''' supplier list is cached.
        ''' </summary>
        Public Sub _AssignFirstPartSupplier(ByVal FirstPartSupplier As PartSupplier)
            CheckPartAssembly()
            mPartAssembly._AssignFirstPartSupplier(FirstPartSupplier)
        End Sub

        ''' <summary>
        ''' Cost, MOQ and InheritedCost are all read from PartAssembly and are not stored on this
        ''' part.
        ''' </summary>
        Public ReadOnly Property Cost() As Single
            Get
                CheckPartAssembly()
                Return mPartAssembly.Cost
            End Get
        End Property

        Public ReadOnly Property MOQ() As Single
            Get
                CheckPartAssembly()
                Return mPartAssembly.MOQ
            End Get
        End Property
        Public ReadOnly Property MOQAppliesIncrementally() As Boolean
            Get
                CheckPartAssembly()
                Return mPartAssembly.MOQAppliesIncrementally
            End Get
        End Property

        Public ReadOnly Property InheritedCost() As Single
            Get
                CheckPartAssembly()
                Return mPartAssembly.InheritedCost
            End Get
        End Property
#End Region
#Region "Construction"
        ''' <summary>
        ''' Leaves ID at 0 and Name as Nothing, so a Name assignment or save would target the row
        ''' whose ID is 0.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Fields are set directly. No change flags, events or database writes happen, so a freshly
        ''' loaded part has nothing pending to save.
        ''' </summary>
        Public Sub New(ByVal nID As Integer, ByVal nName As String, Optional ByVal nIsAssembly As Boolean = False, Optional ByVal nColour As Byte = 0, Optional ByVal nCategory As Category = Nothing, Optional ByVal nIsVirtual As Boolean = False)
            _ID = nID
            _Name = nName
            _IsAssembly = nIsAssembly
            _ColourTag = nColour
            _Category = nCategory
            _IsVirtual = nIsVirtual
        End Sub
#End Region
        ''' <summary>
        ''' Holds UI state only. It is never flagged or saved.
        ''' </summary>
        Private _IsInEditMode As Boolean = False
        Public Property IsInEditMode() As Boolean
            Get
                Return _IsInEditMode
            End Get
            Set(ByVal value As Boolean)
                _IsInEditMode = value
                OnPropertyChanged("IsInEditMode")
            End Set
        End Property

        Private Sub _Category_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _Category.PropertyChanged
            ' Other category property names are ignored here.
            If e.PropertyName = "Parent" Then OnPropertyChanged("CategoryPath")
        End Sub

#Region "Add/Remove"
        ''' <summary>
        ''' Returns the new assembly line that PartAssembly creates for the given part.
        ''' </summary>
        Public Function AddChild(ByVal Part As Part) As AssemblyPart
            CheckPartAssembly()
            Return mPartAssembly.AddChild(Part)
        End Function
        Public Sub RemoveChild(ByVal AssemblyPart As AssemblyPart)
            mPartAssembly.RemoveChild(AssemblyPart)
        End Sub
        Public Sub MoveChildToHere(ByVal AssemblyPart As AssemblyPart)
            CheckPartAssembly()
            mPartAssembly.MoveChildToHere(AssemblyPart)
        End Sub

        ''' <summary>
        ''' Returns Part objects, unlike Children, which returns the AssemblyPart lines.
        ''' </summary>
        Public Function GetAllChildren() As ObservableCollection(Of Part)
            CheckPartAssembly()
            Return mPartAssembly.GetAllChildren()
        End Function

        Public Function AddStockMovement() As PartStockMovement
            CheckPartInfo()
            Return mPartInfo.AddStockMovement
        End Function
        Public Function AddStockMovement(ByVal nQuantity As Single, ByVal nDate As Date, Optional ByVal nSupplier As Supplier = Nothing, Optional ByVal nPartAssembledInto As Part = Nothing, Optional ByVal nReason As String = "", Optional ByVal OptimiseForBatchOperationAndReturnNull As Boolean = False) As PartStockMovement
            CheckPartInfo()
            Return mPartInfo.AddStockMovement(nQuantity, nDate, nSupplier, nPartAssembledInto, nReason, OptimiseForBatchOperationAndReturnNull)
        End Function
        ''' <summary>
        ''' With no accumulated change, this returns Nothing without creating PartInfo. Otherwise
        ''' the net amount becomes one movement, e.g. 2 from the Stock example above.
        ''' </summary>
        Public Function AddStockMovementForAccumulatedMovementsSinceLastSave(ByVal nDate As Date, Optional ByVal nSupplier As Supplier = Nothing, Optional ByVal nPartAssembledInto As Part = Nothing, Optional ByVal nReason As String = "", Optional ByVal OptimiseForBatchOperationAndReturnNull As Boolean = False) As PartStockMovement
            If _StockMovementsSinceLastSave <> 0 Then
                CheckPartInfo()
                Dim StockMovement As PartStockMovement = mPartInfo.AddStockMovement(_StockMovementsSinceLastSave, nDate, nSupplier, nPartAssembledInto, nReason, OptimiseForBatchOperationAndReturnNull)
                ' Zeroing here stops the same change from being recorded again as another
                ' movement.
                _StockMovementsSinceLastSave = 0
                Return StockMovement
            Else
                Return Nothing
            End If
        End Function
        Public Sub RemoveStockMovement(ByVal PartStockMovement As PartStockMovement)
            mPartInfo.RemoveStockMovement(PartStockMovement)
        End Sub

        ''' <summary>
        ''' Adding a supplier goes through PartInfo, which owns the Suppliers collection.
        ''' </summary>
        Public Function AddSupplier(ByVal Supplier As Supplier) As PartSupplier
            CheckPartInfo()
            Return mPartInfo.AddSupplier(Supplier)
        End Function
        Public Sub RemoveSupplier(ByVal PartSupplier As PartSupplier)
            mPartInfo.RemoveSupplier(PartSupplier)
        End Sub
        Public Sub ChangeSupplierIndex(PartSupplier As PartSupplier, NewIndex As Integer)
            mPartInfo.ChangeSupplierIndex(PartSupplier, NewIndex)
        End Sub
        Public Sub MoveSupplierIndexUp(ByVal PartSupplier As PartSupplier)
            mPartInfo.MoveSupplierIndexUp(PartSupplier)
        End Sub
        Public Sub MoveSupplierIndexDown(ByVal PartSupplier As PartSupplier)
            mPartInfo.MoveSupplierIndexDown(PartSupplier)
        End Sub
#End Region
#Region "Save"
        ''' <summary>
        ''' Reads the parent IDs that list this part and looks each parent up through
        ''' InventoryHelper_. It then scans the parent's Children for the line whose Part is this
        ''' very instance, comparing references. Reading Children may cause the parent's
        ''' PartAssembly to be created.
        ''' </summary>
        Private Sub FindAllReferences()
            _References = New ObservableCollection(Of AssemblyPart)
            Dim Reader As System.Data.Common.DbDataReader = SQLRead("Select Parent From AssemblyPart Where Part = " & _ID)
            While Reader.Read
                Dim Parent As Part = InventoryHelper_.GetPartByID(CInt(Reader("Parent")))
                For Each Child As AssemblyPart In Parent.Children
                    If Child.Part Is Me Then
                        _References.Add(Child)
                        ' Only the first matching line of each parent is taken for each row read.
                        Exit For
                    End If
                Next
            End While
            Reader.Close()
        End Sub

        ''' <summary>
        ''' Set by every tracked setter. It is cleared only when SaveChangesToDB actually issues an
        ''' Update.
        ''' </summary>
        Private _ChangesMade As Boolean = False
        Public Sub SaveChangesToDB()
            ' Returns before any flag is inspected when no tracked change has been made since the
            ' last save.
            If Not _ChangesMade Then Return
            Dim SQLString As String = ""

            ' Each flagged field appends a ", Column=value" fragment and clears its own flag, so a
            ' field is written once per change.
            If mblnColourTagChanged Then
                SQLString &= ", Tag=" & ColourTag
                mblnColourTagChanged = False
            End If

            If mblnIsVirtualChanged Then
                ' The boolean is written as 1 or 0, and the column name is passed through SQLRW.
                SQLString &= (", " & SQLRW("Virtual") & "=") & IIf(_IsVirtual, 1, 0)
                mblnIsVirtualChanged = False
            End If

            ' The info flags can only be set through PartInfo-backed setters, so skipping this
            ' block when PartInfo is missing loses nothing.
            If mPartInfo IsNot Nothing Then
                If mblnDescriptionChanged Then
                    SQLString &= ", Description='" & SQLPrep(Description) & "'"
                    mblnDescriptionChanged = False
                End If
                If mblnStockChanged Then
                    ' Numbers are formatted with SQLNFI so the value text does not depend on the
                    ' current culture.
                    SQLString &= ", Stock=" & Stock.ToString(SQLNFI)
                    mblnStockChanged = False
                End If

                If mblnNotesChanged Then
                    SQLString &= ", Notes='" & SQLPrep(Notes) & "'"
                    mblnNotesChanged = False
                End If
                If mblnCodeChanged Then
                    SQLString &= ", Code='" & SQLPrep(Code) & "'"
                    mblnCodeChanged = False
                End If
                If mblnReserveStockLevelChanged Then
                    SQLString &= ", ReserveStockLevel=" & ReserveStockLevel.ToString(SQLNFI)
                    mblnReserveStockLevelChanged = False
                End If
                If mblnLowStockLevelChanged Then
                    SQLString &= ", LowStockLevel=" & LowStockLevel.ToString(SQLNFI)
                    mblnLowStockLevelChanged = False
                End If
            End If
            If SQLString <> "" Then
                ' Example: tag 3 and stock 12 on part 7 give "Update Part Set, Tag=3, Stock=12
                ' Where ID = 7" before the comma after Set is removed.
                SQLString = "Update Part Set" & SQLString
                SQLString &= " Where ID = " & _ID
                ' Only the first "Set," is the keyword's; the quoted values after it stay as typed.
                SQLString = Replace(SQLString, "Set,", "Set", 1, 1)
                SQLExecute(SQLString)
                _ChangesMade = False
                ' The stock accumulator is cleared along with _ChangesMade, so a saved stock
                ' change no longer feeds an accumulated movement.
                _StockMovementsSinceLastSave = 0
            End If
        End Sub
        Public Sub SavePartSuppliersToDB()
            ' Suppliers are saved separately from the part row. Nothing is saved when PartInfo was
            ' never created.
            If mPartInfo IsNot Nothing Then mPartInfo.SavePartSuppliersToDB()
        End Sub
#End Region
    End Class
End Namespace
