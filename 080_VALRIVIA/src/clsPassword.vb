#Region " Imports "
Imports System
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports VALRIVIA.WelmeVik
#End Region

Public Class clsPassword
    Public Shared Function Generate(Optional ByVal length As Integer = 8) As String
        ' Generate a new random password.
        Dim rnd As New _
            System.Security.Cryptography.RNGCryptoServiceProvider()
        Const PasswordChars As String = _
            "abcdefghijkmnopqrstuvwxyzABCDEFGHJKLMNOPQRSTUVWXYZ0123456789"
        ' A length of 0 gives an empty array and so an empty string.
        Dim chosen(length - 1) As Char
        Dim num_chars As Integer = PasswordChars.Length
        Dim random_bytes(3) As Byte
        For i As Integer = 0 To length - 1
            rnd.GetBytes(random_bytes)
            ' Four random bytes are read as an unsigned 32-bit value and reduced modulo 60.
            ' For example, 1,000,000 Mod 60 is 40, which picks 'Q'.
            chosen(i) = _
                PasswordChars(CInt(BitConverter.ToUInt32(random_bytes, 0) Mod CUInt(num_chars)))
        Next i
        Return New String(chosen)
    End Function

    Public Shared Function Hash(ByVal password As String) As String
        ' Salt and hash the password.
        Dim salt(15) As Byte
        Dim rng As New _
            System.Security.Cryptography.RNGCryptoServiceProvider()
        rng.GetBytes(salt)
        Return GenerateHash(password, salt)
    End Function

    ' Return True if the password matches.
    Public Shared Function Verify(ByVal password As String, _
        ByVal hash As String) As Boolean
        Try
            ' Recompute the hash for this password.
            Dim hash_bytes() As Byte = Convert.FromBase64String(hash)

            ' Get the salt.
            Dim salt(15) As Byte
            ' The first 16 decoded bytes are the salt that GenerateHash wrote. Text that is
            ' not Base64, or that decodes to fewer than 16 bytes, throws and ends in False.
            Array.Copy(hash_bytes, 0, salt, 0, 16)

            ' See if the value matches.
            If hash = GenerateHash(password, salt) Then Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ' Generate the hash value for this password and salt.
    Private Shared Function GenerateHash(ByVal password As String, _
        ByVal salt() As Byte) As String
        ' Salt and hash the password.
        Const ITERATIONS As Integer = 10000
        ' The stored value is 16 salt bytes followed by 20 derived bytes, 36 in all, which is
        ' 48 Base64 characters with no padding. Changing ITERATIONS, HASH_SIZE or the salt
        ' length makes every existing hash fail Verify.
        Const HASH_SIZE As Integer = 20

        Dim pbkdf2 As New System.Security.Cryptography.Rfc2898DeriveBytes( _
            password, salt, ITERATIONS)
        Dim hash_value() As Byte = pbkdf2.GetBytes(HASH_SIZE)

        ' Assemble the final hashed password.
        Dim hash_bytes(35) As Byte
        Array.Copy(salt, 0, hash_bytes, 0, 16)
        Array.Copy(hash_value, 0, hash_bytes, 16, 20)

        ' Return the hash.
        Return Convert.ToBase64String(hash_bytes)
    End Function
End Class
