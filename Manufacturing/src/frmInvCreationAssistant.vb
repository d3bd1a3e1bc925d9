''' <summary>
''' Lets the user create either a category or a part inside a chosen category, optionally attaching
''' a default supplier to a new part. On load it takes the main form's current category and fills
''' the supplier list. The Category property keeps the label in step, and the up button walks toward
''' the root. Creation is handed to the main form's NewCategory or NewPart, and a supplier link is
''' broadcast through the sync manager. As an MDI child it follows category rename, move, removal
''' and current-category changes, while the part and assembly sync calls change nothing here.
''' </summary>
Public Class frmInvCreationAssistant
    Implements ManufacturingMdiChild

#Region "Properties"
    Private _Category As ManufacturingCore.Category
    ''' <summary>
    ''' Every assignment also refreshes the label, so set the property rather than _Category
    ''' whenever the display must follow; Nothing shows the root text.
    ''' </summary>
    Public Property Category() As ManufacturingCore.Category
        Get
            Return _Category
        End Get
        Set(ByVal value As ManufacturingCore.Category)
            _Category = value
            RefreshCategory()
        End Set
    End Property
#End Region

#Region "Declarations"
    ''' <summary>
    ''' Set only by the constructor; when it is Nothing, switching between category and part leaves
    ''' the button image and supplier group untouched.
    ''' </summary>
    Private _IL As ImageList
#End Region

