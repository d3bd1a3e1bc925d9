''' <summary>
''' Form whose constructor builds its designer controls, then sets its window icon.
''' </summary>
Public Class frmDSLExport

    Public Sub New(ByVal IL As ImageList)
        InitializeComponent()
        ' GetHicon turns the bitmap resource into an icon handle.
        Me.Icon = System.Drawing.Icon.FromHandle(My.Resources.table_export.GetHicon)
    End Sub

End Class
