''' <summary>
''' Enter closes with OK through btnExport; Escape closes with Cancel through btnCancel.
''' </summary>
Public Class frmShoppingListExport

    Public Sub New(ByVal IL As ImageList)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = Icon.FromHandle(My.Resources.table_export.GetHicon)

    End Sub

End Class
