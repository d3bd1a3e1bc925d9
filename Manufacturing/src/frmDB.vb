''' <summary>
''' Lets the user pick and store database connection settings. On load each value is read from the
''' Visual Basic settings store under "Manufacturing", "Database", with defaults where none is
''' saved, and the Connect button writes them all back. The radio buttons enable or disable the
''' matching groups, and the password is kept encrypted with mKey.
''' </summary>
Public Class frmDB
    ''' <summary>
    ''' The same key decrypts the password on load and encrypts it on save, so a saved password can
    ''' only be read back with this key.
    ''' </summary>
    Private mKey As New Encryption.Data("YOUR_ENCRYPTION_PASSPHRASE")

    Private Sub frmDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Path$ = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location)
        ' The backslash is added only when missing, so "C:\App" becomes
        ' "C:\App\Manufacturing.sdf".
        If Strings.Right(Path, 1) <> "\" Then Path &= "\"
        Path &= "Manufacturing.sdf"
        txtFile.Text = GetSetting("Manufacturing", "Database", "Path", Path)
        txtServer.Text = GetSetting("Manufacturing", "Database", "Server", "localhost\SQLEXPRESS")
        txtDatabase.Text = GetSetting("Manufacturing", "Database", "Database", "Manufacturing")
        txtUserID.Text = GetSetting("Manufacturing", "Database", "UserID", "")
        txtPwd.Text = Decrypt(GetSetting("Manufacturing", "Database", "Password", ""), mKey)
        Dim trust$ = GetSetting("Manufacturing", "Database", "Trusted_Connection", "no")
        ' Any stored value other than exactly "yes" selects user ID and password.
        If trust = "yes" Then
            optWinCred.Checked = True
        Else
            optUserIDPwd.Checked = True
        End If
        Dim dbtype$ = GetSetting("Manufacturing", "Database", "Type", "SQL Server CE")
        ' Only the exact text "SQL Server" picks the server; the default or any other value means
        ' a CE file.
        If dbtype = "SQL Server" Then
            optServer.Checked = True
        Else
            optFile.Checked = True
        End If
    End Sub

    Private Sub optFileServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFile.CheckedChanged
        ' Only optFile's change is handled, and the file and server groups are always set to
        ' opposite states from it.
        grpFile.Enabled = optFile.Checked
        grpServer.Enabled = Not optFile.Checked
    End Sub

    Private Sub optUserIDPwd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUserIDPwd.CheckedChanged
        grpUserIDPwd.Enabled = optUserIDPwd.Checked
    End Sub

    Private Sub btnFileBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileBrowse.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "SQL Server CE Databases (*.sdf)|*.sdf"
        dlg.Title = "Open Database"
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtFile.Text = dlg.FileName
        End If
    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        ' These strings must match the ones frmDB_Load compares against, or the saved choice
        ' reloads as the default.
        SaveSetting("Manufacturing", "Database", "Type", CStr(IIf(optFile.Checked, "SQL Server CE", "SQL Server")))
        SaveSetting("Manufacturing", "Database", "Path", txtFile.Text)
        SaveSetting("Manufacturing", "Database", "Server", txtServer.Text)
        SaveSetting("Manufacturing", "Database", "Database", txtDatabase.Text)
        SaveSetting("Manufacturing", "Database", "UserID", txtUserID.Text)
        SaveSetting("Manufacturing", "Database", "Password", Encrypt(txtPwd.Text, mKey))
        SaveSetting("Manufacturing", "Database", "Trusted_Connection", CStr(IIf(optWinCred.Checked, "yes", "no")))
    End Sub

End Class
