' Keeps a shopping list of parts in step with its database rows and raises change notifications
' for data binding. ShoppingList loads its ShoppingListPart entries the first time Parts is read.
' It keeps a cached filtered view that is reset to Nothing whenever entries, the filter or
' relevant part flags change, and it totals cost from that view. Each entry writes its own
' quantity changes straight to the database and caches a quantity computed from Get and its Part's
' MOQ settings. The list hooks each entry and its Part as they join the collection and unhooks
' them as they leave, turning their changes into FilteredParts and TotalCost notifications.
Imports System.Collections.Generic
Imports Manufacturing.Compatibility

Namespace ManufacturingCore
''' <summary>
''' The filter is a set of flags, and each set flag removes matching entries from FilteredParts;
''' None shows every entry.
''' </summary>
Public Class ShoppingList
    Implements System.ComponentModel.INotifyPropertyChanged

    Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
    End Sub

#Region " Properties "
    Private _ID As Integer
    Private _Name As String
    Private _Date As Date
    ''' <summary>
    ''' Declared WithEvents so the CollectionChanged handler below runs for every add and remove,
    ''' and assigning a new collection hooks that handler to it.
    ''' </summary>
    Private WithEvents _Parts As ObservableCollection(Of ShoppingListPart)
    Private _Filter As ShoppingListFilter
    ''' <summary>
    ''' Cached result of GetFilteredParts; Nothing means stale, and it is rebuilt on the next read
    ''' of FilteredParts.
    ''' </summary>
    Private _FilteredParts As ObservableCollection(Of ShoppingListPart)
    Public ReadOnly Property ID() As Integer
        Get
            Return _ID
        End Get
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            ' Empty values are ignored, so the name is never cleared; a non-empty value goes
            ' through SQLPrep and is saved at once.
            If Value <> "" Then
                _Name = Value
                SQLExecute("Update ShoppingList Set Name = '" & SQLPrep(_Name) & "' Where ID = " & _ID)
                OnPropertyChanged("Name")
            End If
        End Set
    End Property
    Public ReadOnly Property DateCreated() As Date
        Get
            Return _Date
        End Get
    End Property
    Public ReadOnly Property Parts() As ObservableCollection(Of ShoppingListPart)
        Get
            ' The first read loads the entries from the database; later reads return the same
            ' collection.
            If _Parts Is Nothing Then GetParts()
            Return _Parts
        End Get
    End Property
    ''' <summary>
    ''' With no filter, the Parts collection itself is returned rather than a copy.
    ''' </summary>
    Public ReadOnly Property FilteredParts()
        Get
            If _Filter = ShoppingListFilter.None Then
                Return Parts
            Else
                If _FilteredParts Is Nothing Then GetFilteredParts()
                Return _FilteredParts
            End If
        End Get
    End Property
    Public ReadOnly Property TotalCost() As Single
        Get
            Dim rTotal As Single = 0
            ' Only visible entries count, and an entry whose MOQGet is zero or negative adds
            ' nothing. Example: MOQGet 12 at Part.Cost 0.5 adds 6.
            For Each hShoppingListPart As ShoppingListPart In FilteredParts
                If hShoppingListPart.MOQGet > 0 Then rTotal += hShoppingListPart.Part.Cost * hShoppingListPart.MOQGet
            Next
            Return rTotal
        End Get
    End Property

    Public Property Filter() As ShoppingListFilter
        Get
            Return _Filter
        End Get
        Set(ByVal Value As ShoppingListFilter)
            ' An unchanged value returns early, so there is no database write and no notification.
            If Value = _Filter Then Exit Property
            _Filter = Value
            SQLExecute("Update ShoppingList Set Filter=" & CByte(Value) & " Where ID = " & _ID)
            OnPropertyChanged("Filter")
            ' The cache is dropped so the next read rebuilds it under the new flags; TotalCost is
            ' announced because the visible set may differ.
            _FilteredParts = Nothing
            OnPropertyChanged("FilteredParts")
            OnPropertyChanged("TotalCost")
        End Set
    End Property
    ''' <summary>
    ''' Reads or sets one flag. The getter turns the masked value into a Boolean, so any overlap
    ''' gives True. The setter acts only when the flag's state differs, so adding Parameter sets a
    ''' clear flag and subtracting it clears a set one. For a single flag F absent from the filter,
    ''' setting True gives old filter + F, which goes through Filter and is saved and announced.
    ''' </summary>
    Public Property Filter(ByVal Parameter As ShoppingListFilter) As Boolean
        Get
            Return Parameter And _Filter
        End Get
        Set(ByVal Value As Boolean)
            If CBool(Parameter And _Filter) <> Value Then Filter += IIf(Value, Parameter, -Parameter)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The filter defaults to All when not given. Later setters update the row by this ID.
    ''' </summary>
    Public Sub New(ByVal nID As Integer, ByVal nName As String, ByVal nDateCreated As Date, _
                   Optional ByVal nFilter As ShoppingListFilter = ShoppingListFilter.All)
        _ID = nID
        _Name = nName
        _Date = nDateCreated
        _Filter = nFilter
    End Sub

    Private Sub GetParts()
        ' Assigned before rows are added, so the WithEvents handler hooks each entry's events as
        ' it is added.
        _Parts = New ObservableCollection(Of ShoppingListPart)
        Dim hReader As Data.Common.DbDataReader
        hReader = SQLRead("Select * From ShoppingListPart Where ShoppingList = " & _ID)
        While hReader.Read
            ' Each entry holds the Part object returned for the row's Part column, and the lookups
            ' below compare Parts by reference.
            Dim hShoppingListPart As New ShoppingListPart(CInt(hReader("ID")), Me, DataStore.InventoryHelper_.GetPartByID(CInt(hReader("Part"))), CSng(hReader("Get")), CSng(hReader("PartSAF")))
            _Parts.Add(hShoppingListPart)
        End While
        hReader.Close()
    End Sub
    Private Sub GetFilteredParts()
        _FilteredParts = New ObservableCollection(Of ShoppingListPart)
        For Each hShoppingListPart As ShoppingListPart In Parts
            With hShoppingListPart
                ' An entry is dropped as soon as the condition of any set flag matches it; the
                ' GoTo skips the Add.
                If (_Filter And ShoppingListFilter.GetSmallerThanEqualToZero) AndAlso .Get <= 0 Then GoTo NextSLP
                If (_Filter And ShoppingListFilter.VirtualParts) AndAlso .Part.IsVirtual Then GoTo NextSLP
                If (_Filter And ShoppingListFilter.Assemblies) AndAlso .Part.IsAssembly Then GoTo NextSLP
                _FilteredParts.Add(hShoppingListPart)
            End With
