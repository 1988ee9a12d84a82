Imports VALRIVIA
Imports Xunit

''' <summary>
''' Licence files made here use the tests' own key; none of them passes IsValid.
''' </summary>
Public Class LicenceFileTests
    Private Const TestKey As String = "VALRIVIA-TESTS-KEY"

    Private Shared Function Generate(configure As Action(Of LicenceFile)) As String
        ' With LockLevels.NONE the file carries a machine or user lock only when the configure
        ' action sets one.
        Dim lf As New LicenceFile(TestKey, LicenceFile.LockLevels.NONE)
        configure(lf)
        ' configure runs before GenerateLicenceFile, so the items, dates and locks it sets are in
        ' the returned contents.
        Return lf.GenerateLicenceFile()
    End Function

    <Fact>
    Public Sub Load_ReadsFeatureItemsAndReservedValues()
        Dim contents As String = Generate(Sub(lf)
                                              lf.Items.Add("Seats", New LicenceFile.ItemObject("5"))
                                              lf.ValidUntil = New Date(2099, 2, 5)
                                          End Sub)

        ' Passing the contents to the constructor loads them with the same key they were generated
        ' with.
        Dim loaded As New LicenceFile(TestKey, contents)

        Assert.True(loaded.IsFileValid())
        Assert.Equal(5, loaded("Seats").AsInteger())
        Assert.Equal(New Date(2099, 2, 5), loaded.ValidUntil.Value)
        Assert.False(String.IsNullOrEmpty(loaded.LicenceGUID))
        ' After loading, LicenceGUID is filled while _KEYHASH does not appear among Items, so the
        ' reserved value is kept apart from the feature items.
        Assert.DoesNotContain("_KEYHASH", loaded.Items.Keys)
    End Sub

    <Fact>
    Public Sub Load_WithAnotherKey_HoldsNoItems()
        Dim contents As String = Generate(Sub(lf) lf.Items.Add("Seats", New LicenceFile.ItemObject("5")))

        ' Loading with a key other than the one used to generate makes IsFileValid fail, and
        ' HasError reports it.
        Dim loaded As New LicenceFile("ANOTHER-KEY", contents)

        Assert.False(loaded.IsFileValid())
        Assert.True(loaded.HasError())
    End Sub

    <Fact>
    Public Sub ValidFromInTheFuture_IsNotActive()
        ' Adding two to the current UTC year keeps ValidFrom in the future on whatever day the
        ' test runs.
        Dim loaded As New LicenceFile(TestKey, Generate(Sub(lf) lf.ValidFrom = New Date(Date.UtcNow.Year + 2, 1, 13)))

        Assert.False(loaded.IsActive())
        Assert.False(loaded.IsValid())
    End Sub

    <Fact>
    Public Sub ValidUntilInThePast_IsExpired()
        Dim loaded As New LicenceFile(TestKey, Generate(Sub(lf) lf.ValidUntil = New Date(2020, 1, 13)))

        Assert.True(loaded.IsExpired())
        Assert.False(loaded.IsValid())
    End Sub

    <Fact>
    Public Sub MachineLock_IsNormalisedAndComparedWithThisMachine()
        Dim probe As New LicenceFile(TestKey)
        ' The machine id is stored in lower case and IsMachineIDValid still accepts it, so the
        ' comparison does not depend on case.
        Dim own As New LicenceFile(TestKey, Generate(Sub(lf) lf.MachineIDLock = probe.MachineID().ToLower()))
        Dim other As New LicenceFile(TestKey, Generate(Sub(lf) lf.MachineIDLock = "ABCDE12345"))

        Assert.True(own.IsMachineIDValid())
        Assert.False(other.IsMachineIDValid())
    End Sub

    <Fact>
    Public Sub UserLockOfAnotherUser_IsRefused()
        ' A user lock that does not match the current user fails IsUserIDValid, and IsValid with
        ' it.
        Dim loaded As New LicenceFile(TestKey, Generate(Sub(lf) lf.UserIDLock = "ABCDE12345"))

        Assert.False(loaded.IsUserIDValid())
        Assert.False(loaded.IsValid())
    End Sub

    <Fact>
    Public Sub Update_CanRunTwice()
        Dim lf As New LicenceFile(TestKey, LicenceFile.LockLevels.NONE)
        lf.Items.Add("Seats", New LicenceFile.ItemObject("5"))

        ' Update is called twice; the second call must leave Contents loadable with the same
        ' items, which the loaded "Seats" value checks.
        lf.Update()
        lf.Update()

        Dim loaded As New LicenceFile(TestKey, lf.Contents)
        Assert.Equal(5, loaded("Seats").AsInteger())
    End Sub
End Class

''' <summary>
''' The licence server's stand-in refuses every licence and request.
''' </summary>
<Collection("StandIns")>
Public Class LicenceServerTests
    Private Const TestKey As String = "VALRIVIA-TESTS-KEY"
    Private ReadOnly _StandIns As StandIns

    ''' <summary>
    ''' xUnit passes the single StandIns fixture of the "StandIns" collection, so every class in
    ''' that collection shares the same running servers.
    ''' </summary>
    Public Sub New(standIns As StandIns)
        _StandIns = standIns
    End Sub

    Private Function PostsTo(page As String) As Integer
        ' The count is read under SyncLock on Received, the collection the LicenceServer fills as
        ' posts arrive.
        SyncLock _StandIns.LicenceServer.Received
            Return _StandIns.LicenceServer.Received.Where(Function(r) r.Key = page).Count()
        End SyncLock
    End Function

    Private Shared Function NewLicence() As LicenceFile
        Dim lf As New LicenceFile(TestKey, LicenceFile.LockLevels.NONE)
        lf.Items.Add("Seats", New LicenceFile.ItemObject("5"))
        ' The licence is generated and then loaded again, so IsValid runs on a loaded file rather
        ' than on the builder.
        Return New LicenceFile(TestKey, lf.GenerateLicenceFile())
    End Function

    <Fact>
    Public Sub IsValid_RefusedByLicenceServer_InvalidatesTheLicence()
        Dim lic As LicenceFile = NewLicence()
        ' Counts are compared with a value taken before the call because the shared servers also
        ' receive posts from other tests in the collection.
        Dim before As Integer = PostsTo("validation.aspx")

        Assert.False(lic.IsValid())
        Assert.True(lic.IsInvalidated())
        Assert.True(PostsTo("validation.aspx") > before)
    End Sub

    <Fact>
    Public Sub ValidateOnline_InvalidatedLicence_IsRefusedWithoutAskingTheServer()
        Dim lic As LicenceFile = NewLicence()
        ' This first call is refused by the server and marks the licence invalidated; the second
        ' call must then refuse without a new post.
        lic.ValidateOnline()
        Dim before As Integer = PostsTo("validation.aspx")

        Assert.False(lic.ValidateOnline())
        Assert.Equal(before, PostsTo("validation.aspx"))
    End Sub

    <Fact>
    Public Sub SendLicenceRequest_IsRejected()
        ' A MACHINE lock level is used for the request.
        Dim lic As New LicenceFile(TestKey, LicenceFile.LockLevels.MACHINE)

        lic.SendLicenceRequest("Test User", "test.user@example.com")

        Assert.Equal(LicenceFile.RequestStatuses.REJECTED, lic.RequestStatus)
    End Sub
End Class
