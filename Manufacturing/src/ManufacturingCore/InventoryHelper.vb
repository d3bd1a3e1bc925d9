' Loads the whole category and part tree from the database into memory, then keeps memory and
' database in step as categories and parts are added, moved or removed. The tree is built on the
' first read of Inventory. The lookup and traversal methods read the _Inventory field directly, so
' Inventory must be read before them. Top-level items live in _Inventory and nested ones in each
' Category's Children; each mutator updates both that tree and the matching database row.
Imports System.Data.Common

Namespace ManufacturingCore
Public Class InventoryHelper
    Private _Inventory As Compatibility.ObservableCollection(Of Object)

    Public ReadOnly Property Inventory() As Compatibility.ObservableCollection(Of Object)
        Get
            If _Inventory Is Nothing Then Call GetInventory()
            Return _Inventory
        End Get
    End Property


    Public Sub New()

    End Sub


    Private Sub GetInventory()
        Dim intIndex As Integer
        Dim dbr As DbDataReader
        Dim ocCollection As Compatibility.ObservableCollection(Of Object)
        Dim intParent As Integer
        Dim lstUnsorted As New List(Of Category)
        Dim ctgCategory As Category
        Dim ctgChild As Category

        ' Assigned first because GetCategoryByID, called during the build, searches this
        ' collection.
        _Inventory = New Compatibility.ObservableCollection(Of Object)

        dbr = DB.SQLRead("Select ID, Name, Parent From Category Order By Parent, Name")
        While dbr.Read
            lstUnsorted.Add(New Category(dbr("ID"), dbr("Name"), CInt(dbr("Parent"))))
        End While
        dbr.Close()

        ' Builds the tree level by level: each pending row whose ParentID equals intParent goes
        ' into ocCollection, then the next parent already in the tree is chosen. For A(1) and B(2)
        ' at the top, D(4) under A and C(3) under B, the sorted list A, B, D, C puts A and B at
        ' the top, then D under A, then C under B.
        intParent = 0
        ctgCategory = Nothing
        ocCollection = _Inventory
        While lstUnsorted.Count > 0
            intIndex = 0
            While intIndex < lstUnsorted.Count
                If lstUnsorted(intIndex).ParentID = intParent Then
                    ctgChild = lstUnsorted(intIndex)
                    ctgChild.Parent = ctgCategory
                    ocCollection.Add(ctgChild)
                    lstUnsorted.RemoveAt(intIndex)
                Else
                    ' Rows are sorted by ParentID, so the first larger one ends this parent's run.
                    If lstUnsorted(intIndex).ParentID > intParent Then Exit While

                    intIndex += 1
                End If
            End While
            If lstUnsorted.Count > 0 Then
                intIndex = 0
                ctgCategory = Nothing
                ' Looks for the first ParentID whose category is already placed. Rows whose parent
                ' is not yet in the tree are skipped and retried on a later pass, since each pass
                ' restarts at index 0.
                While ctgCategory Is Nothing And intIndex < lstUnsorted.Count
                    If lstUnsorted(intIndex).ParentID <> intParent Then
                        intParent = lstUnsorted(intIndex).ParentID
                        ctgCategory = GetCategoryByID(lstUnsorted(intIndex).ParentID)
                    End If
                    intIndex += 1
                End While
                ' No remaining row has a placed parent, so those categories stay out of the tree.
                If ctgCategory Is Nothing Then Exit While
                intParent = ctgCategory.ID
                ocCollection = ctgCategory.Children
            End If
        End While

        ctgCategory = Nothing
        ocCollection = _Inventory
        intParent = 0
        ' The left join yields a non-null IsAssembly only for parts that appear as Parent in some
        ' AssemblyPart row.
        dbr = DB.SQLRead("Select Part.ID, Part.Name, Part.Tag, Part.Virtual, Part.Category, AssemblyPartParents.Parent As IsAssembly From Part Left Join (Select Distinct Parent From AssemblyPart) As AssemblyPartParents On Part.ID = AssemblyPartParents.Parent Order By Category, Name")
        While dbr.Read
            ' Rows arrive sorted by category, so the lookup runs only when the category differs
            ' from the last one placed. A category of 0, or one not in the tree, sends the part to
            ' the top level.
            If dbr("Category") <> intParent Then
                If dbr("Category") = 0 Then
                    ctgCategory = Nothing
                Else
                    ctgCategory = GetCategoryByID(dbr("Category"))
                End If
                If ctgCategory Is Nothing Then
                    ocCollection = _Inventory
                    intParent = 0
                Else
                    ocCollection = ctgCategory.Children
                    intParent = ctgCategory.ID
                End If
            End If
            ocCollection.Add(New Part(dbr("ID"), dbr("Name"), Not TypeOf dbr("IsAssembly") Is DBNull, dbr("Tag"), ctgCategory, dbr("Virtual")))
        End While
        dbr.Close()
    End Sub


    Public Sub ForEach(ByVal CategoryCallback As ForEachCallback, ByVal PartCallback As ForEachCallback, Optional ByVal Parameter As Object = Nothing)
        DoForEach(CategoryCallback, PartCallback, _Inventory, Parameter)
    End Sub

    ''' <summary>
    ''' Pre-order walk in which each category reaches CategoryCallback before its children. A False
    ''' from either callback stops the whole walk and bubbles up as False, and a Nothing callback
    ''' skips that kind of item. Anything that is not a Part is treated as a Category.
    ''' </summary>
    Private Function DoForEach(ByVal CategoryCallback As ForEachCallback, ByVal PartCallback As ForEachCallback, ByVal Collection As Compatibility.ObservableCollection(Of Object), Optional ByVal Parameter As Object = Nothing) As Boolean
        For Each Obj As Object In Collection
            If TypeOf Obj Is Part Then
                If PartCallback Is Nothing OrElse PartCallback(Obj, Parameter) = True Then Continue For
                Return False
            End If
            If CategoryCallback IsNot Nothing AndAlso CategoryCallback(Obj, Parameter) = False Then Return False
            If DoForEach(CategoryCallback, PartCallback, DirectCast(Obj, Category).Children, Parameter) = False Then Return False
        Next
        Return True
    End Function

    Private Function IsPartAssembly(ByVal ID As Integer) As Boolean
        ' Any count above zero converts to True.
        Return CBool(DB.SQLExecuteScalar("Select Count(*) From AssemblyPart Where Parent = " & ID))
    End Function

    Public Function GetPartByID(ByVal ID As Integer) As Part
        Return DoGetPartByID(ID, _Inventory)
    End Function

    ''' <summary>
    ''' Depth-first search returning the first part with the ID, or Nothing.
    ''' </summary>
    Private Function DoGetPartByID(ByVal ID As Integer, ByVal Collection As Compatibility.ObservableCollection(Of Object)) As Part
        For Each Obj As Object In Collection
            If TypeOf Obj Is Part Then
                If DirectCast(Obj, Part).ID <> ID Then Continue For
                Return Obj
            End If
            Obj = DoGetPartByID(ID, DirectCast(Obj, Category).Children)
            If Obj IsNot Nothing Then Return Obj
        Next
        Return Nothing
    End Function

    Public Function GetCategoryByID(ByVal ID As Integer) As Category
        Return DoGetCategoryByID(ID, _Inventory)
    End Function

    ''' <summary>
    ''' Depth-first and pre-order: a category is checked before its descendants, and parts are
    ''' skipped.
    ''' </summary>
    Private Function DoGetCategoryByID(ByVal ID As Integer, ByVal Collection As Compatibility.ObservableCollection(Of Object)) As Category
        For Each Obj As Object In Collection
            If TypeOf Obj Is Category Then
                If DirectCast(Obj, Category).ID = ID Then Return DirectCast(Obj, Category)
                Obj = DoGetCategoryByID(ID, DirectCast(Obj, Category).Children)
                If Obj IsNot Nothing Then Return Obj
            End If
        Next
        Return Nothing
    End Function

    Public Sub CategoryMove(ByVal Category As Category, ByVal Destination As Category)
        Dim ID As Integer
        If CategoryMoveHierarchyCheck(Category, Destination) = False Then Throw New Exception("A category cannot be a child or sub-child of itself.")
        ' Detaches the category from its current holder, then attaches it to Destination or the
        ' top level. Setting Parent refreshes paths, and the database row gets 0 for the top
        ' level.
        If Category.Parent IsNot Nothing Then
            Category.Parent.Children.Remove(Category)
        Else
            _Inventory.Remove(Category)
        End If
        If Destination IsNot Nothing Then
            Destination.Children.Add(Category)
            Category.Parent = Destination
            ID = Destination.ID
        Else
            _Inventory.Add(Category)
            Category.Parent = Nothing
            ID = 0
        End If
        DB.SQLExecute("Update Category Set Parent = " & ID & " Where ID = " & Category.ID)
    End Sub

    ''' <summary>
    ''' Walks up from Destination; reaching Category means Destination is Category or lies beneath
    ''' it. Moving A into C, where C is under B under A, walks C, B, A and returns False.
    ''' </summary>
    Private Function CategoryMoveHierarchyCheck(ByVal Category As Category, ByVal Destination As Category) As Boolean
        If Destination Is Nothing Then Return True
        If Destination Is Category Then Return False
        Return CategoryMoveHierarchyCheck(Category, Destination.Parent)
    End Function

    Public Sub CategoryRemove(ByVal Category As Category, Optional ByVal PartDeleteCallback As ForEachCallback = Nothing)
        If Category.Parent IsNot Nothing Then
            Category.Parent.Children.Remove(Category)
        Else
            _Inventory.Remove(Category)
        End If
        ' Descendant parts are notified and handed to the callback before DB.SQLCategoryDelete is
        ' called.
        DoCategoryRemove(Category, PartDeleteCallback)
        DB.SQLCategoryDelete(Category.ID, Nothing)
    End Sub

    Private Sub DoCategoryRemove(ByVal Category As Category, Optional ByVal PartDeleteCallback As ForEachCallback = Nothing)
        For Each Obj As Object In Category.Children
            If TypeOf Obj Is Category Then
                DoCategoryRemove(Obj, PartDeleteCallback)
            ElseIf TypeOf Obj Is Part Then
                ' For each part, NotifyDeleted runs before the callback, and subcategories are
                ' walked recursively so parts at any depth are reached.
                DirectCast(Obj, Part).NotifyDeleted()
                If PartDeleteCallback IsNot Nothing Then PartDeleteCallback.Invoke(Obj, Nothing)
            End If
        Next
    End Sub

    Public Function CategoryNew(Optional ByVal Parent As Category = Nothing, Optional ByVal Name As String = "New Category") As Category
        Dim intParent As Integer
        Dim intID As Integer
        Dim ctgNew As Category

        If Parent IsNot Nothing Then intParent = Parent.ID
        ' The row is inserted first so the new object can carry the ID the insert returns; a
        ' Nothing parent is stored as 0.
        intID = DB.SQLCategoryInsert(Name, intParent)
        ctgNew = New Category(intID, Name, Parent)
        If Parent IsNot Nothing Then
            Parent.Children.Add(ctgNew)
        Else
            _Inventory.Add(ctgNew)
        End If
        Return ctgNew
    End Function

    Public Sub PartMove(ByVal Part As Part, ByVal Destination As Category)
        Dim intParent As Integer
        Dim ctgCategory As Category

        ' Part.Category decides which collection the part is removed from, so it must match where
        ' the part actually sits.
        ctgCategory = Part.Category
        If ctgCategory IsNot Nothing Then
            ctgCategory.Children.Remove(Part)
        Else
            _Inventory.Remove(Part)
        End If

        If Destination IsNot Nothing Then
            Destination.Children.Add(Part)
        Else
            _Inventory.Add(Part)
        End If
        Part.Category = Destination

        If Destination IsNot Nothing Then intParent = Destination.ID
        DB.SQLExecute("Update Part Set Category = " & intParent & " Where ID = " & Part.ID)
    End Sub

    Public Sub PartRemove(ByVal Part As Part)
        If Part.Category IsNot Nothing Then
            Part.Category.Children.Remove(Part)
        Else
            _Inventory.Remove(Part)
        End If
        ' NotifyDeleted runs only after DB.SQLPartDelete and after the part has left the tree.
        DB.SQLPartDelete(Part.ID, Nothing)
        Part.NotifyDeleted()
    End Sub

    Public Function PartNew(Optional ByVal Category As Category = Nothing, Optional ByVal Name As String = "New Part") As Part
        Dim intParent As Integer
        Dim intID As Integer
        Dim prtNew As Part


        If Category IsNot Nothing Then intParent = Category.ID
        intID = DB.SQLPartInsert(Name, intParent)
        ' Same argument order as the loader in GetInventory, with the assembly test False, Tag 0
        ' and Virtual False.
        prtNew = New Part(intID, Name, False, 0, Category, False)

        If Category IsNot Nothing Then
            Category.Children.Add(prtNew)
        Else
            _Inventory.Add(prtNew)
        End If

        Return prtNew
    End Function

End Class
End Namespace
