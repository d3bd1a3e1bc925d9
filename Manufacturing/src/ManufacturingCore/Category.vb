' Models one node of the inventory category tree, whose Children may mix subcategories with other
' items. A rename goes straight to the Category table, while a Parent change stays in memory for
' the caller to persist. Path joins names from the top of the tree down and is cached. RefreshPath
' clears that cache on this node and on every Category below it, and it runs after each rename or
' reparent so descendant paths follow.
Namespace ManufacturingCore
Public Class Category
    Implements System.ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
    End Sub

    Private _ID As Integer
    Public ReadOnly Property ID() As Integer
        Get
            Return _ID
        End Get
    End Property

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            ' Empty names are ignored: nothing is stored, written or announced.
            If Value = "" Then Exit Property
            _Name = Value
            DB.SQLExecute("Update Category Set Name = '" & DB.SQLPrep(_Name) & "' Where ID = " & _ID)
            OnPropertyChanged("Name")
            RefreshPath()
            OnPropertyChanged("Path")
        End Set
    End Property

    Private _ParentID As Integer = 0
    Public ReadOnly Property ParentID() As Integer
        Get
            ' A linked Parent wins; the stored _ParentID serves only before linking, as for rows
            ' built by the second constructor during loading.
            If _Parent IsNot Nothing Then Return _Parent.ID
            Return _ParentID
        End Get
    End Property

    Private _Parent As Category = Nothing
    Public Property Parent() As Category
        Get
            Return _Parent
        End Get
        Set(ByVal Value As Category)
            ' Keeps _ParentID in step, using 0 for the top level, but writes nothing to the
            ' database.
            _Parent = Value
            If _Parent IsNot Nothing Then
                _ParentID = _Parent.ID
            Else
                _ParentID = 0
            End If
            OnPropertyChanged("Parent")
            RefreshPath()
            OnPropertyChanged("Path")
        End Set
    End Property

    Private _Children As New Compatibility.ObservableCollection(Of Object)
    Public ReadOnly Property Children() As Compatibility.ObservableCollection(Of Object)
        Get
            Return _Children
        End Get
    End Property

    Private mstrPath As String = ""
    Private mblnPathCached As Boolean = False
    Public ReadOnly Property Path(Optional ByVal Delimeter = "\") As Object
        Get
            Dim cCategory As Category
            ' Once cached, the stored string is returned as is, so Delimeter only takes effect on
            ' the first read after RefreshPath.
            If mblnPathCached Then Return mstrPath

            mstrPath = ""
            cCategory = Me
            While cCategory IsNot Nothing
                ' Names are prepended while walking up, so Drills under Tools at the top level
                ' yields "Tools\Drills".
                mstrPath = cCategory.Name & IIf(mstrPath = "", "", Delimeter & mstrPath)
                cCategory = cCategory.Parent
            End While
            mblnPathCached = True
            Return mstrPath
        End Get
    End Property

    ''' <summary>
    ''' The path under "(Inventory Root)", for example "(Inventory Root)\Tools\Drills".
    ''' </summary>
    Public ReadOnly Property AsStringWithRoot() As String
        Get
            Return "(Inventory Root)\" & Path("\")
        End Get
    End Property

    ''' <summary>
    ''' DropHighlight and IsInEditMode only raise notifications; nothing here writes them to the
    ''' database.
    ''' </summary>
    Private _DropHighlight As Boolean = False
    Public Property DropHighlight() As Boolean
        Get
            Return _DropHighlight
        End Get
        Set(ByVal Value As Boolean)
            _DropHighlight = Value
            OnPropertyChanged("DropHighlight")
        End Set
    End Property

    Private _IsInEditMode As Boolean = False
    Public Property IsInEditMode() As Boolean
        Get
            Return _IsInEditMode
        End Get
        Set(ByVal Value As Boolean)
            _IsInEditMode = Value
            OnPropertyChanged("IsInEditMode")
        End Set
    End Property


    Public Sub New(ByVal nID As Integer, ByVal nName As String, Optional ByVal nParent As Category = Nothing)
        _ID = nID
        _Name = nName
        _Parent = nParent
    End Sub

    ''' <summary>
    ''' Takes a parent ID without an object; ParentID reports that ID until Parent is assigned.
    ''' </summary>
    Public Sub New(ByVal nID As Integer, ByVal nName As String, Optional ByVal nParentID As Integer = 0)
        _ID = nID
        _Name = nName
        _ParentID = nParentID
    End Sub


    Public Function DescendsFrom(ByVal Category As Category) As Boolean
        Dim cTest As Category

        ' Starts at Parent, so a category never descends from itself: Drills.DescendsFrom(Tools)
        ' is True, Tools.DescendsFrom(Drills) is False.
        cTest = Parent
        While cTest IsNot Nothing
            If cTest Is Category Then Return True
            cTest = cTest.Parent
        End While
        Return False
    End Function

    Public Sub RefreshPath()
        mblnPathCached = False
        RefreshChildPaths()
    End Sub

    Private Sub RefreshChildPaths()
        ' Non-category children are skipped, since only categories cache a path.
        For Each Obj As Object In _Children
            If TypeOf Obj Is Category Then DirectCast(Obj, Category).RefreshPath()
        Next
    End Sub

End Class
End Namespace
