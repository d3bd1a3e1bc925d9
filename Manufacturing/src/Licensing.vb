Module Licensing
    Private mKey As Encryption.Data = New Encryption.Data("LICENSE_KEY_PLACEHOLDER")
    ' Retrieve the licensed name from the registry
    Public Function LicensedTo() As String
        ' GetSetting reads the current Windows user's VB program settings area of the registry, so
        ' a licence is stored per user.
        LicensedTo = GetSetting("Manufacturing", "Licensing", "Name", "")
    End Function
    ' Retrieve the licensed key from the registry
    Public Function LicenseKey() As String
        LicenseKey = GetSetting("Manufacturing", "Licensing", "Key", "")
    End Function
    ' Confirms the license information against the key integrity
    Public Function Licensed() As Boolean
        Dim Name As String

        ' Upper-casing makes the name check case-insensitive.
        Name = UCase(LicensedTo)
        ' The stored key must equal the first 16 hex characters of the encrypted name exactly,
        ' including letter case. An empty name is never licensed.
        If Name <> "" AndAlso Left(Encrypt(Name, mKey), 16) = LicenseKey Then
            Return True
        End If
        Return False
    End Function
    ' Store the given license information and return the result of license registry
    Public Function License(ByVal Name As String, ByVal Key As String) As Boolean
        ' Dashes are stripped so grouped keys are accepted. Both values are saved even when
        ' invalid, and the result is re-checked from the registry.
        Key = Key.Replace("-", "")
        SaveSetting("Manufacturing", "Licensing", "Name", Name)
        SaveSetting("Manufacturing", "Licensing", "Key", Key)

        License = Licensed()
    End Function

    ' Decrypt the string with the given key
    Private Function Decrypt(ByVal hexstream As String, ByVal key As Encryption.Data) As String
        Dim Sym As Encryption.Symmetric
        Dim Dec As Encryption.Data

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
    Private Function Encrypt(ByVal text As String, ByVal key As Encryption.Data) As String
        Dim Sym As Encryption.Symmetric

        Sym = New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True)
        Return Sym.Encrypt(New Encryption.Data(text), key).ToHex()
    End Function
End Module
