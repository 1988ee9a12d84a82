Imports System.Security.Cryptography

''' <summary>
''' Symmetric encryption of Data, used by LegacyLicenceKey (TripleDES, hex text).
''' </summary>
Public Class Symmetric

    Public Enum Provider
        TripleDES
    End Enum

    Private ReadOnly _Crypto As SymmetricAlgorithm
    Private _Key As Data

    ''' <summary>
    ''' With useDefaultInitializationVector the IV is all zero bytes, so any instance with the same
    ''' key decrypts; otherwise the provider's random IV stays and only this instance can decrypt.
    ''' </summary>
    Public Sub New(ByVal provider As Provider, ByVal useDefaultInitializationVector As Boolean)
        Select Case provider
            Case Provider.TripleDES
                _Crypto = New TripleDESCryptoServiceProvider()
        End Select

        If useDefaultInitializationVector Then _Crypto.IV = New Byte(_Crypto.BlockSize \ 8 - 1) {}
    End Sub

    ''' <summary>
    ''' The key of any length: the algorithm's key is the SHA-256 of its bytes, cut to the largest
    ''' key size the algorithm takes.
    ''' </summary>
    Public Property Key As Data
        Get
            Return _Key
        End Get
        Set(value As Data)
            _Key = value
            Using sha As New SHA256Managed()
                Dim k(_Crypto.LegalKeySizes(0).MaxSize \ 8 - 1) As Byte
                Array.Copy(sha.ComputeHash(value.Bytes), k, k.Length)
                _Crypto.Key = k
            End Using
        End Set
    End Property

    Public Function Encrypt(ByVal d As Data) As Data
        Using t As ICryptoTransform = _Crypto.CreateEncryptor()
            Return New Data With {.Bytes = t.TransformFinalBlock(d.Bytes, 0, d.Bytes.Length)}
        End Using
    End Function

    Public Function Decrypt(ByVal d As Data) As Data
        Using t As ICryptoTransform = _Crypto.CreateDecryptor()
            Return New Data With {.Bytes = t.TransformFinalBlock(d.Bytes, 0, d.Bytes.Length)}
        End Using
    End Function
End Class
