' Works out how much of a part still has to be obtained, from the required quantity, the part's
' reserve level and stock, and the stock held by its assembly parts. Get is computed on every
' read. MOQGet is kept between reads and is cleared whenever one of its inputs changes. That
' happens in the Required setter and in handlers on the part, on the collection and on each
' assembly part. Those handlers then raise change notifications so listeners re-read Get and
' MOQGet.
Imports System.ComponentModel
Imports Manufacturing.Compatibility

Namespace ManufacturingCore
Public Class DSLListPart
    Implements INotifyPropertyChanged

    Public Event PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
    End Sub

#Region "Declarations"
    Protected WithEvents _Part As Part
    ''' <summary>
    ''' Declared WithEvents so that every add and remove, including the one in the constructor, runs
    ''' the collection handler that attaches or detaches the per-item handler.
    ''' </summary>
    Protected WithEvents _AssemblyParts As New ObservableCollection(Of AssemblyPart)
    Protected _Required As Single
    Protected _MOQGet As Single
    ''' <summary>
    ''' Flag for the cached _MOQGet. Any change to an input of Get, or to the part's MOQ settings,
    ''' must clear it before the change is announced.
    ''' </summary>
    Protected _MOQGetCalculated As Boolean = False
    Protected _AssembledStock As Single
    Protected mblnAssembledStockCalculated As Boolean = False
#End Region

#Region "Properties"
    Public ReadOnly Property Part() As Part
        Get
            Return _Part
        End Get
    End Property

    Public ReadOnly Property AssemblyParts() As ObservableCollection(Of AssemblyPart)
        Get
            Return _AssemblyParts
        End Get
    End Property

    Public Property Required() As Single
        Get
            Return _Required
        End Get
        Set(value As Single)
            _Required = value
            ' Required feeds Get, so the kept MOQGet is stale and both dependent values are
            ' announced.
            _MOQGetCalculated = False
            OnPropertyChanged("Required")
            OnPropertyChanged("Get")
            OnPropertyChanged("MOQGet")
        End Set
    End Property

    Public ReadOnly Property AssembledStock() As Single
        Get
            If Not mblnAssembledStockCalculated Then
                CalculateAssembledStock()
            End If
            Return _AssembledStock
        End Get
    End Property
    ''' <summary>
    ''' Sums the assembled stock of every assembly part. With no assembly parts the result is 0.
    ''' </summary>
    Private Sub CalculateAssembledStock()
        _AssembledStock = 0
        For Each thisAssemblyPart In _AssemblyParts
            _AssembledStock += thisAssemblyPart.AssembledStock
        Next
    End Sub

    Public ReadOnly Property [Get]() As Single
        Get
            ' Net quantity still to obtain, and it can be negative. For example, Required 10,
            ' reserve 2, stock 5 and assembled 3 gives 10 + 2 - 5 - 3 = 4, while Required 1 with
            ' stock 5 and nothing else gives -4.
            Return _Required + _Part.ReserveStockLevel - _Part.Stock - AssembledStock
        End Get
    End Property

    Public ReadOnly Property MOQGet() As Single
        Get
            If Not _MOQGetCalculated Then
                ' Adjustment for the MOQ is left to General.CalculateMOQGet. The result is kept
                ' until Required or a handler clears the flag.
                _MOQGet = General.CalculateMOQGet([Get], Me.Part.MOQ, Me.Part.MOQAppliesIncrementally)
                _MOQGetCalculated = True
            End If
            Return _MOQGet
        End Get
    End Property
#End Region

#Region "New"
    Public Sub New(nPart As Part, nRequired As Single, Optional nAssemblyPart As AssemblyPart = Nothing)
        _Part = nPart
        _Required = nRequired
        If nAssemblyPart IsNot Nothing Then
            _AssemblyParts.Add(nAssemblyPart)
        End If
    End Sub
#End Region

    Private Sub _Part_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles _Part.PropertyChanged
        ' Stock and reserve level change Get and therefore MOQGet, while the MOQ settings change
        ' only MOQGet.
        Select Case e.PropertyName
            Case "Stock", "ReserveStockLevel"
                _MOQGetCalculated = False
                OnPropertyChanged("Get")
                OnPropertyChanged("MOQGet")
                'Pass through these changes
            Case "MOQ", "MOQAppliesIncrementally"
                _MOQGetCalculated = False
                OnPropertyChanged("MOQGet")
        End Select
        ' Every part change, relevant or not, is re-raised on this object under the part's
        ' property name.
        OnPropertyChanged(e.PropertyName)
    End Sub

    ''' <summary>
    ''' Attached to each assembly part by the collection handler. Only AssembledStock matters, and
    ''' it clears both calculated flags before announcing the values.
    ''' </summary>
    Private Sub _AssemblyPart_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "AssembledStock"
                mblnAssembledStockCalculated = False
                _MOQGetCalculated = False
                OnPropertyChanged("AssembledStock")
                OnPropertyChanged("Get")
                OnPropertyChanged("MOQGet")
        End Select
    End Sub

    Private Sub _AssemblyParts_CollectionChanged(sender As Object, e As NotifyCollectionChangedEventArgs) Handles _AssemblyParts.CollectionChanged
        If e.Action = NotifyCollectionChangedAction.Add Then
            For Each NewAssemblyPart As AssemblyPart In e.NewItems
                AddHandler NewAssemblyPart.PropertyChanged, AddressOf _AssemblyPart_PropertyChanged
            Next
        End If
        If e.Action = NotifyCollectionChangedAction.Remove Then
            For Each OldAssemblyPart As AssemblyPart In e.OldItems
                RemoveHandler OldAssemblyPart.PropertyChanged, AddressOf _AssemblyPart_PropertyChanged
            Next
        End If
        ' A joining or leaving assembly part changes the assembled stock as its own change would.
        _AssemblyPart_PropertyChanged(sender, New PropertyChangedEventArgs("AssembledStock"))
    End Sub

End Class
End Namespace