NextSLP:
        Next
    End Sub

    Private Sub AddPart(ByVal Part As Part, ByVal [Get] As Single, ByVal PartSAF As Single)
        ' Loaded before the insert, so that the new row is not read in as well as added.
        If _Parts Is Nothing Then GetParts()
        ' The new row's ID comes back from SQLInsert and becomes the entry's ID; the quantities
        ' are formatted with SQLNFI.
        Dim hID As Integer = SQLInsert("Insert Into ShoppingListPart (ShoppingList, Part, Get, PartSAF) Values (" & _
                                       _ID & ", " & Part.ID & ", " & [Get].ToString(SQLNFI) & ", " & PartSAF.ToString(SQLNFI) & ")")
        ' Adding to Parts fires CollectionChanged, which hooks the new entry's events.
        Parts.Add(New ShoppingListPart(hID, Me, Part, [Get], PartSAF))
        OnPropertyChanged("Parts")
        _FilteredParts = Nothing
        OnPropertyChanged("FilteredParts")
        OnPropertyChanged("TotalCost")
    End Sub
    ''' <summary>
    ''' Adds a new entry for the top part without searching for an existing one, then walks its
    ''' children.
    ''' </summary>
    Public Sub AddPart(ByVal StockWorkingPart As StockWorkingPart)
        With StockWorkingPart
            AddPart(.Part, .ShoppingListGet, .ShoppingListPartSAF)
            AddPartRecursive(StockWorkingPart)
        End With
    End Sub
    ''' <summary>
    ''' A child that already has an entry is merged into it, and its own children are walked here. A
    ''' child without one goes through AddPart, which adds it and walks its children itself, so each
    ''' level is visited once either way.
    ''' </summary>
    Private Sub AddPartRecursive(ByVal StockWorkingPart As StockWorkingPart)
        Dim hSLP As ShoppingListPart
        For Each hStockWorkingPart As StockWorkingPart In StockWorkingPart.Children
            hSLP = FindShoppingListPartByPart(hStockWorkingPart.Part)
            If hSLP Is Nothing Then
                AddPart(hStockWorkingPart)
            Else
                hSLP.MergeWith(hStockWorkingPart)
                OnPropertyChanged("TotalCost")
                AddPartRecursive(hStockWorkingPart)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds a new entry from two entries for the same Part object and does not change either of
    ''' them. The larger safety amount is used once. Example: loose 8 with PartSAF 2 and loose 3
    ''' with PartSAF 3 give PartSAF 3 and Get 8 + 3 + 3 = 14; the local named LooseRequired holds
    ''' that Get.
    ''' </summary>
    Public Sub AddPart(ByVal ShoppingListPart1 As ShoppingListPart, ByVal ShoppingListPart2 As ShoppingListPart)
        If ShoppingListPart1.Part IsNot ShoppingListPart2.Part Then Throw New Exception("ShoppingListPart's Parts are different - cannot merge.")
        Dim LooseRequired As Single
        Dim PartSAF As Single
        If ShoppingListPart1.PartSAF < ShoppingListPart2.PartSAF Then
            PartSAF = ShoppingListPart2.PartSAF
        Else
            PartSAF = ShoppingListPart1.PartSAF
        End If
        LooseRequired = ShoppingListPart1.LooseRequired + ShoppingListPart2.LooseRequired + PartSAF
        AddPart(ShoppingListPart1.Part, LooseRequired, PartSAF)
    End Sub
    ''' <summary>
    ''' Copies the entry's Get and PartSAF into a new row for this list; the source entry is not
    ''' touched.
    ''' </summary>
    Public Sub AddPart(ByVal ShoppingListPartToClone As ShoppingListPart)
        With ShoppingListPartToClone
            AddPart(.Part, .Get, .PartSAF)
        End With
    End Sub
    Public Sub RemovePart(ByVal ShoppingListPart As ShoppingListPart)
        ' Only an entry actually in the collection causes a database delete; Remove also fires
        ' CollectionChanged, which unhooks the entry.
        If Parts.Remove(ShoppingListPart) Then
            SQLShoppingListPartDelete(ShoppingListPart.ID)
            OnPropertyChanged("Parts")
            _FilteredParts = Nothing
            OnPropertyChanged("FilteredParts")
            OnPropertyChanged("TotalCost")
        End If
    End Sub
    ''' <summary>
    ''' Matches by object reference, not by ID, and returns the first match or Nothing.
    ''' </summary>
    Public Function FindShoppingListPartByPart(ByVal Part As Part) As ShoppingListPart
        For Each hShoppingListPart As ShoppingListPart In Parts
            If hShoppingListPart.Part Is Part Then Return hShoppingListPart
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Searches only the filtered view, so entries hidden by the filter are not found.
    ''' </summary>
    Public Function FindFilteredShoppingListPartByPart(ByVal Part As Part) As ShoppingListPart
        For Each hShoppingListPart As ShoppingListPart In FilteredParts
            If hShoppingListPart.Part Is Part Then Return hShoppingListPart
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Each entry of the other list is merged into this list's entry for the same Part, or copied
    ''' as a new entry when there is none.
    ''' </summary>
    Public Sub MergeWith(ByVal ShoppingList As ShoppingList)
        Dim hSLP As ShoppingListPart
        For Each hShoppingListPart As ShoppingListPart In ShoppingList.Parts
            hSLP = FindShoppingListPartByPart(hShoppingListPart.Part)
            If hSLP IsNot Nothing Then
                hSLP.MergeWith(hShoppingListPart)
            Else
                AddPart(hShoppingListPart)
            End If
        Next
    End Sub
    Private Sub _Parts_CollectionChanged(ByVal sender As Object, ByVal e As Compatibility.NotifyCollectionChangedEventArgs) Handles _Parts.CollectionChanged
        ' Only Add and Remove are handled; other actions hook and unhook nothing.
        If e.Action = NotifyCollectionChangedAction.Add Then
            For Each hParts As ShoppingListPart In e.NewItems
                AddHandler hParts.Part.PropertyChanged, AddressOf _Parts_SLP_Part_PropertyChanged
                AddHandler hParts.PropertyChanged, AddressOf _Parts_SLP_PropertyChanged
            Next
        End If
        If e.Action = NotifyCollectionChangedAction.Remove Then
            For Each hParts As ShoppingListPart In e.OldItems
                RemoveHandler hParts.Part.PropertyChanged, AddressOf _Parts_SLP_Part_PropertyChanged
                RemoveHandler hParts.PropertyChanged, AddressOf _Parts_SLP_PropertyChanged
            Next
        End If
    End Sub
    ''' <summary>
    ''' Listens to each entry's Part. Assembly or virtual flag changes matter only when a matching
    ''' filter flag is set, and Cost changes only affect the total.
    ''' </summary>
    Private Sub _Parts_SLP_Part_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "IsAssembly", "IsVirtual"
                ' And binds tighter than OrElse, so this is true when either flag is set.
                If _Filter And ShoppingListFilter.Assemblies OrElse _Filter And ShoppingListFilter.VirtualParts Then
                    _FilteredParts = Nothing
                    OnPropertyChanged("FilteredParts")
                    OnPropertyChanged("TotalCost")
                End If
            Case "Cost"
                OnPropertyChanged("TotalCost")
        End Select
    End Sub
    Private Sub _Parts_SLP_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "Get"
                ' The cache is reset whenever Get changes while that filter is set, since the
                ' entry may leave or join the filtered view.
                If _Filter And ShoppingListFilter.GetSmallerThanEqualToZero Then
                    _FilteredParts = Nothing
                    OnPropertyChanged("FilteredParts")
                End If
                OnPropertyChanged("TotalCost")
            ' MOQGet is announced when Get or the Part's MOQ settings change.
            Case "MOQGet"
                OnPropertyChanged("TotalCost")
        End Select
    End Sub
End Class
''' <summary>
''' One list's entry for one Part, holding the Get quantity and the PartSAF safety amount, each
''' saved to the database when set.
''' </summary>
Public Class ShoppingListPart
    Implements System.ComponentModel.INotifyPropertyChanged

    Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
    End Sub


#Region " Properties "
    Private _ID As Integer
    Private _ShoppingList As ShoppingList
    ''' <summary>
    ''' Declared WithEvents so the entry reacts when its Part is deleted or its MOQ settings change.
    ''' </summary>
    Private WithEvents _Part As Part
    Private _Get As Single
    Private _PartSAF As Single
    Private _MOQGet As Single
    ''' <summary>
    ''' False marks _MOQGet as stale, so it is recomputed on the next MOQGet read.
    ''' </summary>
    Private _MOQGetCalculated As Boolean = False
    Public ReadOnly Property ID() As Integer
        Get
            Return _ID
        End Get
    End Property
    Public ReadOnly Property ShoppingList() As ShoppingList
        Get
            Return _ShoppingList
        End Get
    End Property
    Public ReadOnly Property Part() As Part
        Get
            Return _Part
        End Get
    End Property
    Public Property [Get]() As Single
        Get
            Return _Get
        End Get
        Set(ByVal Value As Single)
            _Get = Value
            ' The cache is reset before the notifications, so listeners that read MOQGet get the
            ' new value.
            _MOQGetCalculated = False
            OnPropertyChanged("Get")
            OnPropertyChanged("MOQGet")
            OnPropertyChanged("LooseRequired")
            ' Written after the notifications, and on every set, even when the value is unchanged.
            SQLExecute("Update ShoppingListPart Set Get=" & _Get.ToString(SQLNFI) & " Where ID = " & _ID)
        End Set
    End Property
    Public ReadOnly Property MOQGet() As Single
        Get
            If _MOQGetCalculated = False Then
                ' Computed from Get and the Part's MOQ and MOQAppliesIncrementally, then reused
                ' until Get or those Part values change.
                _MOQGet = General.CalculateMOQGet([Get], Part.MOQ, Part.MOQAppliesIncrementally)
                _MOQGetCalculated = True
            End If
            Return _MOQGet
        End Get
    End Property
    Public Property PartSAF() As Single
        Get
            Return _PartSAF
        End Get
        Set(ByVal Value As Single)
            ' Get is left as it is, so LooseRequired moves by the opposite amount; MOQGet is not
            ' reset because it depends only on Get.
            _PartSAF = Value
            OnPropertyChanged("PartSAF")
            OnPropertyChanged("LooseRequired")
            SQLExecute("Update ShoppingListPart Set PartSAF=" & _PartSAF.ToString(SQLNFI) & " Where ID = " & _ID)
        End Set
    End Property
    ''' <summary>
    ''' Quantity without the safety amount: Get 10 with PartSAF 2 reads 8. Setting it keeps PartSAF
    ''' and stores Get = value + PartSAF, so setting 5 gives Get 7.
    ''' </summary>
    Public Property LooseRequired() As Single
        Get
            Return _Get - _PartSAF
        End Get
        Set(ByVal Value As Single)
            [Get] = Value + _PartSAF
        End Set
    End Property
#End Region

    Private Sub NewHelper(ByVal nID As Integer, ByVal nShoppingList As ShoppingList, ByVal nPart As Part, ByVal nGet As Single, Optional ByVal nPartSAF As Single = 0)
        _ID = nID
        _ShoppingList = nShoppingList
        _Part = nPart
        _Get = nGet
        _PartSAF = nPartSAF
    End Sub
    Public Sub New(ByVal nID As Integer, ByVal nShoppingList As ShoppingList, ByVal nPart As Part, ByVal nGet As Single, Optional ByVal nPartSAF As Single = 0)
        NewHelper(nID, nShoppingList, nPart, nGet, nPartSAF)
    End Sub
    ''' <summary>
    ''' When the Part is deleted, the entry removes itself from its owning list, which deletes its
    ''' row and unhooks its handlers.
    ''' </summary>
    Private Sub _Part_Deleted() Handles _Part.Deleted
        _ShoppingList.RemovePart(Me)
    End Sub
    ''' <summary>
    ''' Only the MOQ settings affect this entry's cached value; the owning list handles Cost and
    ''' flag changes on the same Part.
    ''' </summary>
    Private Sub _Part_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _Part.PropertyChanged
        Select Case e.PropertyName
            Case "MOQ", "MOQAppliesIncrementally"
                _MOQGetCalculated = False
                OnPropertyChanged("MOQGet")
        End Select
    End Sub
    ''' <summary>
    ''' Uses the stock working part's shopping-list loose quantity and safety amount, and throws if
    ''' it refers to a different Part object.
    ''' </summary>
    Public Sub MergeWith(ByVal StockWorkingPart As StockWorkingPart)
        With StockWorkingPart
            If .Part IsNot _Part Then Throw New Exception("Unable to merge these items - their Parts differ.")
            MergeWith(.ShoppingListLooseRequired, .ShoppingListPartSAF)
        End With
    End Sub
    ''' <summary>
    ''' Throws when the Parts differ by reference; only this entry's values change.
    ''' </summary>
    Public Sub MergeWith(ByVal ShoppingListPart As ShoppingListPart)
        With ShoppingListPart
            If .Part IsNot _Part Then Throw New Exception("Unable to merge these items - their Parts differ.")
            MergeWith(.LooseRequired, .PartSAF)
        End With
    End Sub
    Private Sub MergeWith(ByVal mwLooseRequired As Object, ByVal mwPartSAF As Object)
        ' The loose quantity is read before PartSAF changes, so it keeps its own safety amount out.
        ' Only the larger safety amount is kept, not the sum. Example: Get 10 with PartSAF 2,
        ' merged with loose 5 and PartSAF 4, gives Get 8 + 5 + 4 = 17.
        Dim hLooseRequired As Single = LooseRequired
        ' PartSAF is set through its property, so the new safety amount is saved and announced
        ' before Get is written.
        If _PartSAF < mwPartSAF Then PartSAF = mwPartSAF
        [Get] = hLooseRequired + mwLooseRequired + _PartSAF
    End Sub
End Class
End Namespace
