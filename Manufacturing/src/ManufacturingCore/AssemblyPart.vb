' Represents one line of an assembly's bill of materials: a Part used inside a Parent part, with a
' quantity, stock count, optional flag and notes, keyed by the AssemblyPart row ID. Each setter
' records a per-column dirty flag. SaveChangesToDB later writes one Update that touches only the
' flagged columns, then clears the flags. Events from the wrapped Part are relayed: its cost
' changes surface here as InheritedCost, and its Children changes pass through. When the part
' reports deletion, this line removes itself from its Parent's Children.
Namespace ManufacturingCore
Public Class AssemblyPart
    Implements System.ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the handlers below receive the wrapped part's PropertyChanged and
    ''' Deleted events; only the constructor assigns it.
    ''' </summary>
    Private WithEvents _Part As Part
    Public ReadOnly Property Part() As Part
        Get
            Return _Part
        End Get
    End Property

    Private _ID As Integer
    Public ReadOnly Property ID() As Integer
        Get
            Return _ID
        End Get
    End Property

    ''' <summary>
    ''' The assembly this line belongs to; changing it raises a notification but sets no dirty flag,
    ''' so SaveChangesToDB never writes it.
    ''' </summary>
    Private _Parent As Part = Nothing
    Public Property Parent() As Part
        Get
            Return _Parent
        End Get
        Set(ByVal Value As Part)
            _Parent = Value
            OnPropertyChanged("Parent")
        End Set
    End Property

    Private _Quantity As Single
    Public Property Quantity() As Single
        Get
            Return _Quantity
        End Get
        Set(ByVal Value As Single)
            _Quantity = Value
            ' Unlike AssembledStock, the flag is set even when the value is unchanged, and
            ' InheritedCost is announced as well so bound views re-read it.
            mblnQuantityChanged = True
            _ChangesMade = True
            OnPropertyChanged("Quantity")
            OnPropertyChanged("InheritedCost")
        End Set
    End Property

    Private _AssembledStock As Single
    Public Property AssembledStock() As Single
        Get
            Return _AssembledStock
        End Get
        Set(ByVal Value As Single)
            ' Assigning the current value returns early, so no flag or notification results.
            If Value = _AssembledStock Then Exit Property
            _AssembledStock = Value
            mblnAssembledStockChanged = True
            _ChangesMade = True
            OnPropertyChanged("AssembledStock")
        End Set
    End Property

    Private _IsOptional As AssemblyPartOptional = AssemblyPartOptional.IsNotOptional
    Public Property IsOptional() As AssemblyPartOptional
        Get
            Return _IsOptional
        End Get
        Set(ByVal Value As AssemblyPartOptional)
            _IsOptional = Value
            mblnIsOptionalChanged = True
            _ChangesMade = True
            OnPropertyChanged("IsOptional")
            OnPropertyChanged("InheritedCost")
        End Set
    End Property

    Private _Notes As String
    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal Value As String)
            _Notes = Value
            mblnNotesChanged = True
            _ChangesMade = True
            OnPropertyChanged("AssemblyNotes")
        End Set
    End Property

    'Internal variables for change tracking and efficient save updating
    Private _ChangesMade As Boolean = False
    ''' <summary>
    ''' Each flag marks one column for SaveChangesToDB; _ChangesMade lets it return at once when
    ''' nothing is flagged.
    ''' </summary>
    Private mblnQuantityChanged As Boolean = False
    Private mblnAssembledStockChanged As Boolean = False
    Private mblnIsOptionalChanged As Boolean = False
    Private mblnNotesChanged As Boolean = False


    ''' <summary>
    ''' Writes the fields directly rather than through the setters, so a freshly built line carries
    ''' no dirty flags and saving it writes nothing.
    ''' </summary>
    Public Sub New(ByVal nPart As Part, ByVal nID As Integer, ByVal nParent As Part, Optional ByVal nQuantity As Single = 1, Optional ByVal nAssembledStock As Single = 0, Optional ByVal nIsOptional As AssemblyPartOptional = AssemblyPartOptional.IsNotOptional, Optional ByVal nNotes As String = "")
        _Part = nPart
        _ID = nID
        _Parent = nParent
        _Quantity = nQuantity
        _AssembledStock = nAssembledStock
        _IsOptional = nIsOptional
        _Notes = nNotes
    End Sub


    Private Sub _Part_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _Part.PropertyChanged
        ' Cost and InheritedCost changes on the part are re-raised as this line's InheritedCost.
        If e.PropertyName = "Cost" Or e.PropertyName = "InheritedCost" Then OnPropertyChanged("InheritedCost")
        If e.PropertyName = "Children" Then OnPropertyChanged("Children")
    End Sub

    Private Sub _Part_Deleted() Handles _Part.Deleted
        ' Requires _Parent to be set; when its part is deleted, the line detaches itself from the
        ' owning assembly's Children.
        _Parent.Children.Remove(Me)
    End Sub

    Public Sub SaveChangesToDB()
        Dim strSQL As String

        If _ChangesMade = False Then Exit Sub

        strSQL = ""
        ' Each fragment starts with ", ", and the Replace below removes the comma after Set. For
        ' example, "Update AssemblyPart Set, Quantity=2 Where ID = 7" becomes "Update AssemblyPart
        ' Set Quantity=2 Where ID = 7".
        If mblnQuantityChanged Then
            strSQL &= ", Quantity=" & _Quantity.ToString(DB.SQLNFI)
            mblnQuantityChanged = False
        End If
        If mblnIsOptionalChanged Then
            ' The enum is stored as its byte value.
            strSQL &= ", Optional=" & CByte(_IsOptional)
            mblnIsOptionalChanged = False
        End If
        If mblnAssembledStockChanged Then
            strSQL &= ", Stock=" & _AssembledStock.ToString(DB.SQLNFI)
            mblnAssembledStockChanged = False
        End If
        If mblnNotesChanged Then
            strSQL &= ", Notes='" & DB.SQLPrep(_Notes) & "'"
            mblnNotesChanged = False
        End If
        If strSQL <> "" Then
            strSQL = "Update AssemblyPart Set" & strSQL
            strSQL &= " Where ID = " & _ID
            ' Only the first "Set," is the keyword's; the notes after it stay as typed.
            strSQL = Replace(strSQL, "Set,", "Set", 1, 1)
            ' Columns always appear in the order Quantity, Optional, Stock, Notes, whatever order
            ' the setters ran in. Each flag is cleared as its fragment is added, before the
            ' statement executes.
            DB.SQLExecute(strSQL)
            _ChangesMade = False
        End If
    End Sub

End Class
End Namespace
