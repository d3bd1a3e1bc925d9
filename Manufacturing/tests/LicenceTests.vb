''' <summary>
''' Covers licensing: the hex cipher pair General.Encrypt and General.Decrypt, refusal of a made-up
''' key and the part limit that then applies, the licence dialog's handling of a wrong key, the
''' About box text and the stored server password. Each test runs on the DatabaseTest fixture and
''' drives forms by performing clicks. WithDialogs answers each modal dialog through the given
''' callback, and the tests check the message texts gathered in Messages.
''' </summary>
Public Class LicenceTests
    Inherits DatabaseTest

    <Fact>
    Public Sub EncryptThenDecryptGivesTheTextBackAndTheSameHexEachTime()
        Dim Key As New Encryption.Data("a key")

        Dim Hex As String = General.Encrypt("Some text", Key)

        ' Encrypting the same text with the same key twice gives the same hex, so the output is
        ' deterministic. Another key must give different output.
        Assert.Equal(Hex, General.Encrypt("Some text", Key))
        Assert.NotEqual(Hex, General.Encrypt("Some text", New Encryption.Data("another key")))
        ' The output holds only uppercase hex digits, with no separators.
        Assert.Matches("^[0-9A-F]+$", Hex)
        Assert.Equal("Some text", General.Decrypt(Hex, Key))
    End Sub

    <Fact>
    Public Sub DecryptOfGarbageGivesEmptyText()
        Dim Key As New Encryption.Data("a key")

        ' Decrypt gives an empty string rather than throwing for three inputs: text that isn't
        ' hex, an odd count of digits ("ABC" has three), and text encrypted under another key.
        Assert.Equal("", General.Decrypt("not hex at all", Key))
        Assert.Equal("", General.Decrypt("ABC", Key))
        Assert.Equal("", General.Decrypt(General.Encrypt("Some text", Key), New Encryption.Data("wrong key")))
    End Sub

    <Fact>
    Public Sub AMadeUpKeyIsRefusedAndThePartLimitStays()
        ' License returns False for a key that doesn't fit the name and leaves the program
        ' unlicensed. LicenseKey still returns what was entered, with the dashes removed.
        Assert.False(Licensing.License("Someone", "0123-4567-89AB-CDEF"))
        Assert.False(Licensing.Licensed())
        Assert.Equal("0123456789ABCDEF", Licensing.LicenseKey())

        ' Filling the database to exactly gconstMaxComponentsUnlicensed parts (50, per the message
        ' checked below) makes the next New Part be refused. OK dismisses that message.
        For Index As Integer = 1 To gconstMaxComponentsUnlicensed
            DB.SQLPartInsert("Part " & Index, 0)
        Next
        WithDialogs(Sub() MainForm.tsmiNewPart.PerformClick(), Sub(frm) Click(frm, "OK"))

        Assert.StartsWith("The unlicensed version of this software is limited to a maximum of 50 parts.", Messages.Single())
        ' The count stays at 50, so no part was added past the limit.
        Assert.Equal(50L, Scalar("Select Count(*) From Part"))
    End Sub

    <Fact>
    Public Sub TheLicenseDialogRefusesAWrongKeyAndStaysOpen()
        ' Set only when the licence form comes back after the refusal message, which shows that a
        ' wrong key leaves the form open.
        Dim StillOpen As Boolean = False
        WithDialogs(Sub() MainForm.tsmiLicense.PerformClick(),
                    Sub(frm)
                        If TypeOf frm Is frmLicense Then
                            Dim LicenseForm As frmLicense = frm
                            ' On the first showing no message has appeared yet, so a name and a
                            ' key that don't match are entered and confirmed. When the form shows
                            ' again it is cancelled.
                            If Messages.Count = 0 Then
                                LicenseForm.txtName.Text = "Someone"
                                LicenseForm.txtKey.Text = "FFFF-FFFF-FFFF-FFFF"
                                LicenseForm.btnOK.PerformClick()
                            Else
                                StillOpen = True
                                LicenseForm.btnCancel.PerformClick()
                            End If
                        Else
                            ' Any other dialog here is the refusal message box.
                            Click(frm, "OK")
                        End If
                    End Sub)

        Assert.True(StillOpen)
        Assert.Equal("The license key is not valid for this name.", Messages.Single())
        Assert.False(Licensing.Licensed())
    End Sub

    <Fact>
    Public Sub AboutShowsTheUnlicensedLimit()
        Using frm As New frmAbout
            frm.Show()
            Assert.Equal("Unlicensed: limited to a maximum of 50 parts.", frm.lblLicense.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ServerSettingsComeBackWithThePasswordStoredEncrypted()
        Using frm As New frmDB
            frm.Show()
            frm.optServer.Checked = True
            frm.txtServer.Text = "dbhost"
            frm.txtDatabase.Text = "Stock"
            frm.txtUserID.Text = "clerk"
            frm.txtPwd.Text = "s3cret"
            frm.btnConnect.PerformClick()
        End Using

        ' Connecting saves the server settings, and GetSetting reads them back. The password must
        ' not be stored as it was typed.
        Dim Stored As String = GetSetting("Manufacturing", "Database", "Password")
        Assert.NotEqual("s3cret", Stored)
        ' As DB.DoConnect reads it back for the connection string.
        Assert.Equal("s3cret", General.Decrypt(Stored, New Encryption.Data("YOUR_ENCRYPTION_PASSPHRASE")))
        ' A new dialog loads the saved settings, with the password decrypted back into txtPwd.
        Using frm As New frmDB
            frm.Show()
            Assert.True(frm.optServer.Checked)
            Assert.Equal({"dbhost", "Stock", "clerk", "s3cret"}, {frm.txtServer.Text, frm.txtDatabase.Text, frm.txtUserID.Text, frm.txtPwd.Text})
        End Using
    End Sub
End Class