#Region "Properties"
    ''' <summary>
    ''' A Nothing category stands for the inventory root, so new items are created at the top level.
    ''' </summary>
    Private Sub RefreshCategory()
        If Not _Category Is Nothing Then
            lblCategory.Text = _Category.AsStringWithRoot
        Else
            lblCategory.Text = "(Inventory Root)"
        End If
    End Sub
#End Region

#Region "Form related"
    Public Sub New(ByVal ImageList As ImageList)
        ' Stored before InitializeComponent, so any CheckedChanged raised while the controls are
        ' set up already sees the image list.
        _IL = ImageList

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Icon = System.Drawing.Icon.FromHandle(My.Resources.Inventory.GetHicon)
    End Sub

    Private Sub frmInvCreationAssistant_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Goes through the property so the label shows the starting category at once.
        Category = frmMain.CurrentCategory()
        PopulateSuppliers()
    End Sub

    Private Sub frmInvCreationAssistant_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        txtName.Focus()
    End Sub

    Private Sub PopulateSuppliers()
        ' Clearing first keeps repeated calls, after adding a supplier or from RefreshData, from
        ' duplicating entries.
        cboSupplier.Items.Clear()

        For Each Supplier As ManufacturingCore.Supplier In ManufacturingCore.DataStore.Suppliers
            cboSupplier.Items.Add(Supplier)
        Next
    End Sub

    ''' <summary>
    ''' Both option buttons share this handler; categories carry no supplier, so the supplier group
    ''' is enabled only when Part is chosen.
    ''' </summary>
    Private Sub Category_Part_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCategory.CheckedChanged, optPart.CheckedChanged
        If _IL Is Nothing Then Return

        If optCategory.Checked Then
            btnCreate.Image = _IL.Images("FolderClosed")
            grpSupplier.Enabled = False
        Else
            btnCreate.Image = _IL.Images("P")
            grpSupplier.Enabled = True
        End If
    End Sub

    Private Sub btnCategoryUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCategoryUp.Click
        ' At the root there is no parent to climb to, so the click is ignored.
        If Not Me.Category Is Nothing Then
            Me.Category = Me.Category.Parent
        End If
    End Sub

    Private Sub chkAddSupplier_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddSupplier.CheckedChanged
        ' The combo and add button are usable only while a default supplier is wanted.
        cboSupplier.Enabled = chkAddSupplier.Checked
        btnSupplierAdd.Enabled = chkAddSupplier.Checked
    End Sub

    Private Sub btnSupplierAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSupplierAdd.Click
        Dim FS As New frmSuppliers
        If FS.AddSupplier("") = Windows.Forms.DialogResult.OK Then
            If Not FS.SelectedSupplierReturn Is Nothing Then
                ' The list is rebuilt before selecting, so the new supplier is among the items and
                ' the selection can find it.
                PopulateSuppliers()
                cboSupplier.SelectedItem = FS.SelectedSupplierReturn
            End If
        End If
    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        ' Only a completely empty name is refused; a name of spaces passes.
        If txtName.Text = "" Then
            MsgBox("Please enter a name.", MsgBoxStyle.Critical)
            Return
        End If

        If optCategory.Checked Then
            frmMain.NewCategory(Category, txtName.Text, False)
        Else
            ' Checked before NewPart so no part is created when the required supplier is missing.
            If chkAddSupplier.Checked AndAlso cboSupplier.SelectedItem Is Nothing Then
                MsgBox("Please select a default supplier to add to the part.", MsgBoxStyle.Critical)
                Return
            End If

            Dim Part As ManufacturingCore.Part = frmMain.NewPart(Category, txtName.Text, False)

            ' NewPart gives Nothing when the unlicensed part limit refuses the part.
            If chkAddSupplier.Checked AndAlso Part IsNot Nothing Then
                Dim PartSupplier As ManufacturingCore.PartSupplier = Part.AddSupplier(CType(cboSupplier.SelectedItem, ManufacturingCore.Supplier))
                ' Other open children learn of the new link, with this form named as the source.
                ManufacturingCore.General.SyncManager_.MiscEvent(Manufacturing.SyncMiscEvent.PartSupplierAdd, PartSupplier, Me)
            End If
        End If

        ' The category and the Part/Category choice stay, so several items can be entered in a
        ' row; the name is cleared even when NewPart returned Nothing.
        txtName.Text = ""
    End Sub
#End Region

#Region "Manufacturing child"
    Public Sub RefreshData() Implements ManufacturingMdiChild.RefreshData
        ' Resets to the root rather than re-reading the main form's category.
        Category = Nothing
        PopulateSuppliers()
    End Sub

    Public Sub SyncPartProperty(ByVal Part As ManufacturingCore.Part, ByVal PartProperty As SyncPartProperty) Implements ManufacturingMdiChild.SyncPartProperty

    End Sub

    Public Sub SyncPartRemove(ByVal Part As ManufacturingCore.Part) Implements ManufacturingMdiChild.SyncPartRemove

    End Sub

    Public Sub SyncAssemblyPartProperty(ByVal AssemblyPart As ManufacturingCore.AssemblyPart, ByVal AssemblyPartProperty As SyncAssemblyPartProperty) Implements ManufacturingMdiChild.SyncAssemblyPartProperty

    End Sub

    Public Function SyncAssemblyPartAdd(ByVal AssemblyPart As ManufacturingCore.AssemblyPart, ByVal DestinationPart As ManufacturingCore.Part, Optional ByVal ReadyMadeNode As System.Windows.Forms.TreeNode = Nothing) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartAdd
        ' Hands back the node it was given, since this form holds no tree.
        Return ReadyMadeNode
    End Function

    Public Function SyncAssemblyPartRemove(ByVal AssemblyPart As ManufacturingCore.AssemblyPart) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartRemove
        Return Nothing
    End Function

    Public Sub SyncMiscEvent(ByVal SyncMiscEvent As SyncMiscEvent, ByVal Data As Object) Implements ManufacturingMdiChild.SyncMiscEvent
        Select Case SyncMiscEvent
            Case Manufacturing.SyncMiscEvent.CategoryRename
                ' Compared by reference, so only a rename of the shown category redraws the label.
                If Data Is _Category Then
                    RefreshCategory()
                End If
            Case Manufacturing.SyncMiscEvent.CurrentCategoryChange
                ' Follows the main form's selection; a Nothing Data shows the root.
                Category = CType(Data, ManufacturingCore.Category)
            Case Manufacturing.SyncMiscEvent.CategoryRemove
                If Data Is _Category Then
                    ' The shown category is gone, so creation falls back to the root.
                    Category = Nothing
                End If
            Case Manufacturing.SyncMiscEvent.CategoryMove
                ' Refreshed on any move, since moving an ancestor also changes the shown path.
                RefreshCategory()
        End Select
    End Sub
#End Region
End Class
