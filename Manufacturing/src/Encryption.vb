Imports System.Security.Cryptography
Imports System.Text

Namespace Encryption
    ''' <summary>
    ''' Bytes to encrypt or decrypt, set from text or from hex and read back either way.
    ''' </summary>
    Public Class Data
        Private mbytData As Byte() = New Byte() {}

        Public Sub New()
        End Sub
        Public Sub New(ByVal Text As String)
            mbytData = Encoding.UTF8.GetBytes(Text)
        End Sub
        Friend Sub New(ByVal Bytes As Byte())
            mbytData = Bytes
        End Sub

        Friend ReadOnly Property Bytes() As Byte()
            Get
                Return mbytData
            End Get
        End Property

        ''' <summary>
        ''' Two hex digits a byte; text that is not hex throws.
        ''' </summary>
        Public WriteOnly Property Hex() As String
            Set(ByVal Value As String)
                If Value.Length Mod 2 <> 0 Then Throw New FormatException("Hex text must have an even length.")
                Dim bytData(Value.Length \ 2 - 1) As Byte
                For intIndex As Integer = 0 To bytData.Length - 1
                    bytData(intIndex) = Convert.ToByte(Value.Substring(intIndex * 2, 2), 16)
                Next
                mbytData = bytData
            End Set
        End Property

        Public Function ToHex() As String
            Return BitConverter.ToString(mbytData).Replace("-", "")
        End Function

        Public Overrides Function ToString() As String
            Return Encoding.UTF8.GetString(mbytData)
        End Function
    End Class

    ''' <summary>
    ''' Symmetric encryption. With the default initialisation vector the same data and key always
    ''' give the same result.
    ''' </summary>
    Public Class Symmetric
        Public Enum Provider
            Rijndael
        End Enum

        Private mAlgorithm As SymmetricAlgorithm = New RijndaelManaged()

        Public Sub New(ByVal Provider As Provider, ByVal UseDefaultInitializationVector As Boolean)
            If UseDefaultInitializationVector Then mAlgorithm.IV = New Byte(mAlgorithm.BlockSize \ 8 - 1) {}
        End Sub

        Public Function Encrypt(ByVal Data As Data, ByVal Key As Data) As Data
            Return Transform(Data, Key, True)
        End Function

        Public Function Decrypt(ByVal Data As Data, ByVal Key As Data) As Data
            Return Transform(Data, Key, False)
        End Function

        Private Function Transform(ByVal Data As Data, ByVal Key As Data, ByVal Encrypting As Boolean) As Data
            ' Any key text is turned into a key of a legal size (256 bits).
            Using sha As SHA256 = SHA256.Create()
                mAlgorithm.Key = sha.ComputeHash(Key.Bytes)
            End Using
            Using Transformer As ICryptoTransform = If(Encrypting, mAlgorithm.CreateEncryptor(), mAlgorithm.CreateDecryptor())
                Return New Data(Transformer.TransformFinalBlock(Data.Bytes, 0, Data.Bytes.Length))
            End Using
        End Function
    End Class
End Namespace
