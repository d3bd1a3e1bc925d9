''' <summary>
''' Pushes part, assembly-part and miscellaneous changes to the main form's trv tree, to mfrmMain.pd
''' and to each MDI child through ManufacturingMdiChild, so every open view shows the same data. An
''' optional Sender names the originator, which some steps skip so it is not updated with its own
''' edit. Tree image keys start with "P" for a part or "A" for an assembly, optionally followed by
''' "V" for virtual. Moving an assembly part removes it everywhere first and hands the removed node
''' on for reuse.
''' </summary>
Public Enum SyncPartProperty
    Name
    Category
    ColourTag
    Stock
    Cost
    CategoryPath
    IsVirtual
    ReserveStockLevel
    LowStockLevel
End Enum
Public Enum SyncAssemblyPartProperty
    Stock
    Quantity
    IsOptional
End Enum
Public Enum SyncMiscEvent
    ShoppingListAdd
    ShoppingListRemove
    ShoppingListModify
    ShoppingListRename
    SupplierAdd
    SupplierRemove
    SupplierRename
    PartSupplierAdd
    PartSupplierRemove
    PartSupplierReorder
    PartSupplierCostChange
    PartSupplierMOQChange
    PartSupplierMOQAppliesIncrementallyChange
    CurrentCategoryChange
    CategoryRename
    CategoryRemove
    CategoryMove
End Enum
Public Interface ManufacturingMdiChild
    Sub SyncPartProperty(ByVal Part As ManufacturingCore.Part, ByVal PartProperty As SyncPartProperty)
    Sub SyncAssemblyPartProperty(ByVal AssemblyPart As ManufacturingCore.AssemblyPart, ByVal AssemblyPartProperty As SyncAssemblyPartProperty)
    Sub SyncPartRemove(ByVal Part As ManufacturingCore.Part)
    Function SyncAssemblyPartAdd(ByVal AssemblyPart As ManufacturingCore.AssemblyPart, ByVal DestinationPart As ManufacturingCore.Part, Optional ByVal ReadyMadeNode As TreeNode = Nothing) As TreeNode
    Function SyncAssemblyPartRemove(ByVal AssemblyPart As ManufacturingCore.AssemblyPart) As TreeNode
    Sub RefreshData()
    Sub SyncMiscEvent(ByVal SyncMiscEvent As SyncMiscEvent, ByVal Data As Object)
End Interface
Public Interface ListNavigator
    Sub SelectNextItem()
    Sub SelectPreviousItem()
End Interface

Public Class SyncManager

    ''' <summary>
    ''' The main form whose tree, mfrmMain.pd and MDI children every method updates; set once by the
    ''' constructor.
    ''' </summary>
    Private mfrmMain As frmMain
    Public Sub New(ByVal nfrmMain As frmMain)
        mfrmMain = nfrmMain
    End Sub

#Region "Parts"
    ''' <summary>
    ''' Updates only the first tree node under Part.ID (searching all levels) whose tag is not a
    ''' Category, then mfrmMain.pd, then every MDI child, the sender included.
    ''' </summary>
    Public Sub PartPropertyChange(ByVal Part As ManufacturingCore.Part, ByVal PartProperty As SyncPartProperty, Optional ByVal Sender As Object = Nothing)
        If Sender IsNot mfrmMain Then
            For Each Node As TreeNode In mfrmMain.trv.Nodes.Find(Part.ID, True)
                If Not TypeOf Node.Tag Is ManufacturingCore.Category Then
                    Select Case PartProperty
                        Case SyncPartProperty.Name
                            Node.Text = Part.Name

                        Case SyncPartProperty.ColourTag
                            Node.ForeColor = ManufacturingCore.General.GetColourFromTag(Part.ColourTag)

                        ' The key is rebuilt from both flags: a virtual assembly gives "AV", a
                        ' non-virtual part gives "P".
                        Case SyncPartProperty.IsVirtual
                            Dim NewImageKey As String
                            If Part.IsAssembly Then
                                NewImageKey = "A"
                            Else
                                NewImageKey = "P"
                            End If

                            If Part.IsVirtual Then _
                                NewImageKey &= "V"
                            Node.ImageKey = NewImageKey
                            Node.SelectedImageKey = Node.ImageKey

                    End Select
                    Exit For
                End If
            Next
        End If


        ' Only Name is copied into mfrmMain.pd, and only when it shows this same Part; Populating
        ' is raised for the duration of the write.
        If Sender IsNot mfrmMain.pd AndAlso mfrmMain.pd.Part Is Part Then
            mfrmMain.pd.Populating = True
            Select Case PartProperty
                Case SyncPartProperty.Name
                    mfrmMain.pd.txtName.Text = Part.Name


            End Select
            mfrmMain.pd.Populating = False
        End If


        ' Every MDI child must implement ManufacturingMdiChild, since the loop casts each one.
        For Each frm As ManufacturingMdiChild In mfrmMain.MdiChildren
            frm.SyncPartProperty(Part, PartProperty)
        Next

    End Sub

    ''' <summary>
    ''' Removes the part from every child view, then re-derives all image keys so a parent that lost
    ''' its last child goes back to "P"; always returns True.
    ''' </summary>
    Public Function PartRemove(ByVal Part As Object, Optional ByVal Sender As Object = Nothing) As Boolean

        For Each frm As ManufacturingMdiChild In mfrmMain.MdiChildren
            frm.SyncPartRemove(Part)
        Next
        UpdateAllPartImageKeys()

        If mfrmMain.pd.Part Is Part Then mfrmMain.pd.Clear(True)

        Return True
    End Function

