' Stand-in for the maker's Daltatia.Common library, which is not available here: only the members
' that SolmeVexFile calls, doing real TripleDES through System.Security.Cryptography.
Imports System.Security.Cryptography
Imports System.Text

Namespace Daltatia.Common.Utilities.Encryption

    ''' <summary>Bytes to encrypt or decrypt, read and written as text or Base64.</summary>
    Public Class Data
        Public Property Bytes As Byte() = New Byte() {}

        Public Sub New()
        End Sub

        Public Sub New(ByVal text As String)
            Bytes = Encoding.UTF8.GetBytes(If(text, ""))
        End Sub

        Public Property Base64 As String
            Get
                Return ToBase64()
            End Get
            Set(ByVal value As String)
                Bytes = Convert.FromBase64String(value)
            End Set
        End Property

        Public Function ToBase64() As String
            Return Convert.ToBase64String(Bytes)
        End Function

        Public Overrides Function ToString() As String
            Return Encoding.UTF8.GetString(Bytes)
        End Function
    End Class

    ''' <summary>Symmetric encryption keyed from the key Data it is handed.</summary>
    Public Class Symmetric
        Public Enum Provider
            TripleDES
        End Enum

        Private ReadOnly _algorithm As SymmetricAlgorithm

        ''' <param name="useDefaultInitializationVector">True: a fixed IV, so that another process
        ''' can decrypt with the key alone.</param>
        Public Sub New(ByVal algorithm As Provider, ByVal useDefaultInitializationVector As Boolean)
            _algorithm = TripleDES.Create()
            If useDefaultInitializationVector Then _algorithm.IV = New Byte(_algorithm.BlockSize \ 8 - 1) {}
        End Sub

        Public Function Encrypt(ByVal plain As Data, ByVal key As Data) As Data
            Return Transform(plain, _algorithm.CreateEncryptor(KeyBytes(key), _algorithm.IV))
        End Function

        Public Function Decrypt(ByVal encrypted As Data, ByVal key As Data) As Data
            Return Transform(encrypted, _algorithm.CreateDecryptor(KeyBytes(key), _algorithm.IV))
        End Function

        ' The key text is fitted to the largest key size the algorithm takes.
        Private Function KeyBytes(ByVal key As Data) As Byte()
            Dim bytes(_algorithm.LegalKeySizes(0).MaxSize \ 8 - 1) As Byte
            Array.Copy(key.Bytes, bytes, Math.Min(key.Bytes.Length, bytes.Length))
            Return bytes
        End Function

        Private Shared Function Transform(ByVal input As Data, ByVal transformer As ICryptoTransform) As Data
            Using transformer
                Return New Data With {.Bytes = transformer.TransformFinalBlock(input.Bytes, 0, input.Bytes.Length)}
            End Using
        End Function
    End Class
End Namespace
