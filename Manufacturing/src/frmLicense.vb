''' <summary>
''' Takes a name and a key. OK closes with DialogResult.OK only when Licensing.License accepts
''' them; Cancel or Escape closes with Cancel.
''' </summary>
Public Class frmLicense

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Licensing.License(txtName.Text, txtKey.Text) Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Else
            MsgBox("The license key is not valid for this name.", MsgBoxStyle.Critical)
        End If
    End Sub

End Class
