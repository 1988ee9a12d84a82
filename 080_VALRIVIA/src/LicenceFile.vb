Imports System.ComponentModel
Imports System.Configuration
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Holds one licence as a set of named string items, kept both as parsed fields and as encrypted
''' text. Loading decrypts the text to XML and moves the reserved "_" items into fields, and
''' GenerateLicenceFile writes those fields back as reserved items before encrypting. The same class
''' also builds request licences, encrypted with their own keys, and sends them to the licence
''' server. After every load it asks each open form to refresh its permissions.
''' </summary>
Public Class LicenceFile

#Region "Enums"

    ''' <summary>
    ''' Selects which local ID is put into LockId of requests sent to the server; NONE leaves LockId
    ''' empty.
    ''' </summary>
    Public Enum LockLevels
        MACHINE
        USER
        UNIQUE
        NONE
    End Enum

    ''' <summary>
    ''' Outcome of the distribution calls: NONE at the start of a request, FAILED on any exception,
    ''' and the rest taken from the server's reply text.
    ''' </summary>
    Public Enum RequestStatuses
        NONE
        PENDING
        REJECTED
        RETRIEVED
        DISABLED
        FAILED
        NOTFOUND
    End Enum

#End Region

#Region "Constants"

    ''' <summary>
    ''' Written as _VERSION when a licence has none, and sent as __VERSION in validation requests.
    ''' </summary>
    Private Const LicenceFileVersion As String = "9.15"

    ' The licence server's address comes from setting LF_ServerURL (default http://licencing.vendor.example/).
    Private ReadOnly Property LicenceServer As String
        Get
            ' A non-empty value in the settings object passed to the constructor wins; otherwise
            ' the application's own settings are read. The chosen value must be an absolute URI,
            ' or the Uri constructors below throw.
            If SettingExists("LF_ServerURL") AndAlso Not String.IsNullOrEmpty(_Settings("LF_ServerURL")) Then Return _Settings("LF_ServerURL")
            Return My.Settings.LF_ServerURL
        End Get
    End Property

    Private ReadOnly Property LicenceValidationServer As String
        Get
            ' Relative resolution replaces the base's last path segment unless the base ends in
            ' "/". A base path "/a/b" gives "/a/validation.aspx", and "/a/b/" gives
            ' "/a/b/validation.aspx". The two endpoints below resolve the same way.
            Return New Uri(New Uri(LicenceServer), "validation.aspx").ToString()
        End Get
    End Property

    Private ReadOnly Property LicenceDistributionServer As String
        Get
            Return New Uri(New Uri(LicenceServer), "distribution.aspx").ToString()
        End Get
    End Property

    Private ReadOnly Property LicenceChangesServer As String
        Get
            Return New Uri(New Uri(LicenceServer), "changes.aspx").ToString()
        End Get
    End Property

    ''' <summary>
    ''' Compared with the host of each validation response, to notice when the reply came from
    ''' another host.
    ''' </summary>
    Private ReadOnly Property LSHostname As String
        Get
            Return New Uri(LicenceServer).Host
        End Get
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Decrypts and encrypts this licence, is hashed into KeyHash and is mixed into UniqueID, so
    ''' changing it changes all three.
    ''' </summary>
    Private ReadOnly _Key As String = String.Empty

    Public ReadOnly _LockLevel As LockLevels = LockLevels.NONE

    ''' <summary>
    ''' Settings store for the licence text (LF_Licence), the server address and the invalidated
    ''' list; SettingExists guards every access.
    ''' </summary>
    Private ReadOnly _Settings As System.Configuration.ApplicationSettingsBase = Nothing

    ''' <summary>
    ''' SHA-1 of the key in hex (40 characters) unless the file supplies one; it is sent in every
    ''' request and is part of ValidationHash.
    ''' </summary>
    Public KeyHash As String = String.Empty
    Public Contents As String = String.Empty
    Public XMLContents As String = String.Empty
    ''' <summary>
    ''' After a load this holds only non-reserved items; keys starting with "_" are moved into the
    ''' fields below and removed.
    ''' </summary>
    Public Items As New Dictionary(Of String, ItemObject)

    Public Version As String = String.Empty

    Public ProfileGUID As String = String.Empty
    Public LicenceGUID As String = String.Empty

    Public GeneratedDate As Date = Date.MinValue

    Public ServerValidation As Boolean = False
    Public ServerValidationRequired As Boolean = False

    ''' <summary>
    ''' Nullable, so an absent bound means no limit; see IsActive and IsExpired.
    ''' </summary>
    Public ValidFrom As Date? = Nothing
    Public ValidUntil As Date? = Nothing

    Public UniqueIDLock As String = String.Empty
    Public MachineIDLock As String = String.Empty

    Public LockId As String = String.Empty
    Public Identity As String = String.Empty

    Public UserIDLock As String = String.Empty

    Public FilePath As String = String.Empty
    Public LoadedFromFile As Boolean = False

    Public FileContainsItems As Boolean = False

    Public RequestKey As String = String.Empty

    ''' <summary>
    ''' After a load the values are ItemObject instances, but GenerateLicenceFile expects
    ''' AdditionalInfoControl values.
    ''' </summary>
    Public AdditionalInfo As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

    Public RequestStatus As RequestStatuses = RequestStatuses.NONE

    ''' <summary>
    ''' Has three states: False initially, Nothing after Reset meaning not yet decided, and True or
    ''' False once ValidateOnline has settled. ValidateOnline tests for Nothing before falling back
    ''' to a local check.
    ''' </summary>
    Private OnlineValidationResult As Boolean? = False
    Private FailedToValidateOnline As Boolean = False

    ''' <summary>
    ''' Set by failing operations and not cleared by Reset, so HasError reports any error since the
    ''' caller last cleared it.
    ''' </summary>
    Public LastError As String = String.Empty

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Without a lock level the instance keeps NONE, so its requests carry no LockId.
    ''' </summary>
    Public Sub New(DecryptionKey As String)
        _Key = DecryptionKey
        _Settings = My.Settings
    End Sub

    Public Sub New(DecryptionKey As String, LicenceFile As String)
        _Key = DecryptionKey
        _Settings = My.Settings
        ' An empty value or Nothing skips loading. Anything else goes through LoadLicenceFile,
        ' which also refreshes the open forms' permissions.
        If Not String.IsNullOrEmpty(LicenceFile) Then LoadLicenceFile(LicenceFile)
    End Sub

    Public Sub New(DecryptionKey As String, LockLevel As LockLevels)
        _Key = DecryptionKey
        _LockLevel = LockLevel
        _Settings = My.Settings
    End Sub

    Public Sub New(DecryptionKey As String, LicenceFile As String, LockLevel As LockLevels)
        _Key = DecryptionKey
        _LockLevel = LockLevel
        _Settings = My.Settings
        If Not String.IsNullOrEmpty(LicenceFile) Then LoadLicenceFile(LicenceFile)
    End Sub

    ''' <summary>
    ''' This constructor is only to be used if a VALRIVIA.LicenceFile object is required to be within a class that implements System.ComponentModel.INotifyPropertyChanged
    ''' </summary>
    ''' <param name="DecryptionKey">The decryption key to use</param>
    ''' <param name="Settings">The System.Configuration.ApplicationSettingsBase object to use. This must be obtained within a class that implements System.ComponentModel.INotifyPropertyChanged. If you are unsure what you are doing then just use the other constructor and pass all additional values (including Nothing for unused values) - e.g. objectName = New LicenceFile(key, Nothing, LockLevel.NONE)</param>
    ''' <param name="LockLevel">The lock level to use</param>
    Public Sub New(DecryptionKey As String, Settings As System.Configuration.ApplicationSettingsBase, LockLevel As LockLevels)
        _Key = DecryptionKey
        _LockLevel = LockLevel
        ' Passing Nothing falls back to the application's settings, as the other constructors do.
        If Settings Is Nothing Then
            _Settings = My.Settings
        Else
            _Settings = Settings
        End If
    End Sub

#End Region

#Region "Reset"

    ''' <summary>
    ''' Clears every loaded field so a new load starts clean. LockId, Identity, AdditionalInfo and
    ''' LastError are not touched here.
    ''' </summary>
    Public Sub Reset()
        KeyHash = String.Empty
        Contents = String.Empty
        XMLContents = String.Empty
        Items.Clear()
        Version = String.Empty
        ProfileGUID = String.Empty
        LicenceGUID = String.Empty
        GeneratedDate = Date.MinValue
        ServerValidation = False
        ServerValidationRequired = False
        ValidFrom = Nothing
        ValidUntil = Nothing
        UniqueIDLock = String.Empty
        MachineIDLock = String.Empty
        UserIDLock = String.Empty
        FilePath = String.Empty
        LoadedFromFile = False
        FileContainsItems = False
        RequestKey = String.Empty
        RequestStatus = RequestStatuses.NONE
        ' Nothing, not False, marks the online result as undecided for ValidateOnline.
        OnlineValidationResult = Nothing
        FailedToValidateOnline = False
    End Sub

#End Region

#Region "Load"

    ''' <summary>
    ''' Accepts either a path or the encrypted text itself. Any failure while reading, decrypting or
    ''' parsing is caught: LastError gets the message and Items ends empty. FileContainsItems stays
    ''' False, and Contents and XMLContents keep whatever was read before the failure.
    ''' </summary>
    Public Function LoadLicenceFile(LicenceFile As String) As Boolean

        Reset()

        Try

            ' Text longer than 1000 characters is taken as licence contents without probing the
            ' file system. For example, a 1,500-character encrypted string is used directly, while
            ' a short path to an existing file is read from disk and remembered in FilePath.
            If LicenceFile.Length > 1000 Then
                Contents = LicenceFile
                LoadedFromFile = False
                FilePath = String.Empty
            Else
                If File.Exists(LicenceFile) Then
                    ' False turns off byte-order-mark detection, so the file is read with the
                    ' reader's default UTF-8 encoding.
                    Using sr As New StreamReader(LicenceFile, False)
                        Contents = sr.ReadToEnd()
                    End Using
                    LoadedFromFile = True
                    FilePath = LicenceFile
                Else
                    ' A short string that names no existing file is still tried as encrypted text.
                    ' If it is not valid Base64, Decrypt throws and the Catch below handles it.
                    Contents = LicenceFile
                    LoadedFromFile = False
                    FilePath = String.Empty
                End If
            End If

            ' A wrong key or damaged text makes Decrypt throw, which ends in the Catch with empty
            ' Items.
            XMLContents = Decrypt(Contents, _Key)

            ' XMLToItems returns Nothing for empty XML. The ContainsKey call below then throws,
            ' and the Catch replaces Items with an empty dictionary.
            Items = XMLToItems(XMLContents)
            FileContainsItems = Items IsNot Nothing AndAlso Items.Count > 0

            If Items.ContainsKey("_KEYHASH") Then KeyHash = Items("_KEYHASH").AsString("")
            If Items.ContainsKey("_VERSION") Then Version = Items("_VERSION").AsString("")
            If Items.ContainsKey("_PROFILE") Then ProfileGUID = Items("_PROFILE").AsString("")
            If Items.ContainsKey("_GUID") Then LicenceGUID = Items("_GUID").AsString("")
            If Items.ContainsKey("_DATE") Then GeneratedDate = Items("_DATE").AsDate(Date.MinValue)

            If Items.ContainsKey("_SERVERVALIDATION") Then ServerValidation = Items("_SERVERVALIDATION").AsBoolean(False)
            If Items.ContainsKey("_SERVERVALIDATIONREQUIRED") Then ServerValidationRequired = Items("_SERVERVALIDATIONREQUIRED").AsBoolean(False)

            ' AsDate returns Date.MinValue for unreadable text. An unreadable _VALIDFROM therefore
            ' lets IsActive pass, while an unreadable _VALIDUNTIL makes IsExpired True.
            If Items.ContainsKey("_VALIDFROM") Then ValidFrom = Items("_VALIDFROM").AsDate(Date.MinValue)
            If Items.ContainsKey("_VALIDUNTIL") Then ValidUntil = Items("_VALIDUNTIL").AsDate(Date.MinValue)

            If Items.ContainsKey("_UNIQUEID") Then UniqueIDLock = Items("_UNIQUEID").AsString("")
            If Items.ContainsKey("_MACHINEID") Then MachineIDLock = Items("_MACHINEID").AsString("")

            If Items.ContainsKey("_LOCKID") Then LockId = Items("_LOCKID").AsString("")
            ' This key begins with two underscores, like the request-only "__" items, and is still
            ' removed below because it starts with "_".
            If Items.ContainsKey("__IDENTITY") Then Identity = Items("__IDENTITY").AsString("")

            If Items.ContainsKey("_USERID") Then UserIDLock = Items("_USERID").AsString("")

            Dim ai As New Dictionary(Of String, Object)
            For Each i As KeyValuePair(Of String, ItemObject) In Items
                ' {ADDITIONAL} items also stay in Items, because they do not start with "_".
                If i.Key.StartsWith("{ADDITIONAL}") Then ai.Add(i.Key, i.Value)
            Next
            AdditionalInfo = ai

            'remove all elements starting with "_"
            For Each s As String In Items.Keys.Reverse
                ' Enumerable.Reverse buffers the keys first, so removing from Items inside the
                ' loop does not disturb the enumeration. Iterating Items.Keys directly while
                ' removing would throw.
                If s.StartsWith("_") Then Items.Remove(s)
            Next

        Catch ex As Exception
            LastError = ex.Message
            ' A fresh empty dictionary, so callers never see Nothing or a partly filled set.
            Items = New Dictionary(Of String, ItemObject)
        End Try

        ' Runs after the Try, so even a failed load normalises the lock IDs, which are empty by
        ' then.
        UniqueIDLock = FixIncorrectIDs(UniqueIDLock)
        MachineIDLock = FixIncorrectIDs(MachineIDLock)
        UserIDLock = FixIncorrectIDs(UserIDLock)

        ' Forms get ResetInitialPermissions only for licences read from disk. Every load,
        ' including one from settings text or a server reply, then triggers ResetPermissions.
        If LoadedFromFile Then ResetInitialPermissions()
        ResetPermissions()

    End Function

#End Region

#Region "Generate Licence File"

    ''' <summary>
    ''' Returns the contents of this licence file encrypted and converted to string
    ''' </summary>
    ''' <returns>The contents of this licence file encrypted and converted to string</returns>
    Public Function GenerateLicenceFile() As String

        ' A fixed culture keeps the written dates in the same day/month order that AsDate reads
        ' first, whatever the machine's culture.
        Dim culture As New Globalization.CultureInfo("en-GB")

        ' Brings hand-entered IDs into the form the local ID functions produce before they are
        ' stored.
        UniqueIDLock = FixIncorrectIDs(uniqueidlock)
        MachineIDLock = FixIncorrectIDs(machineidlock)
        UserIDLock = FixIncorrectIDs(useridlock)

        AdditionalInfo = AdditionalInfo

        ' Fills only the missing header fields, so a loaded licence keeps its hash, version,
        ' profile, GUID and date. A new licence gets a fresh random GUID here.
        If String.IsNullOrEmpty(KeyHash) Then KeyHash = HashWithSHA1(_Key, True)
        If String.IsNullOrEmpty(Version) Then Version = LicenceFileVersion
        If String.IsNullOrEmpty(ProfileGUID) Then ProfileGUID = Guid.Empty.ToString()
        If String.IsNullOrEmpty(LicenceGUID) Then LicenceGUID = Guid.NewGuid().ToString()
        ' Round-tripping the UTC time through en-GB text drops fractions of a second, matching
        ' what the file can hold.
        If GeneratedDate = Date.MinValue Then GeneratedDate = Date.Parse(Date.UtcNow.ToString(culture), culture)

        ' A previous run left its reserved items in Items: drop them, so they are added once.
        For Each s As String In {"_KEYHASH", "_VERSION", "_PROFILE", "_GUID", "_DATE", "_SERVERVALIDATION", "_SERVERVALIDATIONREQUIRED", "_VALIDFROM", "_VALIDUNTIL", "_UNIQUEID", "_MACHINEID", "_USERID", "__IDENTITY", "_LOCKID"}
            Items.Remove(s)
        Next

        Items.Add("_KEYHASH", New ItemObject(KeyHash))
        Items.Add("_VERSION", New ItemObject(Version))
        Items.Add("_PROFILE", New ItemObject(ProfileGUID))
        Items.Add("_GUID", New ItemObject(LicenceGUID))
        Items.Add("_DATE", New ItemObject(GeneratedDate.ToString(culture.DateTimeFormat)))

        ' Flags and empty IDs are written only when set. On load an absent key leaves the default
        ' False or empty value, so both forms read back the same.
        If ServerValidation Then Items.Add("_SERVERVALIDATION", New ItemObject(ServerValidation))

        If ServerValidationRequired Then Items.Add("_SERVERVALIDATIONREQUIRED", New ItemObject(ServerValidationRequired))

        If ValidFrom.HasValue Then Items.Add("_VALIDFROM", New ItemObject(ValidFrom.Value.ToString(culture.DateTimeFormat)))
        If ValidUntil.HasValue Then Items.Add("_VALIDUNTIL", New ItemObject(ValidUntil.Value.ToString(culture.DateTimeFormat)))

        If UniqueIDLock <> String.Empty Then Items.Add("_UNIQUEID", New ItemObject(UniqueIDLock))
        If MachineIDLock <> String.Empty Then Items.Add("_MACHINEID", New ItemObject(MachineIDLock))

        If UserIDLock <> String.Empty Then Items.Add("_USERID", New ItemObject(UserIDLock))

        If Identity <> String.Empty Then Items.Add("__IDENTITY", New ItemObject(Identity))

        If LockId <> String.Empty Then Items.Add("_LOCKID", New ItemObject(LockId))
        If AdditionalInfo IsNot Nothing Then
            For Each KVP As KeyValuePair(Of String, Object) In AdditionalInfo
                ' Each value is cast to AdditionalInfoControl for its display text, which becomes
                ' part of the key. A value of another type casts to Nothing, and reading
                ' DispayText then throws. Items.Add also throws if such a key is already present.
                Items.Add("{ADDITIONAL}" & KVP.Key & "," & TryCast(KVP.Value, AdditionalInfoControl).DispayText, New ItemObject(KVP.Value))
            Next
        End If

        ' Items, reserved entries included, are serialized to XML, encrypted with this instance's
        ' key and returned as Base64 text. Items keeps the reserved entries afterwards.
        Return Encrypt(ItemsToXML(Items), _Key)

    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Re-encrypts the current fields into Contents so the object matches what would be saved.
    ''' Unlike a load, Items keeps its reserved "_" entries and the licence counts as not read from
    ''' a file, so only ResetPermissions runs.
    ''' </summary>
    Public Sub Update()
        Contents = GenerateLicenceFile()
        LoadedFromFile = False
        FilePath = String.Empty
        XMLContents = Decrypt(Contents, _Key)
        ResetPermissions()
    End Sub

#End Region

#Region "SaveToSettings"

    ''' <summary>
    ''' Writes Contents to LF_Licence only when that setting exists. Without skipValidation, IsValid
    ''' is evaluated even when EvenIfInvalid is True, because Or does not short-circuit, so the
    ''' online check runs on such a save. CheckForLicenceChanges passes skipValidation True, which
    ''' keeps its save from starting another validation round.
    ''' </summary>
    Public Sub SaveToSettings(Optional EvenIfInvalid As Boolean = False, Optional skipValidation As Boolean = False)
        If Not skipValidation Then
            If (IsValid() Or EvenIfInvalid) AndAlso SettingExists("LF_Licence") Then
                _Settings("LF_Licence") = Contents
                _Settings.Save()
            End If
        Else
            If SettingExists("LF_Licence") Then
                _Settings("LF_Licence") = Contents
                _Settings.Save()
            End If
        End If
    End Sub

#End Region

#Region "LoadFromSettings"

    ''' <summary>
    ''' Returns False without touching the current state when the setting is missing; otherwise the
    ''' stored text replaces the loaded licence.
    ''' </summary>
    Public Function LoadFromSettings() As Boolean
        If SettingExists("LF_Licence") Then
            Return LoadLicenceFile(CStr(_Settings("LF_Licence")))
        Else
            Return False
        End If

    End Function

#End Region

#Region "RemoveFromSettings"

    Public Sub RemoveFromSettings()
        If SettingExists("LF_Licence") Then
            ' Stores an empty string rather than removing the setting. A later LoadFromSettings
            ' then loads empty text, which ends in the load's Catch with an empty licence.
            _Settings("LF_Licence") = String.Empty
            _Settings.Save()
        End If
    End Sub

#End Region

#Region "Update Permissions on open forms"

    ''' <summary>
    ''' Uses reflection to call a public parameterless method named ResetPermissions on each open
    ''' form that declares one, so forms need no shared interface. A form with several overloads of
    ''' that name makes GetMethod throw AmbiguousMatchException, which is not caught here.
    ''' </summary>
    Public Sub ResetPermissions()

        Dim md As MethodInfo

        For Each f As Form In Application.OpenForms
            md = f.[GetType]().GetMethod("ResetPermissions")
            If md IsNot Nothing Then md.Invoke(f, Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Makes the same reflective call for ResetInitialPermissions; LoadLicenceFile calls it before
    ''' ResetPermissions.
    ''' </summary>
    Public Sub ResetInitialPermissions()

        Dim md As MethodInfo

        For Each f As Form In Application.OpenForms
            md = f.[GetType]().GetMethod("ResetInitialPermissions")
            If md IsNot Nothing Then md.Invoke(f, Nothing)
        Next

    End Sub

#End Region

#Region "SettingsExist"

    ''' <summary>
    ''' Indexing a settings object with an unknown name throws, and that is caught here. A setting
    ''' that exists but holds Nothing also counts as missing.
    ''' </summary>
    Private Function SettingExists(Name As String) As Boolean
        Try
            If _Settings(Name) IsNot Nothing Then Return True
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function

#End Region

#Region "Validate Application"

    ''' <summary>
    ''' Gives a licence with no hash or GUID both values, so a validation request can be built even
    ''' before any licence is loaded. The new GUID is kept on the instance, so repeated calls reuse
    ''' it.
    ''' </summary>
    Public Function ValidateApplication() As Boolean
        If String.IsNullOrEmpty(KeyHash) Then KeyHash = HashWithSHA1(_Key, True)
        If String.IsNullOrEmpty(LicenceGUID) Then LicenceGUID = Guid.NewGuid().ToString()
        Return ValidateOnline()
    End Function

#End Region

#Region "IsXXXX"

    ''' <summary>
    ''' True for any non-blank Contents, even text that failed to decrypt; IsFileValid tells those
    ''' apart.
    ''' </summary>
    Public Function IsLoaded() As Boolean
        Return Not String.IsNullOrEmpty(Contents.Trim())
    End Function

    Public Function IsFileValid() As Boolean
        Return FileContainsItems
    End Function

    Public Function IsValid(Optional licCon As String = Nothing) As Boolean
        ' AndAlso stops at the first failing check. The online validation, the only check that
        ' touches the network, runs last and only when all local checks pass.
        If IsLoaded() AndAlso IsActive() AndAlso Not IsExpired() AndAlso IsMachineIDValid() AndAlso IsUserIDValid() AndAlso IsUniqueIDValid() AndAlso IsValidatedOnline(licCon) Then
            Return True
        End If

        Return False
    End Function

    Public Function IsActive() As Boolean

        If Not ValidFrom.HasValue Then Return True

        Dim culture As New Globalization.CultureInfo("en-GB")
        ' Despite its name this holds the current UTC time, round-tripped through en-GB text to
        ' whole seconds; ValidFrom is compared against it directly.
        Dim localTime As Date = Date.Parse(Date.UtcNow.ToString(culture), culture)

        ' A ValidFrom equal to the current second counts as active.
        Return (ValidFrom.Value <= localTime)

    End Function

    Public Function IsExpired() As Boolean

        If Not ValidUntil.HasValue Then Return False

        Dim culture As New Globalization.CultureInfo("en-GB")
        Dim localTime As Date = Date.Parse(Date.UtcNow.ToString(culture), culture)

        ' A ValidUntil equal to now already counts as expired, so a licence valid until 12:00:00
        ' stops at 12:00:00 exactly.
        Return (ValidUntil.Value <= localTime)

    End Function

    Public Function IsMachineIDValid() As Boolean

        ' An empty lock means not locked. Otherwise the stored ID must equal MachineID exactly;
        ' both are upper case, since the lock went through FixIncorrectIDs and the ID is
        ' upper-case hex.
        If MachineIDLock = String.Empty Then
            Return True
        ElseIf MachineIDLock = MachineID() Then
            Return True
        End If

        Return False

    End Function

    Public Function IsUserIDValid() As Boolean

        ' Same rule as the machine lock, checked against UserID.
        If UserIDLock = String.Empty Then
            Return True
        ElseIf UserIDLock = UserID() Then
            Return True
        End If

        Return False

    End Function

    Public Function IsUniqueIDValid() As Boolean

        ' Same rule, checked against UniqueID, which also depends on the decryption key.
        If UniqueIDLock = String.Empty Then
            Return True
        ElseIf UniqueIDLock = UniqueID() Then
            Return True
        End If

        Return False

    End Function

#End Region

#Region "HasError"
    ''' <summary>
    ''' Returns whether there is an error in the last action performed (such as sending or retrieving a licence file request)
    ''' </summary>
    ''' <returns>Returns whether there is an error</returns>
    Public Function HasError() As Boolean
        ' Reflects LastError only, which nothing here clears after a success.
        If String.IsNullOrEmpty(LastError) Then Return False Else Return True
    End Function
#End Region

#Region "IsValidated"

    ''' <summary>
    ''' Each call performs a full ValidateOnline round, network requests included.
    ''' </summary>
    Public Function IsValidatedOnline(Optional licCon As String = Nothing) As Boolean
        If ValidateOnline() Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reports whether the last ValidateOnline hit an error or a retry, as opposed to a server
    ''' rejection.
    ''' </summary>
    Public Function FailedToValidatedOnline() As Boolean
        Return FailedToValidateOnline
    End Function

#End Region

#Region "Invalidation"

    ''' <summary>
    ''' Looks for this licence's GUID in the LF_Invalidated setting. For a listed GUID,
    ''' ValidateOnline returns False at once without contacting the server.
    ''' </summary>
    Public Function IsInvalidated() As Boolean
        If SettingExists("LF_Invalidated") AndAlso _Settings("LF_Invalidated").Contains(LicenceGUID) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Called when the server answers "failed to validate". The GUID is added to the stored list
    ''' and saved, so the rejection persists across runs.
    ''' </summary>
    Private Sub AddToInvalidated()
        If SettingExists("LF_Invalidated") Then
            Dim lic As Object = _Settings("LF_Invalidated")
            lic.Add(LicenceGUID)
            _Settings("LF_Invalidated") = lic
            _Settings.Save()
        End If
    End Sub

#End Region

#Region "CheckForLicenceChanges"

    ''' <summary>
    ''' Posts a request built like ValidateOnline's to the changes endpoint. Header fields come from
    ''' the request licence passed in, while the items and locks come from this instance. A
    ''' non-empty reply is loaded as this instance's new licence and saved without re-validation.
    ''' </summary>
    Private Sub CheckForLicenceChanges(lf As LicenceFile)

        Dim wrReq As WebRequest = WebRequest.Create(LicenceChangesServer)

        Dim lrp As New LicenceFile("YOUR-VALIDATION-REQUEST-KEY", _LockLevel) With {.KeyHash = lf.KeyHash, .Version = lf.Version, .ProfileGUID = lf.ProfileGUID, .LicenceGUID = lf.LicenceGUID, .GeneratedDate = lf.GeneratedDate}

        For Each k As String In Items.Keys
            ' Only values of at most 50 characters are copied, so long items such as images or
            ' binary data stay out of the request.
            If Items(k).AsString("").Length <= 50 Then lrp.Items.Add(k, Items(k))
        Next

        Dim culture As New Globalization.CultureInfo("en-GB")

        ' The "__KEY_" items carry the locks stored in the licence. The "__" items below carry
        ' this computer's current IDs.
        If Not String.IsNullOrEmpty(UniqueIDLock) Then lrp.Items.Add("__KEY_UNIQUEID", New ItemObject(UniqueIDLock))
        If Not String.IsNullOrEmpty(MachineIDLock) Then lrp.Items.Add("__KEY_MACHINEID", New ItemObject(MachineIDLock))

        If Not String.IsNullOrEmpty(UserIDLock) Then lrp.Items.Add("__KEY_USERID", New ItemObject(UserIDLock))

        If ValidFrom.HasValue Then lrp.Items.Add("__KEY_VALIDFROM", New ItemObject(ValidFrom.Value.ToString(culture.DateTimeFormat)))
        If ValidUntil.HasValue Then lrp.Items.Add("__KEY_VALIDUNTIL", New ItemObject(ValidUntil.Value.ToString(culture.DateTimeFormat)))

        lrp.Items.Add("__APPLICATIONNAME", New ItemObject(My.Application.Info.AssemblyName.Trim()))
        lrp.Items.Add("__APPLICATIONVERSION", New ItemObject(My.Application.Info.Version.ToString.Trim()))
        lrp.Items.Add("__OSNAME", New ItemObject(My.Computer.Info.OSFullName.Trim()))
        lrp.Items.Add("__OSVERSION", New ItemObject(My.Computer.Info.OSVersion.Trim()))

        lrp.Items.Add("__UNIQUEID", New ItemObject(UniqueID()))
        lrp.Items.Add("__MACHINEID", New ItemObject(MachineID()))
        lrp.Items.Add("__USERID", New ItemObject(UserID()))
        lrp.Items.Add("__VERSION", New ItemObject(LicenceFileVersion))

        lrp.Identity = My.User.Name.Trim

        ' LockId holds the ID matching the lock level. With NONE it stays empty, and
        ' GenerateLicenceFile omits it.
        Select Case _LockLevel
            Case LockLevels.MACHINE
                lrp.LockId = MachineID()
            Case LockLevels.USER
                lrp.LockId = UserID()
            Case LockLevels.UNIQUE
                lrp.LockId = UniqueID()
        End Select

        wrReq.Timeout = 100000

        lrp.LicenceGUID = LicenceGUID

        ' Base64 can contain "+", which form decoding turns into a space, so it is sent as
        ' "_PLUS_". Decrypt turns it back before decoding.
        Dim postData As Byte() = System.Text.Encoding.UTF8.GetBytes(lrp.GenerateLicenceFile().Replace("+", "_PLUS_"))
        wrReq.Method = "POST"
        wrReq.ContentLength = postData.Length
        wrReq.ContentType = "application/x-www-form-urlencoded"
        Dim st As Stream = wrReq.GetRequestStream()
        st.Write(postData, 0, postData.Length)
        st.Close()
        Dim wrResp As WebResponse = wrReq.GetResponse()
        ' GetResponse itself throws for error statuses; this line also rejects success statuses
        ' other than 200.
        If CType(wrResp, HttpWebResponse).StatusCode <> HttpStatusCode.OK Then Throw New Exception("SERVER ERROR/NO INTERNET")

        Dim result As String
        Using sr As New StreamReader(wrResp.GetResponseStream(), True)
            result = sr.ReadToEnd()
        End Using
        wrResp.Close()

        If Not String.IsNullOrEmpty(result) Then
            ' LoadLicenceFile replaces all fields and Items, so afterwards this instance holds the
            ' server's version.
            LoadLicenceFile(result)
            SaveToSettings(False, True)
        End If

    End Sub

#End Region

#Region "Validate Online"

    ''' <summary>
    ''' Returns the final OnlineValidationResult. The steps are: stop if the GUID is invalidated,
    ''' build a request licence, probe the server, post up to six times, then interpret the reply.
    ''' When the server cannot be reached and no result is set yet, the result falls back to whether
    ''' the licence text still decrypts to items.
    ''' </summary>
    Public Function ValidateOnline(Optional requestedLockId As String = Nothing) As Boolean

        ' Collects progress markers, which only the outer Catch shows.
        Dim s = ""

        Try

            If IsInvalidated() Then Return False

            Try

                Dim culture As New Globalization.CultureInfo("en-GB")

                ' The request is its own licence, encrypted with a separate request key. It
                ' carries this licence's header fields plus the items added below.
                Dim lrp As New LicenceFile("YOUR-VALIDATION-REQUEST-KEY", _LockLevel) With {.KeyHash = KeyHash, .Version = Version, .ProfileGUID = ProfileGUID, .LicenceGUID = LicenceGUID, .GeneratedDate = GeneratedDate}

                For Each k As String In Items.Keys
                    If Items(k).AsString("").Length <= 50 Then lrp.Items.Add(k, Items(k))
                Next

                If Not String.IsNullOrEmpty(UniqueIDLock) Then lrp.Items.Add("__KEY_UNIQUEID", New ItemObject(UniqueIDLock))
                If Not String.IsNullOrEmpty(MachineIDLock) Then lrp.Items.Add("__KEY_MACHINEID", New ItemObject(MachineIDLock))

                If Not String.IsNullOrEmpty(UserIDLock) Then lrp.Items.Add("__KEY_USERID", New ItemObject(UserIDLock))

                If ValidFrom.HasValue Then lrp.Items.Add("__KEY_VALIDFROM", New ItemObject(ValidFrom.Value.ToString(culture.DateTimeFormat)))
                If ValidUntil.HasValue Then lrp.Items.Add("__KEY_VALIDUNTIL", New ItemObject(ValidUntil.Value.ToString(culture.DateTimeFormat)))

                lrp.Items.Add("__APPLICATIONNAME", New ItemObject(My.Application.Info.AssemblyName.Trim()))
                lrp.Items.Add("__APPLICATIONVERSION", New ItemObject(My.Application.Info.Version.ToString.Trim()))
                lrp.Items.Add("__OSNAME", New ItemObject(My.Computer.Info.OSFullName.Trim()))
                lrp.Items.Add("__OSVERSION", New ItemObject(My.Computer.Info.OSVersion.Trim()))

                lrp.Items.Add("__UNIQUEID", New ItemObject(UniqueID()))
                lrp.Items.Add("__MACHINEID", New ItemObject(MachineID()))
                lrp.Items.Add("__USERID", New ItemObject(UserID()))
                lrp.Items.Add("__VERSION", New ItemObject(LicenceFileVersion))

                lrp.Identity = My.User.Name.Trim

                Select Case _LockLevel
                    Case LockLevels.MACHINE
                        lrp.LockId = MachineID()
                    Case LockLevels.USER
                        lrp.LockId = UserID()
                    Case LockLevels.UNIQUE
                        lrp.LockId = UniqueID()
                End Select

                ' Opening the server's base address is only a reachability probe; any exception,
                ' including an HTTP error status, counts as no network.
                Dim networkAvailable As Boolean = True

                Try

                    Using n As New System.Net.WebClient()

                        Using n.OpenRead(LicenceServer)

                            networkAvailable = True

                        End Using

                    End Using

                Catch ex As Exception

                    networkAvailable = False

                End Try

                s &= "#764" & vbCrLf

                If networkAvailable Then

                    Dim maxRepeats As Integer = 5

                    Dim sendAgain As Boolean = False

                    ' The body is built once and reused by every attempt.
                    Dim postData As Byte() = System.Text.Encoding.UTF8.GetBytes(lrp.GenerateLicenceFile().Replace("+", "_PLUS_"))

                    Dim failed As Boolean = False

                    ' 0 To maxRepeats allows up to six attempts. With the 100-second timeout on
                    ' each, a silent server can hold this call for about ten minutes.
                    For repeat = 0 To maxRepeats

                        sendAgain = False

                        Try

                            Dim wrReq As WebRequest = WebRequest.Create(LicenceValidationServer)
                            wrReq.Timeout = 100000

                            wrReq.Method = "POST"
                            wrReq.ContentLength = postData.Length
                            wrReq.ContentType = "application/x-www-form-urlencoded"
                            Dim st As Stream = wrReq.GetRequestStream()
                            st.Write(postData, 0, postData.Length)
                            st.Close()
                            Dim wrResp As WebResponse = wrReq.GetResponse()
                            If CType(wrResp, HttpWebResponse).StatusCode <> HttpStatusCode.OK Then Throw New Exception("SERVER ERROR/NO INTERNET")

                            Dim result As String
                            Using sr As New StreamReader(wrResp.GetResponseStream(), True)
                                result = sr.ReadToEnd()
                            End Using
                            wrResp.Close()

                            ' A reply whose final address, after redirects, is on a host other
                            ' than the configured server is accepted as validated without
                            ' comparing its body.
                            If Not String.Equals(wrResp.ResponseUri.Host, LSHostname) Then

                                sendAgain = False

                                OnlineValidationResult = True

                            ElseIf ValidationHash() = result Then

                                ' The server's reply must equal ValidationHash, which changes with
                                ' the UTC date. After a match, CheckForLicenceChanges may replace
                                ' this licence with the server's current version.
                                ValidateOnline = True

                                CheckForLicenceChanges(lrp)

                            ElseIf String.Equals(result, "failed to validate") Then

                                ' Only this exact reply text invalidates the licence locally; see
                                ' AddToInvalidated.
                                AddToInvalidated()

                                failed = True

                                ValidateOnline = False

                                OnlineValidationResult = False

                            End If

                            s &= "#808" & vbCrLf

                        Catch ex As Exception

                            s &= "#809" & vbCrLf

                            ' A network failure arrives as an exception whose inner exception may
                            ' be a Win32Exception carrying a system error code.
                            Dim webException As Win32Exception = TryCast(ex.InnerException, System.ComponentModel.Win32Exception)

                            If Not IsNothing(webException) Then
                                ' Error code 10060 stops retrying and counts the licence as
                                ' validated. Other codes, and exceptions without such an inner
                                ' exception, ask for another attempt.
                                If (webException.ErrorCode = 10060) Then
                                    sendAgain = False
                                    OnlineValidationResult = True
                                Else
                                    sendAgain = True
                                End If
                            Else
                                sendAgain = True
                            End If

                        End Try

                        ' An attempt that did not ask for a retry and was not a rejection ends the
                        ' loop and marks the licence as validated.
                        If Not sendAgain And Not failed Then

                            FailedToValidateOnline = False
                            OnlineValidationResult = True
                            Exit For

                        ElseIf sendAgain Then

                            ' While attempts keep failing, the interim return value allows the
                            ' licence unless the file demands server validation.
                            FailedToValidateOnline = True

                            ValidateOnline = Not ServerValidationRequired

                        End If

                    Next repeat

                Else

                    ' Without network the licence is judged locally. The current fields are
                    ' re-encrypted and loaded into a fresh instance, and the licence is accepted
                    ' if that yields any items; generating here also puts the reserved entries
                    ' back into Items. The exception then routes to the Catch to record the error.
                    Dim lf As New LicenceFile(_Key, GenerateLicenceFile(), _LockLevel) With {.Contents = Contents}

                    If lf.IsFileValid() Then OnlineValidationResult = True Else OnlineValidationResult = False

                    Throw New Exception("NO NETWORK")

                End If

            Catch ex As Exception

                ' Fills in a result only when none was reached yet, for example after Reset; a
                ' result set inside the Try is kept.
                If IsNothing(OnlineValidationResult) Then
                    Dim lf As New LicenceFile(_Key, GenerateLicenceFile(), _LockLevel) With {.Contents = Contents}

                    If lf.IsFileValid() Then OnlineValidationResult = True Else OnlineValidationResult = False
                End If

                s &= "#861" & vbCrLf

                LastError = ex.Message

                ' Any exception counts as a failed online check. With ServerValidationRequired
                ' set, the interim return value is False.
                FailedToValidateOnline = True
                ValidateOnline = Not ServerValidationRequired

            End Try

            ' This overrides any value assigned to ValidateOnline above, so the returned value is
            ' OnlineValidationResult. If that is still Nothing, .Value throws and the outer Catch
            ' runs, leaving the last value assigned above as the result.
            ValidateOnline = OnlineValidationResult.Value

        Catch ex As Exception
            s &= "#868" & vbCrLf

            If IsNothing(OnlineValidationResult) Then s &= "OVR =  NOTHING"

            s &= "OVR =  OKAY"

            ' Shows the collected markers in a modal message box, which blocks the calling thread
            ' until dismissed.
            MessageBox.Show(s)

        End Try

    End Function

#End Region

#Region "Distribution"


    ''' <summary>
    ''' Asks the distribution endpoint for a licence for this computer, sending only the key hash,
    ''' the user name and the lock ID. A 36-character reply is a request key, which is polled once
    ''' right away; a longer reply is the licence itself. Every failure sets FAILED and LastError
    ''' and returns an empty string.
    ''' </summary>
    Public Function SendLicenceRequest() As String

        Try
            RequestStatus = RequestStatuses.NONE

            ' IsAvailable only reports whether any network connection is up, not whether the
            ' server answers; later failures are caught below.
            If My.Computer.Network.IsAvailable Then

                If String.IsNullOrEmpty(KeyHash) Then KeyHash = HashWithSHA1(_Key, True)

                Dim reqlic As New LicenceFile("YOUR-DISTRIBUTION-REQUEST-KEY", _LockLevel) With {.KeyHash = KeyHash}
                reqlic.Identity = My.User.Name.Trim

                Select Case _LockLevel
                    Case LockLevels.MACHINE
                        reqlic.LockId = MachineID()
                    Case LockLevels.USER
                        reqlic.LockId = UserID()
                    Case LockLevels.UNIQUE
                        reqlic.LockId = UniqueID()
                End Select

                Dim wrReq As WebRequest = WebRequest.Create(LicenceDistributionServer)
                ' Ten seconds here, against 100 seconds for validation requests.
                wrReq.Timeout = 10000

                Dim postData As Byte() = System.Text.Encoding.UTF8.GetBytes(reqlic.GenerateLicenceFile().Replace("+", "_PLUS_"))

                wrReq.Method = "POST"
                wrReq.ContentLength = postData.Length
                wrReq.ContentType = "application/x-www-form-urlencoded"
                Dim st As Stream = wrReq.GetRequestStream()
                st.Write(postData, 0, postData.Length)
                st.Close()
                Dim wrResp As WebResponse = wrReq.GetResponse()
                If CType(wrResp, HttpWebResponse).StatusCode <> HttpStatusCode.OK Then Throw New Exception("SERVER ERROR/NO INTERNET")

                Dim result As String
                Using sr As New StreamReader(wrResp.GetResponseStream(), True)
                    result = sr.ReadToEnd()
                End Using
                wrResp.Close()

                ' Length is tested before the status words, which are all shorter than 36
                ' characters, so they are only reached for short replies.
                If result.Length = 36 Then

                    RequestKey = result
                    RequestStatus = RequestStatuses.PENDING

                    ' Polls right away with the new key; RetrieveLicenceRequest sets the final
                    ' status.
                    RetrieveLicenceRequest(RequestKey)

                ElseIf result.Length > 36 Then

                    ' A licence reply replaces the current licence through LoadLicenceFile.
                    LoadLicenceFile(result)

                    RequestStatus = RequestStatuses.RETRIEVED

                ElseIf result.Trim = "DISABLED" Then

                    RequestStatus = RequestStatuses.DISABLED

                ElseIf result.Trim = "REJECTED" Then

                    RequestStatus = RequestStatuses.REJECTED

                ElseIf result.Trim = "PENDING" Then

                    RequestStatus = RequestStatuses.PENDING

                Else

                    Throw New Exception("UNKNOWN RESPONSE")

                End If

            Else

                Throw New Exception("NO NETWORK")

            End If

        Catch ex As Exception

            LastError = ex.Message

            RequestStatus = RequestStatuses.FAILED

            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Sends the same request with contact details, a PIN and extra information added as items. A
    ''' 36-character reply is returned as the request key without polling, and RequestStatus stays
    ''' NONE. Only DISABLED and REJECTED are recognised as status words here, so any other short
    ''' reply ends as FAILED.
    ''' </summary>
    Public Function SendLicenceRequest(Name As String, Email As String, Optional Custom As String = "", Optional PIN As String = "", Optional AdditionalInformation As Dictionary(Of String, Object) = Nothing) As String

        Try
            RequestStatus = RequestStatuses.NONE

            If My.Computer.Network.IsAvailable Then

                If String.IsNullOrEmpty(KeyHash) Then KeyHash = HashWithSHA1(_Key, True)

                Dim reqlic As New LicenceFile("YOUR-DISTRIBUTION-REQUEST-KEY", _LockLevel) With {.KeyHash = KeyHash}
                reqlic.Identity = My.User.Name.Trim

                Select Case _LockLevel
                    Case LockLevels.MACHINE
                        reqlic.LockId = MachineID()
                    Case LockLevels.USER
                        reqlic.LockId = UserID()
                    Case LockLevels.UNIQUE
                        reqlic.LockId = UniqueID()
                End Select

                If Not String.IsNullOrEmpty(Name) Then reqlic.Items.Add("Name", New ItemObject(Name))
                If Not String.IsNullOrEmpty(Email) Then reqlic.Items.Add("Email", New ItemObject(Email))
                If Not String.IsNullOrEmpty(Custom) Then reqlic.Items.Add("Custom", New ItemObject(Custom))

                If AdditionalInformation IsNot Nothing Then
                    ' The caller's dictionary is kept for later GenerateLicenceFile calls with its
                    ' keys unchanged, while the request items drop ",req" from their names.
                    AdditionalInfo = AdditionalInformation
                    For Each KVP As KeyValuePair(Of String, Object) In AdditionalInformation
                        ' For example, a key "Company,req" is sent as "{ADDITIONAL}Company".
                        reqlic.Items.Add("{ADDITIONAL}" & KVP.Key.Replace(",req", ""), New ItemObject(KVP.Value))
                    Next
                End If
                ' This unprefixed LockID item is sent only when this instance already has a
                ' LockId. It goes in addition to the LockId set from the lock level.
                If Not String.IsNullOrEmpty(LockId) Then reqlic.Items.Add("LockID", New ItemObject(LockId))
                If Not String.IsNullOrEmpty(PIN) Then reqlic.Items.Add("PIN", New ItemObject(PIN))

                Dim wrReq As WebRequest = WebRequest.Create(LicenceDistributionServer)
                wrReq.Timeout = 10000

                Dim postData As Byte() = System.Text.Encoding.UTF8.GetBytes(reqlic.GenerateLicenceFile().Replace("+", "_PLUS_"))

                wrReq.Method = "POST"
                wrReq.ContentLength = postData.Length
                wrReq.ContentType = "application/x-www-form-urlencoded"
                Dim st As Stream = wrReq.GetRequestStream()
                st.Write(postData, 0, postData.Length)
                st.Close()
                Dim wrResp As WebResponse = wrReq.GetResponse()
                If CType(wrResp, HttpWebResponse).StatusCode <> HttpStatusCode.OK Then Throw New Exception("SERVER ERROR/NO INTERNET")

                Dim result As String
                Using sr As New StreamReader(wrResp.GetResponseStream(), True)
                    result = sr.ReadToEnd()
                End Using
                wrResp.Close()

                If result.Length = 36 Then

                    RequestKey = result

                    Return result

                ElseIf result.Trim = "DISABLED" Then

                    RequestStatus = RequestStatuses.DISABLED

                ElseIf result.Trim = "REJECTED" Then

                    RequestStatus = RequestStatuses.REJECTED

                ElseIf result.Length > 36 Then

                    LoadLicenceFile(result)

                    RequestStatus = RequestStatuses.RETRIEVED

                Else

                    Throw New Exception("UNKNOWN RESPONSE")

                End If

            Else

                Throw New Exception("NO NETWORK")

            End If

        Catch ex As Exception

            LastError = ex.Message

            RequestStatus = RequestStatuses.FAILED

            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Polls the distribution endpoint with a bare request key, not an encrypted licence. A blank
    ''' or PENDING reply keeps the request pending, and a 36-character reply is a new key that is
    ''' polled again by recursion. Any other text is loaded as the licence.
    ''' </summary>
    Public Function RetrieveLicenceRequest(RequestKey As String) As LicenceFile

        Try

            ' The parameter shadows the field, so Me is needed to store it.
            Me.RequestKey = RequestKey

            If My.Computer.Network.IsAvailable Then

                Dim wrReq As WebRequest = WebRequest.Create(LicenceDistributionServer)
                wrReq.Timeout = 10000

                Dim postData As Byte() = System.Text.Encoding.UTF8.GetBytes(RequestKey)
                wrReq.Method = "POST"
                wrReq.ContentLength = postData.Length
                wrReq.ContentType = "application/x-www-form-urlencoded"
                Dim st As Stream = wrReq.GetRequestStream()
                st.Write(postData, 0, postData.Length)
                st.Close()
                Dim wrResp As WebResponse = wrReq.GetResponse()
                If CType(wrResp, HttpWebResponse).StatusCode <> HttpStatusCode.OK Then Throw New Exception("SERVER ERROR/NO INTERNET")

                Dim result As String
                Using sr As New StreamReader(wrResp.GetResponseStream(), True)
                    result = sr.ReadToEnd()
                End Using
                wrResp.Close()

                ' A blank reply is treated as still pending rather than as an error.
                If String.IsNullOrEmpty(result.Trim) Then

                    RequestStatus = RequestStatuses.PENDING

                ElseIf result.Trim = "PENDING" Then

                    RequestStatus = RequestStatuses.PENDING

                ElseIf result.Trim = "REJECTED" Then

                    RequestStatus = RequestStatuses.REJECTED

                ElseIf result.Trim = "DISABLED" Then

                    RequestStatus = RequestStatuses.DISABLED

                ElseIf result.Trim = "NOTFOUND" Then

                    RequestStatus = RequestStatuses.NOTFOUND

                ElseIf result.Trim.Length = 36 Then

                    RetrieveLicenceRequest(result.Trim)

                Else

                    ' Any unrecognised reply is tried as licence text through LoadLicenceFile.
                    LoadLicenceFile(result)
                    RequestStatus = RequestStatuses.RETRIEVED

                End If

            Else

                Throw New Exception("NO NETWORK")

            End If

        Catch ex As Exception

            ' Any network or HTTP failure is recorded in LastError and as FAILED.
            LastError = ex.Message
            RequestStatus = RequestStatuses.FAILED

        End Try

    End Function

#End Region

#Region "Hashsh"

    ''' <summary>
    ''' Returns the Base64 SHA-1 of the current UTC date as yyyyMMdd, followed by KeyHash,
    ''' LicenceGUID and a fixed suffix. The value changes at UTC midnight, so a reply computed by
    ''' the server for another day will not match.
    ''' </summary>
    Public Function ValidationHash() As String
        Dim culture As New Globalization.CultureInfo("en-GB")
        Return HashWithSHA1(String.Format("{0:yyyyMMdd}{1}{2}YOUR-VALIDATION-SALT", Date.Parse(Date.UtcNow.ToString(culture), culture), KeyHash, LicenceGUID), False)
    End Function

    Public Function MachineID() As String

        ' Missing variables read as Nothing and add nothing to the string. PROCESSOR_ARCHITEW6432
        ' exists only in 32-bit processes on 64-bit Windows, so the same machine can give a
        ' different ID in a 32-bit and a 64-bit process.
        Dim HashThese() As String = {"COMPUTERNAME",
                                     "PROCESSOR_IDENTIFIER",
                                     "PROCESSOR_REVISION",
                                     "NUMBER_OF_PROCESSORS",
                                     "PROCESSOR_ARCHITEW6432",
                                     "PROCESSOR_ARCHITECTURE",
                                     "PROCESSOR_LEVEL"}

        Dim HashString As String = ""

        For i As Integer = 0 To HashThese.Length - 1
            HashString = HashString & Environment.GetEnvironmentVariable(HashThese(i))
        Next

        ' MD5 in hex gives 32 upper-case characters, and the ID keeps the first five and last
        ' five. For example, hex starting ABCDE and ending 12345 gives "ABCDE12345".
        Dim HashValue As String = Hash(HashString, True)

        Return Left(HashValue, 5) + Right(HashValue, 5)

    End Function

    Public Function UserID() As String

        ' Uses only user-level variables, so the ID follows the Windows user name, domain and home
        ' path rather than the hardware.
        Dim HashThese() As String = {"USERNAME",
                                     "USERDOMAIN",
                                     "HOMEPATH"}

        Dim HashString As String = ""

        For i As Integer = 0 To HashThese.Length - 1
            HashString = HashString & Environment.GetEnvironmentVariable(HashThese(i))
        Next

        Dim HashValue As String = Hash(HashString, True)

        Return Left(HashValue, 5) + Right(HashValue, 5)

    End Function

    Public Function UniqueID() As String

        Dim HashThese() As String = {"COMPUTERNAME",
                                     "PROCESSOR_IDENTIFIER",
                                     "PROCESSOR_REVISION",
                                     "NUMBER_OF_PROCESSORS",
                                     "PROCESSOR_ARCHITEW6432",
                                     "PROCESSOR_ARCHITECTURE",
                                     "PROCESSOR_LEVEL",
                                     "USERNAME",
                                     "USERDOMAIN",
                                     "HOMEPATH"}

        Dim HashString As String = ""

        For i As Integer = 0 To HashThese.Length - 1
            HashString = HashString & Environment.GetEnvironmentVariable(HashThese(i))
        Next
        ' Appending the key makes the ID differ between applications that use different keys on
        ' the same machine and user.
        HashString += _Key
        Dim HashValue As String = Hash(HashString, True)

        Return Left(HashValue, 5) + Right(HashValue, 5)

    End Function

    Private Function FixIncorrectIDs(id As String) As String

        id = id.ToUpper

        id = id.Replace("O", "0")
        id = id.Replace("I", "1")
        id = id.Replace("L", "1")

        Return id
    End Function

#End Region

#Region "XML"

    ''' <summary>
    ''' Produces a LicenceKey element with one Item element per entry, carrying the name attribute
    ''' and the value as text. XmlWriter escapes markup in names and values, and writing to a
    ''' StringBuilder declares the encoding as UTF-16.
    ''' </summary>
    Private Shared Function ItemsToXML(aItems As Dictionary(Of String, ItemObject)) As String

        Dim sb As New StringBuilder()

        Using writer As XmlWriter = XmlWriter.Create(sb)
            writer.WriteStartDocument()

            writer.WriteStartElement("LicenceKey")

            For Each s As String In aItems.Keys
                writer.WriteStartElement("Item")

                writer.WriteStartAttribute("name")
                writer.WriteValue(s)
                writer.WriteEndAttribute()

                writer.WriteValue(aItems(s).AsString(""))

                writer.WriteEndElement()
            Next s

            writer.WriteEndElement()

            writer.WriteEndDocument()
            writer.Flush()
        End Using

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Reads back what ItemsToXML writes. Every child of the root must be an element with a name
    ''' attribute, and names must be unique, since Dictionary.Add throws on a repeated name; those
    ''' exceptions reach LoadLicenceFile's Catch.
    ''' </summary>
    Private Shared Function XMLToItems(xml As String) As Dictionary(Of String, ItemObject)

        If String.IsNullOrEmpty(xml) Then Return Nothing

        Dim aItems As New Dictionary(Of String, ItemObject)

        Dim xmlDoc As New XmlDocument()
        ' With no resolver, external DTDs and entities are not fetched while parsing.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.LoadXml(xml)

        For Each xmlN As XmlNode In xmlDoc.DocumentElement.ChildNodes
            aItems.Add(xmlN.Attributes("name").Value, New ItemObject(xmlN.InnerText))
        Next

        Return aItems

    End Function

#End Region

#Region "Encryption"

    ''' <summary>
    ''' The AES key is the Base64 of the key's MD5: 24 characters, whose UTF-8 bytes form a 24-byte,
    ''' 192-bit key. The text is encoded as UTF-16 before encryption, and the ciphertext is returned
    ''' as Base64. ECB mode uses no IV, so the key alone is enough to decrypt.
    ''' </summary>
    Private Shared Function Encrypt(source As String, EncryptionKey As String) As String

        Dim kbDecrypt As Byte() = System.Text.Encoding.UTF8.GetBytes(Hash(EncryptionKey))
        Dim btDecrypt As Byte() = Encoding.Unicode.GetBytes(source)

        Using CryptoProvider As New AesCryptoServiceProvider()
            CryptoProvider.Key = kbDecrypt
            CryptoProvider.Mode = CipherMode.ECB
            ' ISO10126 padding fills the last block with random bytes and a length byte, so
            ' encrypting the same text twice gives different final blocks.
            CryptoProvider.Padding = PaddingMode.ISO10126
            Dim cryptoTransform As ICryptoTransform = CryptoProvider.CreateEncryptor()
            Dim memoryStream As New MemoryStream()
            Dim cryptoStream As New CryptoStream(memoryStream, cryptoTransform, CryptoStreamMode.Write)
            cryptoStream.Write(btDecrypt, 0, btDecrypt.Length)
            cryptoStream.FlushFinalBlock()

            Dim tr As String = Convert.ToBase64String(memoryStream.ToArray())

            CryptoProvider.Clear()
            cryptoStream.Dispose()
            memoryStream.Dispose()

            Return tr

        End Using

    End Function

    Private Shared Function Decrypt(LicenceFile As String, DecryptionKey As String) As String
        Dim kbDecrypt As Byte() = System.Text.Encoding.UTF8.GetBytes(Hash(DecryptionKey))
        ' Undoes the "_PLUS_" substitution used in request bodies before Base64 decoding; invalid
        ' Base64 throws here.
        Dim btDecrypt As Byte() = Convert.FromBase64String(LicenceFile.Replace("_PLUS_", "+"))

        Using CryptoProvider As New AesCryptoServiceProvider()
            CryptoProvider.Key = kbDecrypt
            CryptoProvider.Mode = CipherMode.ECB
            CryptoProvider.Padding = PaddingMode.ISO10126

            Dim cryptoTransform As ICryptoTransform = CryptoProvider.CreateDecryptor()
            Dim memoryStream As New MemoryStream(btDecrypt)
            Dim cryptoStream As New CryptoStream(memoryStream, cryptoTransform, CryptoStreamMode.Read)
            ' VB sizes arrays by upper bound, so this holds one byte more than the ciphertext. The
            ' plaintext is never longer than the ciphertext, since decryption only removes
            ' padding.
            Dim ciphertext As Byte() = New Byte(btDecrypt.Length) {}
            Dim decryptedCount As Integer = cryptoStream.Read(ciphertext, 0, ciphertext.Length)
            ' Only the bytes actually decrypted are decoded, as UTF-16 to match Encrypt.
            Dim tr As String = Encoding.Unicode.GetString(ciphertext, 0, decryptedCount)

            CryptoProvider.Clear()
            cryptoStream.Dispose()
            memoryStream.Dispose()

            Return tr
        End Using
    End Function

#End Region

#Region "Hash"

    ''' <summary>
    ''' Computes the MD5 of the UTF-16 bytes of source. Hex output gives 32 upper-case characters
    ''' without dashes, and Base64 gives 24 characters.
    ''' </summary>
    Private Shared Function Hash(source As String, Optional asHex As Boolean = False) As String
        Using CryptoProvider As New MD5CryptoServiceProvider()

            Dim btMD5 As Byte() = Encoding.Unicode.GetBytes(source)
            Dim memoryStream As New MemoryStream(btMD5)
            Dim newBTMD5 As Byte() = CryptoProvider.ComputeHash(memoryStream)
            CryptoProvider.Clear()
            memoryStream.Dispose()

            If asHex Then
                Return BitConverter.ToString(newBTMD5).Replace("-", String.Empty)
            Else
                Return Convert.ToBase64String(newBTMD5)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Same as Hash but with SHA-1, giving 40 hex characters or 28 in Base64. KeyHash uses the hex
    ''' form and ValidationHash the Base64 form.
    ''' </summary>
    Private Shared Function HashWithSHA1(source As String, Optional asHex As Boolean = False) As String
        Using CryptoProvider As New SHA1CryptoServiceProvider()

            Dim btMD5 As Byte() = Encoding.Unicode.GetBytes(source)
            Dim memoryStream As New MemoryStream(btMD5)
            Dim newBTMD5 As Byte() = CryptoProvider.ComputeHash(memoryStream)
            CryptoProvider.Clear()
            memoryStream.Dispose()

            If asHex Then
                Return BitConverter.ToString(newBTMD5).Replace("-", String.Empty)
            Else
                Return Convert.ToBase64String(newBTMD5)
            End If
        End Using
    End Function

#End Region

#Region "Get"

    ''' <summary>
    ''' A missing key reads as an empty item instead of throwing, so lic("Name").AsString("none")
    ''' gives "none" when no Name exists. Setting a key adds or replaces the entry.
    ''' </summary>
    Default Public Property Item(key As String) As ItemObject
        Get
            Try
                Return Items(key)
            Catch
                Return New ItemObject("")
            End Try
        End Get
        Set
            Items(key) = Value
        End Set
    End Property

#End Region

#Region "ItemObject"

    ''' <summary>
    ''' Wraps one item's text and converts it on demand; every conversion returns its FailValue
    ''' instead of throwing.
    ''' </summary>
    Public Class ItemObject

#Region "Private variables"

        Private ReadOnly Item As String

#End Region

#Region "New"

        Public Sub New(value As String)
            Item = value
        End Sub

#End Region

#Region "Get item as String"

        Public Function AsString(Optional FailValue As String = "") As String
            Try
                ' Empty text and Nothing both give FailValue.
                If String.IsNullOrEmpty(Item) Then Return FailValue
                Return Item
            Catch ex As Exception
                Return FailValue
            End Try

        End Function

        Public Function AsInteger(Optional FailValue As Integer = 0) As Integer
            Try
                Try
                    ' CInt converts with the current culture and rounds halves to even, so "2.5"
                    ' gives 2 and "3.5" gives 4 where "." is the decimal separator. Only when that
                    ' throws is en-GB parsing tried, and that accepts whole numbers only.
                    Return CInt(Item)
                Catch
                End Try
                Dim culture As New System.Globalization.CultureInfo("en-GB")

                Return Integer.Parse(Item, culture.NumberFormat)
            Catch ex As Exception
                Return FailValue
            End Try
        End Function

        Public Function AsSingle(Optional FailValue As Single = 0) As Single
            Try
                Try
                    ' Converts with the current culture first and falls back to the en-GB format,
                    ' returning FailValue if both fail. AsDouble follows the same pattern.
                    Return CSng(Item)
                Catch
                End Try
                Dim culture As New System.Globalization.CultureInfo("en-GB")

                Return Single.Parse(Item, culture.NumberFormat)
            Catch ex As Exception
                Return FailValue
            End Try
        End Function

        Public Function AsDouble(Optional FailValue As Double = 0) As Double

            Try
                Try
                    Return CDbl(Item)
                Catch
                End Try
                Dim culture As New System.Globalization.CultureInfo("en-GB")

                Return Double.Parse(Item, culture.NumberFormat)
            Catch ex As Exception
                Return FailValue
            End Try

        End Function

        Public Function AsBoolean(Optional FailValue As Boolean = False) As Boolean
            Try
                ' Accepts "True" or "False" in any letter case, which is how GenerateLicenceFile
                ' writes flags; "1" or "yes" give FailValue.
                Return Boolean.Parse(Item)
            Catch ex As Exception
                Return FailValue
            End Try
        End Function

        Public Function AsDate(Optional FailValue As Date = Nothing) As Date
            Try
                ' en-GB first, the form GenerateLicenceFile writes: read first in another culture
                ' (en-US, invariant) 05/02 would become 2 May.
                Dim culture As New System.Globalization.CultureInfo("en-GB")
                Try
                    Return Date.Parse(Item, culture.DateTimeFormat)
                Catch
                End Try

                ' This fallback uses the current culture.
                Return CDate(Item)
            Catch ex As Exception
                Return FailValue
            End Try

        End Function

        Public Function AsImage(Optional FailValue As Image = Nothing) As Image
            Try
                ' The stream is left open because an Image created from a stream needs that stream
                ' for the image's lifetime.
                Return Image.FromStream(New MemoryStream(Convert.FromBase64String(Item)))
            Catch ex As Exception
                Return FailValue
            End Try
        End Function

        Public Function AsBinary(Optional FailValue As Byte() = Nothing) As Byte()
            Try
                ' Nothing or invalid Base64 gives FailValue.
                Return Convert.FromBase64String(Item)
            Catch ex As Exception
                Return FailValue
            End Try
        End Function

#End Region

    End Class

#End Region

End Class
