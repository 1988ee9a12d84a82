Imports System.IO

Public Class LegacyLicenceKey
    ''' <summary>
    ''' Written as the final _version entry by Encrypt and read back into version by the
    ''' constructor.
    ''' </summary>
    Private Const LicenceKeyVersion As String = "1.5.2"

    ''' <summary>
    ''' One two-element String array (name, value) per decoded entry whose name has no leading
    ''' underscore, kept in key order.
    ''' </summary>
    Private values As New System.Collections.ArrayList
    Private err As String
    Public valid As Boolean = False

    Private licence, version As String

    Sub New(ByVal licencekey As String, ByVal decryptionkey As String, Optional ByVal ispath As Boolean = False)
        ' With ispath the argument is a file path, and the file's whole text becomes the key; a
        ' missing file returns early with valid still False.
        If ispath Then
            If File.Exists(licencekey) = True Then
                Dim sr As New System.IO.StreamReader(licencekey, False)

                licencekey = sr.ReadToEnd
                sr.Close()
            Else
                err = "Licence file does not exist"
                Return
            End If
        End If

        values.Clear()

        ' A decryption failure falls to the outer Catch; valid becomes True only after every entry
        ' has been split without an exception.
        Try
            Dim txt As String = Me.Decrypt(licencekey, decryptionkey)

            Dim s() As String, arr As String()

            Try
                s = txt.Split(";")

                For Each k As String In s
                    arr = k.Split("=")

                    ' Entries are split on ';' and then '=', so a value must carry those
                    ' characters as $SC$ and $EQ$; for example "note=a$EQ$b$SC$c" yields name note
                    ' and value "a=b;c", while "x=1=2" has three parts and is dropped.
                    If arr.Length = 2 Then
                        arr(1) = arr(1).Replace("$EQ$", "=")
                        arr(1) = arr(1).Replace("$SC$", ";")

                        ' Names starting with an underscore are metadata: _version sets version,
                        ' and any other such entry is ignored.
                        If arr(0).StartsWith("_") Then
                            Select Case arr(0)
                                Case "_version"
                                    version = arr(1)
                            End Select
                        Else
                            values.Add(arr)
                        End If
                    End If
                Next

                licence = licencekey
                valid = True
            Catch
                err = "Malformed licence data detected"
            End Try
        Catch
            err = "Invalid licence file"
        End Try
    End Sub

    ''' <summary>
    ''' Each item's ToString text is joined with ';' and "_version=1.5.2" is appended, so items
    ''' should already be name=value text with escapes; the encrypted result is returned as hex
    ''' text.
    ''' </summary>
    Public Shared Function Encrypt(ByVal items As Microsoft.VisualBasic.Collection, ByVal key As String) As String
        Dim crypt As New Symmetric(Symmetric.Provider.TripleDES, True)
        Dim txt As String = "", d As Data

        For i As Integer = 1 To items.Count
            txt &= items(i).ToString & ";"
        Next

        txt &= "_version=" & LicenceKeyVersion

        d = New Data
        d.Text = txt.Trim
        crypt.Key = New Data(key)

        Return crypt.Encrypt(d).Hex
    End Function

    Function AsLicenceFile() As LicenceFile
        If valid = True Then
            ' Any exception while filling the items gives Nothing, the same result as an invalid
            ' key.
            Try
                Dim lf As New LicenceFile("", LicenceFile.LockLevels.NONE)
                lf.Version = version

                For Each kvp() As String In values.ToArray
                    lf.Items.Add(kvp(0).ToString, New LicenceFile.ItemObject(kvp(1)))
                Next

                Return lf
            Catch

            End Try
        End If

        Return Nothing
    End Function

    Shared Function TryLicenceFileAndLegacyLicenceKey(ByVal DecryptionKey As String, ByVal LicenceFileOrKey As String) As LicenceFile
        ' The current format is tried first, and the legacy parse runs only if it fails, reading
        ' the argument as a path when such a file exists; if both fail, the invalid LicenceFile is
        ' returned rather than Nothing.
        Dim lic As New LicenceFile(DecryptionKey, LicenceFileOrKey, LicenceFile.LockLevels.NONE)

        If lic.IsFileValid() = False Then
            Dim oldlic As New LegacyLicenceKey(LicenceFileOrKey, DecryptionKey, System.IO.File.Exists(LicenceFileOrKey))

            If oldlic.valid Then
                lic = oldlic.AsLicenceFile
            End If
        End If

        Return lic
    End Function

    Private Function Decrypt(ByVal data As String, ByVal key As String) As String
        Dim crypt As New Symmetric(Symmetric.Provider.TripleDES, True)
        Dim d As New Data
        d.Hex = data.Trim
        crypt.Key = New Data(key.Trim)

        Return crypt.Decrypt(d).ToString
    End Function
End Class
