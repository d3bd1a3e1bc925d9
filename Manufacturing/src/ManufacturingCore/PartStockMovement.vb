' Holds one stock movement of a part, with its quantity, date and an optional supplier, parent
' assembly part and reason. Setters mark the movement as changed and raise change notifications.
' SaveChangesToDB writes the row back only when something changed. When a linked supplier or
' parent part is deleted, the link is cleared through its setter, so the next save writes NULL.
' PartStockAfterMovement rebuilds the stock level just after this movement by working back from
' the part's current stock.
Imports System.ComponentModel

Namespace ManufacturingCore
Public Class PartStockMovement
    Implements INotifyPropertyChanged

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
    End Sub

#Region "Declarations"
    Private _ID As Integer
    Private _Part As Part
    Private _Quantity As Single
    Private _Date As Date
    Private WithEvents _Supplier As Supplier = Nothing
    Private WithEvents _PartAssembledInto As Part
    Private _Reason As String
    ''' <summary>
    ''' Set by each property setter and cleared only after a save. The constructor leaves it False.
    ''' </summary>
    Private _ChangesMade As Boolean = False
#End Region

#Region "Properties"

    Public ReadOnly Property ID() As Integer
        Get
            Return _ID
        End Get
    End Property

    Public Property Part() As Part
        Get
            Return _Part
        End Get
        Set(value As Part)
            _Part = value
            _ChangesMade = True
            OnPropertyChanged("Part")
        End Set
    End Property

    Public Property Quantity() As Single
        Get
            Return _Quantity
        End Get
        Set(value As Single)
            _Quantity = value
            _ChangesMade = True
            OnPropertyChanged("Quantity")
        End Set
    End Property
    ''' <summary>
    ''' Starts at the current stock and undoes each movement listed before this one. For example,
    ''' stock 20 with earlier entries of quantity 5 and -3 gives 20 - 5 = 15, then 15 + 3 = 18. If
    ''' this movement is not in the list, every quantity is subtracted.
    ''' </summary>
    Public ReadOnly Property PartStockAfterMovement() As Single
        Get
            Dim sglPartStock As Single = Me.Part.Stock
            For Each movement In Me.Part.StockMovements
                If movement Is Me Then
                    Return sglPartStock
                End If
                sglPartStock -= movement.Quantity
            Next
            Return sglPartStock
        End Get
    End Property

    Public Property DateActioned() As Date
        Get
            Return _Date
        End Get
        Set(value As Date)
            _Date = value
            _ChangesMade = True
            OnPropertyChanged("DateActioned")
        End Set
    End Property

    Public Property Supplier() As Supplier
        Get
            Return _Supplier
        End Get
        Set(value As Supplier)
            _Supplier = value
            _ChangesMade = True
            OnPropertyChanged("Supplier")
        End Set
    End Property

    Public Property PartAssembledInto() As Part
        Get
            Return _PartAssembledInto
        End Get
        Set(value As Part)
            _PartAssembledInto = value
            _ChangesMade = True
            OnPropertyChanged("PartAssembledInto")
        End Set
    End Property

    Public Property Reason() As String
        Get
            Return _Reason
        End Get
        Set(value As String)
            _Reason = value
            _ChangesMade = True
            OnPropertyChanged("Reason")
        End Set
    End Property

#End Region

#Region "New"
    Public Sub New(nID As Integer,
                   nPart As Part,
                   nQuantity As Single,
                   nDate As Date,
                   Optional nSupplier As Supplier = Nothing,
                   Optional nPartAssembledInto As Part = Nothing,
                   Optional nReason As String = "")
        ' Fields are set directly, so a new movement raises no events and is not marked for
        ' saving.
        _ID = nID
        _Part = nPart
        _Quantity = nQuantity
        _Date = nDate
        _Supplier = nSupplier
        _PartAssembledInto = nPartAssembledInto
        _Reason = nReason
    End Sub
#End Region

    Public Sub SaveChangesToDB()
        ' An unchanged movement is skipped. Otherwise one UPDATE writes every column for the row
        ' with this ID.
        If _ChangesMade Then
            Dim strSupplier As String
            If _Supplier IsNot Nothing Then
                strSupplier = _Supplier.ID
            Else
                ' A missing supplier or parent part is written as an unquoted NULL.
                strSupplier = "NULL"
            End If
            Dim strPartAssembledInto As String
            If _PartAssembledInto IsNot Nothing Then
                strPartAssembledInto = _PartAssembledInto.ID
            Else
                strPartAssembledInto = "NULL"
            End If
            ' Date is written as quoted text to the second. Quotes in Reason are doubled so the
            ' text stays inside its SQL literal.
            DB.SQLExecute("Update PartStockMovement Set " & _
                                    "Part=" & _Part.ID & ", " & _
                                    "Quantity=" & _Quantity.ToString(DB.SQLNFI) & ", " & _
                                    "Date='" & _Date.ToString("yyyy-MM-dd HH:mm:ss") & "', " & _
                                    "Supplier=" & strSupplier & ", " & _
                                    "PartAssembledInto=" & strPartAssembledInto & ", " & _
                                    "Reason='" & Replace(_Reason, "'", "''") & "' " & _
                            "Where ID = " & _ID)
            ' Cleared only after the statement returns, so if SQLExecute throws, the changes stay
            ' pending.
            _ChangesMade = False
        End If
    End Sub

    ''' <summary>
    ''' Cleared through the property, so the movement is marked changed, notifies listeners and
    ''' drops its WithEvents link to the deleted supplier.
    ''' </summary>
    Private Sub _Supplier_Deleted() Handles _Supplier.Deleted
        Supplier = Nothing
    End Sub

    ''' <summary>
    ''' A deleted parent part is handled the same way as a deleted supplier.
    ''' </summary>
    Private Sub _PartAssembledInto_Deleted() Handles _PartAssembledInto.Deleted
        PartAssembledInto = Nothing
    End Sub


End Class
End Namespace
