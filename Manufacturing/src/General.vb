''' <summary>
''' Fills Windows Forms tree views with inventory categories and parts and with an assembly's
''' component structure, and walks and searches those trees. FillInventory and FillAssembly both get
''' image keys from GetPartImage and store the source object in each node's Tag, which FindNodeByTag
''' later matches by reference. FindPreviousNode and FindNextNode move through nodes in display
''' order, that is, depth first. The module also quotes text for CSV output and wraps Rijndael
''' encryption of strings to and from hex.
''' </summary>
Module General
    Public Const gconstMaxComponentsUnlicensed As Integer = 50
    Public ActiveList As ListNavigator = Nothing
    ' Fills the inventory treeview with the Collection data.
    Public Sub FillInventory(ByVal Collection As Manufacturing.Compatibility.ObservableCollection(Of Object), _
                             ByVal Node As Object, _
                             Optional ByVal Filter As String = "", _
                             Optional ByVal PartsFilter As Manufacturing.Compatibility.ObservableCollection(Of ManufacturingCore.Part) = Nothing)
        Dim TN As TreeNode
        Dim Cat As Manufacturing.ManufacturingCore.Category
        Dim Part As Manufacturing.ManufacturingCore.Part
        Dim PI As String

        ' Node is late bound, so it can be a TreeView or a TreeNode; either way the node key is
        ' the object's ID as text.
        For Each Item As Object In Collection
            If TypeOf Item Is Manufacturing.ManufacturingCore.Category Then
                ' Add directive
                Cat = Item
                ' Categories are always added, even when a filter is set; the pruning step after
                ' the loop removes the ones that end up empty.
                TN = Node.Nodes.Add(CStr(Cat.ID), Cat.Name, "FolderClosed", "FolderClosed")
                TN.Tag = Cat

                ' Recurse
                FillInventory(Cat.Children, TN, Filter, PartsFilter)
            ElseIf TypeOf Item Is Manufacturing.ManufacturingCore.Part Then
                ' Add directive
                Part = Item
                ' Only the name is lowercased, so Filter must already be lowercase to match:
                ' "bolt" matches "Hex Bolt", but "Bolt" does not. Characters such as ?, # and [ in
                ' Filter act as Like pattern characters.
                If Filter = "" OrElse LCase(Part.Name) Like "*" & Filter & "*" Then
                    If PartsFilter Is Nothing OrElse PartsFilter.Contains(Part) Then
                        PI = GetPartImage(Part)
                        TN = Node.Nodes.Add(CStr(Part.ID), Part.Name, PI, PI)
                        TN.Tag = Part
                        TN.ForeColor = ManufacturingCore.General.GetColourFromTag(Part.ColourTag)
                    End If
                End If
            End If
        Next

        ' This runs after the recursion, so empty subcategories are removed first, and then a
        ' parent left with no children is removed as well. Only TreeNode targets are removed; the
        ' TreeView root stays. Each category that keeps a match is expanded along with all its
        ' ancestors.
        If Filter <> "" OrElse PartsFilter IsNot Nothing Then
            If TypeOf Node Is TreeNode Then
                If DirectCast(Node, TreeNode).Nodes.Count = 0 Then
                    ' No children.
                    DirectCast(Node, TreeNode).Remove()
                Else
                    TN = Node
                    Do Until TN Is Nothing
                        TN.Expand()
                        TN = TN.Parent
                    Loop
                End If
            End If
        End If
    End Sub
    ' Fills the components treeview with the current assembly object data.
    Public Function FillAssembly(ByRef Part As Manufacturing.ManufacturingCore.Part, ByRef Node As Object, Optional ByVal AssemblyPart As ManufacturingCore.AssemblyPart = Nothing) As TreeNode
        Dim TN As TreeNode = Nothing
        Dim PI As String = ""

        For Each AC As Manufacturing.ManufacturingCore.AssemblyPart In Part.Children
            ' The AssemblyPart restriction applies only at this level, because the recursive call
            ' passes none.
            If AssemblyPart Is Nothing OrElse AC Is AssemblyPart Then
                PI = GetPartImage(AC)
                TN = Node.Nodes.Add(CStr(AC.ID), AC.Part.Name, PI, PI)
                TN.Tag = AC
                TN.ForeColor = ManufacturingCore.General.GetColourFromTag(AC.Part.ColourTag)
                ' VB compares before applying Not, so the box is cleared only for IsOptional;
                ' required parts and IsOptionalIncludeByDefault parts are checked.
                TN.Checked = Not AC.IsOptional = ManufacturingCore.AssemblyPartOptional.IsOptional

                FillAssembly(AC.Part, TN)
            End If
        Next

        ' TN is the last node added at this level, and Nothing if none was added. If children were
        ' added, the parent's image key changes from the part form to the assembly form, for
        ' example "PV" to "AV".
        If TN IsNot Nothing Then
            TN.Parent.ImageKey = TN.Parent.ImageKey.Replace("P", "A")
            TN.Parent.SelectedImageKey = TN.Parent.ImageKey
        End If

        Return TN
    End Function
    Public Function GetPartImage(ByVal Part As Manufacturing.ManufacturingCore.Part) As String
        Return GetPartImage(Part, Nothing)
    End Function
    Public Function GetPartImage(ByVal AssemblyPart As Manufacturing.ManufacturingCore.AssemblyPart) As String
        Return GetPartImage(AssemblyPart.Part, AssemblyPart)
    End Function
    ''' <summary>
    ''' Builds the key as A or P, then V if virtual, then O if optional, then D if included by
    ''' default; a virtual optional part included by default gives "PVOD".
    ''' </summary>
    Private Function GetPartImage(ByVal Part As Manufacturing.ManufacturingCore.Part, ByVal AssemblyPart As Manufacturing.ManufacturingCore.AssemblyPart) As String
        Dim R As String

        If Part.IsAssembly Then
            R = "A"
        Else
            R = "P"
        End If
        If Part.IsVirtual Then
            R &= "V"
        End If
        If AssemblyPart IsNot Nothing AndAlso AssemblyPart.IsOptional Then
            R &= "O"
            If AssemblyPart.IsOptional = Manufacturing.ManufacturingCore.AssemblyPartOptional.IsOptionalIncludeByDefault Then R &= "D"
        End If

        Return R
    End Function
    ''' <summary>
    ''' The search is depth first and returns the first node in display order whose Tag is the same
    ''' instance.
    ''' </summary>
    Public Function FindNodeByTag(ByVal Nodes As TreeNodeCollection, ByVal Tag As Object) As TreeNode
        Dim TN As TreeNode
        Dim TN2 As TreeNode

        If Tag Is Nothing Then Return Nothing

        For Each TN In Nodes
            If TN.Tag Is Tag Then
                Return TN
            Else
                TN2 = FindNodeByTag(TN.Nodes, Tag)
                If Not TN2 Is Nothing Then Return TN2
            End If
        Next

        Return Nothing
    End Function
    Public Function PrepCSV(ByVal Text As String) As String
        ' Doubles embedded quotes, turns CRLF into a space and wraps the result in quotes with a
        ' leading space, so a"b becomes " a""b".
        Return """ " & Replace(Replace(Text, """", """"""), vbCrLf, " ") & """"
    End Function
    Public Function FindPreviousNode(ByVal Node As TreeNode) As TreeNode
        Dim TN As TreeNode

        TN = Node
        ' A first child steps back to its parent, and a first top-level node returns Nothing.
        ' Otherwise the result is the deepest last descendant of the previous sibling.
        If TN.PrevNode Is Nothing Then
            If TypeOf TN.Parent Is TreeNode Then
                Return TN.Parent
            Else
                Return Nothing
            End If
        Else
            TN = TN.PrevNode
            Do Until TN.Nodes.Count = 0
                TN = TN.LastNode
            Loop
            Return TN
        End If
    End Function
    Public Function FindNextNode(ByVal Node As TreeNode, Optional ByVal IgnoreChildNodes As Boolean = False) As TreeNode
        Dim TN As TreeNode

        TN = Node
        ' IgnoreChildNodes is set when climbing to a parent, so the walk does not go back into the
        ' subtree it has just finished.
        If Not IgnoreChildNodes AndAlso TN.Nodes.Count <> 0 Then
            Return TN.FirstNode
        ElseIf Not TN.NextNode Is Nothing Then
            Return TN.NextNode
        ElseIf TypeOf TN.Parent Is TreeNode Then
            Return FindNextNode(TN.Parent, True)
        Else
            Return Nothing
        End If
    End Function
    ' Decrypt the string with the given key
    Public Function Decrypt(ByVal hexstream As String, ByVal key As Encryption.Data) As String
        Dim Sym As Encryption.Symmetric
        Dim Dec As Encryption.Data

        ' Any failure returns "", which callers cannot tell apart from empty plaintext.
        Try
            Sym = New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True)
            Dec = New Encryption.Data()
            Dec.Hex = hexstream
            Decrypt = Sym.Decrypt(Dec, key).ToString()
        Catch
            Return ""
        End Try
    End Function
    ' Encrypt the string with the given key.
    Public Function Encrypt(ByVal text As String, ByVal key As Encryption.Data) As String
        Dim Sym As Encryption.Symmetric

        ' Unlike Decrypt, this has no Try, so errors reach the caller.
        Sym = New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True)
        Return Sym.Encrypt(New Encryption.Data(text), key).ToHex()
    End Function
End Module