#End Region

    Public Sub AssemblyPartPropertyChange(ByVal AssemblyPart As ManufacturingCore.AssemblyPart, ByVal AssemblyPartProperty As SyncAssemblyPartProperty, Optional ByVal Sender As Object = Nothing)
        For Each frm As ManufacturingMdiChild In mfrmMain.MdiChildren
            frm.SyncAssemblyPartProperty(AssemblyPart, AssemblyPartProperty)
        Next

    End Sub
    ''' <summary>
    ''' Pending edits in mfrmMain.pd are saved before the tree changes. With Remove True (the
    ''' default) the part is first taken out of every view and the removed node becomes
    ''' ReadyMadeNode; each child's returned node is handed to the next child.
    ''' </summary>
    Public Sub AssemblyPartAdd(ByVal AssemblyPart As ManufacturingCore.AssemblyPart, ByVal DestinationPart As ManufacturingCore.Part, Optional ByVal Remove As Boolean = True)
        mfrmMain.pd.SaveChanges()

        Dim ReadyMadeNode As TreeNode = Nothing
        If Remove Then _
ReadyMadeNode = AssemblyPartRemove(AssemblyPart)
        For Each frm As ManufacturingMdiChild In mfrmMain.MdiChildren
            ReadyMadeNode = frm.SyncAssemblyPartAdd(AssemblyPart, DestinationPart, ReadyMadeNode)

        Next
        ' A count of one means the destination just gained its first child, so only then is the
        ' first character of its node image key rewritten.
        If DestinationPart.Children.Count = 1 Then
            UpdatePartImageKey(DestinationPart, General.GetPartImage(DestinationPart))
        End If

    End Sub
    Public Function AssemblyPartRemove(ByVal AssemblyPart As ManufacturingCore.AssemblyPart) As TreeNode

        Dim ReadyMadeNode As TreeNode = Nothing
        For Each frm As ManufacturingMdiChild In mfrmMain.MdiChildren
            ' The node a window took out is handed on, so that AssemblyPartAdd can reuse it.
            ReadyMadeNode = If(frm.SyncAssemblyPartRemove(AssemblyPart), ReadyMadeNode)

        Next
        ' Removing a child may leave a parent with none, making it a leaf, so every leaf key is
        ' recomputed.
        UpdateAllPartImageKeys()

        Return ReadyMadeNode
    End Function

    ''' <summary>
    ''' Depth-first search that checks only leaf nodes against Part; nodes with children are only
    ''' descended into. The first match has its first key character replaced, e.g. "PV" with "A"
    ''' becomes "AV", and True stops the search at every level.
    ''' </summary>
    Private Function UpdatePartImageKey(ByVal Part As ManufacturingCore.Part, Optional ByVal NewImageKey As Char = "P"c, Optional ByVal Nodes As TreeNodeCollection = Nothing) As Boolean
        If Nodes Is Nothing Then Nodes = mfrmMain.trv.Nodes
        For Each Node As TreeNode In Nodes
            If Node.Nodes.Count Then
                If UpdatePartImageKey(Part, NewImageKey, Node.Nodes) Then _
                    Return True
            ElseIf Node.Tag Is Part Then
                Mid(Node.ImageKey, 1) = NewImageKey
                Node.SelectedImageKey = Node.ImageKey
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Recomputes the first key character of every leaf node tagged with a Part from IsAssembly,
    ''' keeping any trailing "V"; nodes that have children are not changed.
    ''' </summary>
    Private Sub UpdateAllPartImageKeys(Optional ByVal Nodes As TreeNodeCollection = Nothing)
        If Nodes Is Nothing Then Nodes = mfrmMain.trv.Nodes
        For Each Node As TreeNode In Nodes
            If Node.Nodes.Count Then
                UpdateAllPartImageKeys(Node.Nodes)
            Else
                If TypeOf Node.Tag Is ManufacturingCore.Part Then
                    If CType(Node.Tag, ManufacturingCore.Part).IsAssembly Then
                        Mid(Node.ImageKey, 1) = "A"
                    Else
                        Mid(Node.ImageKey, 1) = "P"
                    End If
                    Node.SelectedImageKey = Node.ImageKey

                End If

            End If

        Next
    End Sub

    ''' <summary>
    ''' The sender child is skipped; mfrmMain.pd repopulates suppliers for supplier removal,
    ''' supplier rename and part-supplier addition unless it sent the event.
    ''' </summary>
    Public Sub MiscEvent(ByVal SyncMiscEvent As SyncMiscEvent, ByVal Data As Object, Optional ByVal Sender As Object = Nothing)
        For Each frm As ManufacturingMdiChild In mfrmMain.MdiChildren
            If Not frm Is Sender Then _
        frm.SyncMiscEvent(SyncMiscEvent, Data)
        Next

        If Not Sender Is mfrmMain.pd Then
            Select Case SyncMiscEvent
                Case Manufacturing.SyncMiscEvent.SupplierRemove, Manufacturing.SyncMiscEvent.SupplierRename, Manufacturing.SyncMiscEvent.PartSupplierAdd
                    mfrmMain.pd.PopulateSuppliers()
            End Select
        End If

        If Not Sender Is mfrmMain Then

            Select Case SyncMiscEvent
                ' For CategoryRename, Data must be the renamed Category; the tree is left alone
                ' when no node carries it as tag.
                Case Manufacturing.SyncMiscEvent.CategoryRename
                    Dim CategoryNode As TreeNode = General.FindNodeByTag(mfrmMain.trv.Nodes, Data)
                    If CategoryNode IsNot Nothing Then CategoryNode.Text = CType(Data, ManufacturingCore.Category).Name
            End Select
        End If

    End Sub
End Class
