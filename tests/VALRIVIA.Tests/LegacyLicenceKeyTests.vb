Imports VALRIVIA
Imports Xunit

Public Class LegacyLicenceKeyTests
    Private Const TestKey As String = "VALRIVIA-TESTS-LEGACY-KEY"

    Private Shared Function LegacyKey() As String
        Dim items As New Microsoft.VisualBasic.Collection()
        ' "$EQ$" and "$SC$" inside a value come back as "=" and ";" after conversion, so
        ' "A$EQ$B$SC$C" becomes "A=B;C".
        items.Add("Name=A$EQ$B$SC$C")
        items.Add("Seats=5")
        Return LegacyLicenceKey.Encrypt(items, TestKey)
    End Function

    <Fact>
    Public Sub LegacyKey_ConvertsToLicenceFile()
        Dim lic As LicenceFile = New LegacyLicenceKey(LegacyKey(), TestKey).AsLicenceFile()

        Assert.Equal("A=B;C", lic("Name").AsString())
        Assert.Equal(5, lic("Seats").AsInteger())
        ' A converted legacy key reports version 1.5.2 here.
        Assert.Equal("1.5.2", lic.Version)
    End Sub

    <Fact>
    Public Sub LegacyKey_WithAnotherKey_IsNotValid()
        ' The key was encrypted with TestKey but is opened with another key, so valid is False and
        ' AsLicenceFile returns Nothing rather than throwing.
        Dim legacy As New LegacyLicenceKey(LegacyKey(), "ANOTHER-KEY")

        Assert.False(legacy.valid)
        Assert.Null(legacy.AsLicenceFile())
    End Sub

    <Fact>
    Public Sub TryLicenceFileAndLegacyLicenceKey_FallsBackToTheLegacyKey()
        Dim lic As LicenceFile = LegacyLicenceKey.TryLicenceFileAndLegacyLicenceKey(TestKey, LegacyKey())

        Assert.Equal("A=B;C", lic("Name").AsString())
    End Sub
End Class
