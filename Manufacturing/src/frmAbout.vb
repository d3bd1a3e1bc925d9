''' <summary>
''' Shows the product name and version and the licence state; OK closes it.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblProduct.Text = My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString
        If Licensed() Then
            lblLicense.Text = "Licensed to: " & LicensedTo()
        Else
            lblLicense.Text = "Unlicensed: limited to a maximum of " & gconstMaxComponentsUnlicensed & " parts."
        End If
    End Sub

End Class
