Imports Newtonsoft.Json.Linq
Imports SpreadsheetGear
Imports System.IO


''' <summary>
''' Static request handlers that read a parsed JSON request, act on one shared Singleton instance,
''' and return a JSON string. Success replies are built with JsonHelper (write properties,
''' SetResultState, GetAndClose), and errors come from SetRSTate. Startup checks the data folder and
''' program key, then calls OpenCalcAndBaseWorkSheets for modes PT, GS and RT. That call stores each
''' mode's merged base table, calc table, parameter dictionary and Interface worksheet on the
''' Singleton. ReadParam, ReadBaseData and pricing read that stored state, so a load must come
''' first, and Shutdown clears the session fields again. Keys are decoded by Helper.BraretiaCrypt
''' into fixed-position fields such as zone, expert digit, expiry date and workbook password.
''' </summary>
Friend Class LanvorixEngineHelper

	''' <summary>
	''' Reports status through sError instead of throwing: "OK" on success, "ER9011" when the file
	''' is absent, or "ER9100;" plus the exception text when opening fails.
	''' OpenCalcAndBaseWorkSheets splits that last form on the semicolon. Each call gets its own
	''' workbook set from Factory.
	''' </summary>
	Public Shared Function OpenWorkBook(ByVal sFileName As String, ByVal sPassword As String, ByRef sError As String) As IWorkbook
		Dim iBookSet As IWorkbookSet = Nothing
		Dim oWorkBook As IWorkbook = Nothing

		sError = "OK"
		If Not System.IO.File.Exists(sFileName) Then
			sError = "ER9011"
			Return Nothing
		End If
		Try
			iBookSet = Factory.GetWorkbookSet()
			' An empty password uses the one-argument Open overload; any other value is passed as
			' the open password.
			If sPassword = "" Then
				oWorkBook = iBookSet.Workbooks.Open(sFileName)
			Else
				oWorkBook = iBookSet.Workbooks.Open(sFileName, sPassword)
			End If
			Return oWorkBook
		Catch ex As Exception
			sError = "ER9100;" & ex.ToString
			Return Nothing
		End Try

	End Function

	''' <summary>
	''' Mode PT, GS or RT picks the parameter dictionary; any other mode leaves dict Nothing, so the
	''' lookup below throws and the reply is ER9999. Key "ALL" writes every entry as its own
	''' property; any other key writes one ParValue property, which is empty when the key is absent.
	''' </summary>
	Public Shared Function ReadParam(ByVal oRequest As JObject) As String
		Try
			Dim sKey As String = JsonHelper.GetJValue(oRequest.Item("Key"), "")
			Dim sMode As String = JsonHelper.GetJValue(oRequest.Item("Mode"), "")
			Dim sValue As String = ""
			Dim dict As Dictionary(Of String, Object) = Nothing
			Select Case sMode
				Case "PT"
					dict = Singleton.GetInstance.PTParam
				Case "GS"
					dict = Singleton.GetInstance.GSParam
				Case "RT"
					dict = Singleton.GetInstance.RTParam
			End Select

			If sKey = "ALL" Then
				Dim oreturnall As New JsonHelper
				For Each sVKey As String In dict.Keys
					With oreturnall.Writer
						.WritePropertyName(sVKey)
						' The key comes from the dictionary itself, so the empty-string fallback
						' only guards the lookup.
						If Not dict.TryGetValue(sVKey, sValue) Then sValue = ""
						.WriteValue(sValue)
					End With
				Next
				oreturnall.SetResultState()
				Return oreturnall.GetAndClose
			Else
				With Singleton.GetInstance()
					If Not dict.TryGetValue(sKey, sValue) Then sValue = ""
				End With
				Dim oJH As New JsonHelper
				With oJH.Writer
					.WritePropertyName("ParValue")
					.WriteValue(sValue)
				End With
				oJH.SetResultState()
				Return oJH.GetAndClose
			End If
		Catch ex As Exception
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "ReadParam: " & ex.Message)
		End Try
	End Function

	''' <summary>
	''' The mode's table is first serialized to JSON text and then written as a single string value,
	''' so the caller must parse the Table property a second time.
	''' </summary>
	Public Shared Function ReadBaseData(ByVal oRequest As JObject) As String
		Try
			Dim sMode As String = JsonHelper.GetJValue(oRequest.Item("Mode"), "")
			Dim sJson As String = JsonHelper.SerializeBaseDataTable(sMode)

			Dim oJH As New JsonHelper
			With oJH.Writer
				.WritePropertyName("Table")
				.WriteValue(sJson)
			End With
			oJH.SetResultState()
			Return oJH.GetAndClose
		Catch ex As Exception
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "ReadBaseData: " & ex.Message)
		End Try
	End Function

	''' <summary>
	''' The reply has the ten values as RB0 to RB9; a decode failure (nonzero from GetRebate) gives
	''' ER0013. There is no Try here, so parse exceptions reach the caller.
	''' </summary>
	Public Shared Function ReadRebates(ByVal oRequest As JObject) As String
		Dim sMode As String = JsonHelper.GetJValue(oRequest.Item("Mode"), "")
		Dim sSecurity As String = JsonHelper.GetJValue(oRequest.Item("RebateKey"), "")
		' Bounds 0 to 9 give the ten slots GetRebate fills.
		Dim adRebate(9) As Double
		Dim iret As Integer = GetRebate(sSecurity, adRebate, sMode)
		If iret <> 0 Then Return JsonHelper.SetRSTate("ER0013", RSType.RSERR)

		Dim oJH As New JsonHelper
		With oJH.Writer
			For iCount As Integer = 0 To 9
				.WritePropertyName("RB" & iCount)
				.WriteValue(adRebate(iCount))
			Next
		End With
		oJH.SetResultState()
		Return oJH.GetAndClose
	End Function

	''' <summary>
	''' The return code of the string overload is not checked, so a key that fails to decode still
	''' gives a success reply with an empty Zone.
	''' </summary>
	Public Shared Function ReadZoneFromSecurityKey(ByVal oRequest As JObject) As String
		Dim sKey As String = JsonHelper.GetJValue(oRequest.Item("SecurityKey"), "")
		Dim sZone As String = ""
		Dim iret As Integer = ReadZoneFromSecurityKey(sKey, sZone)

		Dim oJH As New JsonHelper
		With oJH.Writer
			.WritePropertyName("Zone")
			.WriteValue(sZone)
		End With
		oJH.SetResultState()
		Return oJH.GetAndClose
	End Function

	''' <summary>
	''' Opens Calc{mode}.xlsx from DataPath with the stored workbook password; for example, mode
	''' "GS" opens DataPath\CalcGS.xlsx. It fills the Singleton from four sheets: BaseData (merged
	''' by zone), CalcData, ParamData and Interface. It returns "OK" or a SetRSTate error. A mode
	''' other than PT, GS or RT still opens the file but stores nothing.
	''' </summary>
	Public Shared Function OpenCalcAndBaseWorkSheets(ByVal sMode As String) As String
		Dim sError As String = "OK"
		Dim dtBasedata As DataTable
		Dim oRows As DataRow()
		Dim oNew As DataRow

		Dim oSingleton As Singleton = Singleton.GetInstance()
		Dim sFileName As String = Path.Combine(oSingleton.DataPath, $"Calc{sMode}.xlsx")
		Dim IWB As IWorkbook = OpenWorkBook(sFileName, oSingleton.PrsPwd, sError)
		' Substring(7) starts just past "ER9100;", so the split reply carries the code and the
		' exception text separately; codes without a semicolon, such as ER9011, are sent with the
		' file name.
		If sError <> "OK" Then
			If sError.Contains(";") Then
				Return JsonHelper.SetRSTate(sError.Split(";"c)(0), RSType.RSERR, sError.Substring(7))
			Else
				Return JsonHelper.SetRSTate(sError, RSType.RSERR, "", sFileName)
			End If
		End If

		' Fill BaseTable
		Dim IWS As IWorksheet
		IWS = IWB.Worksheets("BaseData")
		dtBasedata = Nothing
		' Cell A1 of the sheet holds the address of the data range, so the table's extent is set
		' in the workbook rather than here.
		Dim stinHWKS As String = CType(IWS.Cells(0, 0).Value, String)
		dtBasedata = IWS.Range(stinHWKS).GetDataTable()
		' Exactly one Region 'X' row is removed; if several rows match, none are removed.
		If dtBasedata.Rows.Count > 0 Then
			oRows = dtBasedata.Select("Region='X'")
			If oRows.Length = 1 Then dtBasedata.Rows.Remove(oRows(0))
		End If

		' dtNew copies only the column layout; rows are added below in merge order.
		Dim dtNew As New DataTable("BaseData")
		For Each oCol As DataColumn In dtBasedata.Columns
			dtNew.Columns.Add(oCol.ColumnName, oCol.DataType)
		Next

		' Each generic Region 'A' row is replaced by the zone row that has equal values in columns
		' 1 and 2, and zone rows matching no A row are appended last. Example: A rows keyed (1,1)
		' and (1,2) with zone rows (1,2) and (3,1) give A(1,1), zone(1,2), zone(3,1).
		Dim aremArea As DataRow() = dtBasedata.Select("Region='A'")
		Dim sZone As String = oSingleton.Zone
		' Singleton.Zone is set by GetSecurity, by the Startup zone override, or by GetRebate, and
		' it must be set before this call.
		Dim aremZone As DataRow() = dtBasedata.Select($"Region='{sZone}'")

		For iArea As Integer = 0 To aremArea.Count - 1
			Dim bDone As Boolean = False
			For iZone As Integer = 0 To aremZone.Count - 1
				If Not aremZone(iZone) Is Nothing Then
					With aremArea(iArea)
						If .Item(1) = aremZone(iZone).Item(1) AndAlso .Item(2) = aremZone(iZone).Item(2) Then
							oNew = dtNew.Rows.Add()
							oNew.BeginEdit()
							For Each dcol As DataColumn In dtNew.Columns
								oNew.Item(dcol.ColumnName) = aremZone(iZone).Item(dcol.ColumnName)
							Next
							oNew.EndEdit()
							' Clearing the used zone row stops it from replacing a second A row
							' and keeps it out of the leftover pass below.
							aremZone(iZone) = Nothing
							bDone = True
							Exit For
						End If
					End With
				End If
			Next
			' No zone override matched, so the generic A row is copied unchanged.
			If Not bDone Then
				oNew = dtNew.Rows.Add()
				oNew.BeginEdit()
				For Each dcol As DataColumn In dtNew.Columns
					oNew.Item(dcol.ColumnName) = aremArea(iArea).Item(dcol.ColumnName)
				Next
				oNew.EndEdit()
			End If
		Next

		' Leftover zone rows keep their order from the sheet.
		For iZone As Integer = 0 To aremZone.Count - 1
			If Not aremZone(iZone) Is Nothing Then
				oNew = dtNew.Rows.Add()
				oNew.BeginEdit()
				For Each dcol As DataColumn In dtNew.Columns
					oNew.Item(dcol.ColumnName) = aremZone(iZone).Item(dcol.ColumnName)
				Next
				oNew.EndEdit()
			End If
		Next

		Select Case sMode
			Case "PT"
				oSingleton.PTDataTable = dtNew
			Case "GS"
				oSingleton.GSDataTable = dtNew
			Case "RT"
				oSingleton.RTDataTable = dtNew
		End Select

		' Fill CalData
		IWS = IWB.Worksheets("CalcData")
		stinHWKS = CType(IWS.Cells(0, 0).Value, String)
		dtBasedata = IWS.Range(stinHWKS).GetDataTable()
		If dtBasedata.Rows.Count > 0 Then
			' Same rule as Region 'X': only a single Fld1 = -1 row is removed.
			oRows = dtBasedata.Select("Fld1=-1")
			If oRows.Length = 1 Then dtBasedata.Rows.Remove(oRows(0))
		End If

		Select Case sMode
			Case "PT"
				' The calc table is stored exactly as read, with no zone merge.
				oSingleton.PTCalcTable = dtBasedata
			Case "GS"
				oSingleton.GSCalcTable = dtBasedata
			Case "RT"
				oSingleton.RTCalcTable = dtBasedata
		End Select

		' Read Parameter
		IWS = IWB.Worksheets("ParamData")
		Select Case sMode
			Case "PT"
				' This dictionary is what ReadParam later serves for the mode.
				oSingleton.PTParam = Helper.ReadParameter(IWS)
			Case "GS"
				oSingleton.GSParam = Helper.ReadParameter(IWS)
			Case "RT"
				oSingleton.RTParam = Helper.ReadParameter(IWS)
		End Select

		' Read Worksheet for price calculation
		IWS = IWB.Worksheets("Interface")
		Select Case sMode
			Case "PT"
				' The worksheet object itself is kept, so its workbook stays referenced while the
				' Singleton holds it.
				oSingleton.PTPrice = IWS
			Case "GS"
				oSingleton.GSPrice = IWS
			Case "RT"
				oSingleton.RTPrice = IWS
		End Select
		' Every error path returned earlier, so this is "OK".
		Return sError
	End Function

	''' <summary>
	''' ER0006 is returned until Startup has set bStarted. The mode is upper-cased invariantly
	''' before TestInput checks it (nonzero gives ER0007), so lower-case input is judged as
	''' upper-case.
	''' </summary>
	Public Shared Function GetFields(ByVal oRequest As JObject, ByVal bStarted As Boolean) As String
		Try
			Dim sMode As String = JsonHelper.GetJValue(oRequest.Item("Mode"), "")
			If Not bStarted Then Return JsonHelper.SetRSTate("ER0006", RSType.RSERR)
			sMode = sMode.ToUpper(System.Globalization.CultureInfo.InvariantCulture)
			If TestInput.ExchangerType(sMode) <> 0 Then Return JsonHelper.SetRSTate("ER0007", RSType.RSERR)

			Dim oFields As New SFields
			oFields.CreateFields(sMode)
			Dim oJH As New JsonHelper
			With oJH.Writer
				.WritePropertyName("SFields")
				.WriteValue(oFields.FieldsString(""))
			End With
			oJH.SetResultState()
			Return oJH.GetAndClose
		Catch ex As Exception
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "GetFields: " & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Builds and returns a plain success reply without touching any state.
	''' </summary>
	Private Function ClearCache(ByVal oRequest As JObject) As String
		Try
			Dim oJH As New JsonHelper
			oJH.SetResultState()
			Return oJH.GetAndClose
		Catch ex As Exception
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "ClearCache: " & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Allowed only when Startup set InternMode to 1. The internal version "a.b.c" becomes padded
	''' digits: "3.4.12" gives "03" &amp; "04" &amp; "012" = "0304012". Fewer than three parts
	''' throws on the index, and the reply is ER9999.
	''' </summary>
	Public Shared Function SetVersion(ByVal oRequest As JObject) As String
		If Singleton.GetInstance.InternMode <> 1 Then
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "SetVersion: locked function, cannot be set")
		End If
		Try
			Dim sVersionEXT As String = JsonHelper.GetJValue(oRequest.Item("External"), "")
			Dim sVersionINT As String = JsonHelper.GetJValue(oRequest.Item("Internal"), "")
			With Singleton.GetInstance()
				.VersionExternal = sVersionEXT
				Dim isplitINT() As String = sVersionINT.Split(".")
				.VersionInternal = Format(Val(isplitINT(0)), "00") & Format(Val(isplitINT(1)), "00") & Format(Val(isplitINT(2)), "000")
			End With

			Dim oJH As New JsonHelper
			oJH.SetResultState()
			Return oJH.GetAndClose
		Catch ex As Exception
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "SetVersion: " & ex.Message)
		End Try

	End Function

	''' <summary>
	''' Returns 100 when decoding yields nothing and 101 once today is past the expiry date; the
	''' expiry day itself still passes. The decoded layout is chars 0-1 zone, char 2 expert digit,
	''' chars 3-10 expiry yyyymmdd, and the rest the workbook password.
	''' </summary>
	Public Shared Function GetSecurity(ByVal sSecurity As String, ByRef iExpert As Integer, ByRef sRebate As String, ByRef sZone As String, ByRef sPrsPwd As String) As Integer
		Dim sInKey As String = Helper.BraretiaCrypt("D", "CRYPT_KEY_PLACEHOLDER", sSecurity)
		If sInKey.Length = 0 Then Return 100

		' A decoded key shorter than 11 characters throws here.
		Dim sToday As String = sInKey.Substring(3, 8)
		Dim dat As Date = Now
		' key yyyymmdd
		If Year(dat) > Val(sToday.Substring(0, 4)) Then Return 101
		If Year(dat) = Val(sToday.Substring(0, 4)) Then
			If Month(dat) > Val(sToday.Substring(4, 2)) Then Return 101
			If Month(dat) = Val(sToday.Substring(4, 2)) Then
				If Day(dat) > Val(sToday.Substring(6, 2)) Then Return 101
			End If
		End If

		' The outputs are written only after the expiry check, so a 100 or 101 result leaves the
		' caller's values unchanged.
		sZone = sInKey.Substring(0, 2)
		iExpert = CInt(sInKey.Substring(2, 1))
		sPrsPwd = sInKey.Substring(11)
		Return 0
	End Function

	''' <summary>
	''' Fills adRebate from one of two key formats and returns 0, or 100 on a decode or type
	''' mismatch. Val turns non-numeric text into 0.
	''' </summary>
	Public Shared Function GetRebate(ByVal sSecurity As String, ByRef adRebate() As Double, ByVal sType As String) As Integer
		' Allocates ten slots when the caller passes Nothing, for example after Shutdown; ByRef
		' hands the new array back.
		If adRebate Is Nothing Then ReDim adRebate(9)
		' Plain form: colon fields are prefix, zone and a semicolon list of values. A new zone
		' reloads the sType workbook so the base-data merge uses it, and the reload's status is
		' ignored. A short list leaves the later slots unchanged, and more than ten values
		' overflows the array.
		If sSecurity.StartsWith("BRARETIA:", StringComparison.InvariantCulture) Then
			Dim asplit() As String = sSecurity.Split(":"c)
			Dim asplit1() As String = asplit(2).Split(";"c)
			If Singleton.GetInstance.Zone <> asplit(1) Then
				Singleton.GetInstance.Zone = asplit(1)
				OpenCalcAndBaseWorkSheets(sType)
			End If
			For iCount As Integer = 0 To asplit1.Length - 1
				adRebate(iCount) = Val(asplit1(iCount))
			Next
			Return 0
		End If

		Dim sInKey As String = Helper.BraretiaCrypt("D", "CRYPT_KEY_PLACEHOLDER", sSecurity)
		If sInKey.Length = 0 Then Return 100
		' Encrypted form: the decoded text must begin with the product type, then
		' underscore-separated values follow. For example, "PT1_2_0_0_0_0_0_0_0_5" gives 1, 2, 0,
		' …, 5, and fewer than ten parts throws.
		If Not sInKey.StartsWith(sType) Then Return 100

		Dim sOutKey As String = sInKey.Substring(2)
		Dim split() As String = sOutKey.Split("_"c)

		For iCount As Integer = 0 To 9
			adRebate(iCount) = Val(split(iCount))
		Next
		Return 0
	End Function

	''' <summary>
	''' The zone is the first two decoded characters, the same position GetSecurity uses; the result
	''' is 100 when decoding yields nothing.
	''' </summary>
	Public Shared Function ReadZoneFromSecurityKey(ByVal sSecurity As String, ByRef sZone As String) As Integer
		Dim sInKey As String = Helper.BraretiaCrypt("D", "CRYPT_KEY_PLACEHOLDER", sSecurity)
		If sInKey.Length = 0 Then Return 100

		sZone = sInKey.Substring(0, 2)
		Return 0
	End Function

	Public Shared Function GetVersion(ByVal sVersion As String) As String
		Try
			Dim oJH As New JsonHelper
			With oJH.Writer
				.WritePropertyName("Version")
				.WriteValue(sVersion)
			End With
			oJH.SetResultState()
			Return oJH.GetAndClose
		Catch ex As Exception
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "GetVersion: " & ex.Message)
		End Try
	End Function

	''' <summary>
	''' The argument is ignored; the reply reports the Singleton's current zone.
	''' </summary>
	Public Shared Function GetZone(ByVal sVersion As String) As String
		Try
			Dim oJH As New JsonHelper
			With oJH.Writer
				.WritePropertyName("Zone")
				.WriteValue(Singleton.GetInstance.Zone)
			End With
			oJH.SetResultState()
			Return oJH.GetAndClose
		Catch ex As Exception
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "GetZone: " & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Order matters: data path, intern mode, version info, program key, zone override, the three
	''' workbooks, then debug settings. bStarted becomes True only after all of these succeed; an
	''' earlier return leaves it unchanged.
	''' </summary>
	Public Shared Function Startup(ByVal oRequest As JObject, ByRef bStarted As Boolean) As String
		Try
			Dim sProgKey As String = JsonHelper.GetJValue(oRequest.Item("ProgKey"), "")
			Dim sUser As String = JsonHelper.GetJValue(oRequest.Item("UserName"), "")
			Dim sPwd As String = JsonHelper.GetJValue(oRequest.Item("Password"), "")
			Dim sDataPath As String = JsonHelper.GetJValue(oRequest.Item("DataPath"), "")
			Dim sInternal As String = JsonHelper.GetJValue(oRequest.Item("InternValue"), "")
			Dim sZone As String = JsonHelper.GetJValue(oRequest.Item("Zone"), "")
			' CustomerID defaults to "000000" both when missing and when sent empty.
			Dim sCustomerID As String = JsonHelper.GetJValue(oRequest.Item("CustomerID"), "000000")
			Dim iExpert As Integer = JsonHelper.GetJValue(oRequest.Item("Expert"), -1)

			If sCustomerID = "" Then sCustomerID = "000000"
			If sProgKey = "" Then Return JsonHelper.SetRSTate("ER0001", RSType.RSERR)
			' A lone backslash is rejected up front because trimming it below would leave an empty
			' path.
			If sDataPath = "" Or sDataPath = "\" Then Return JsonHelper.SetRSTate("ER0002", RSType.RSERR)
			With Singleton.GetInstance
				.DataPath = sDataPath
				.Col = Nothing

				' An empty or unrecognised intern value gives mode 0 and discards the request's
				' zone, so only modes 1 and 2 can override the key's zone.
				If sInternal = "" Then
					.InternMode = 0
					sZone = ""
				ElseIf sInternal = "INTERN_MODE1_KEY_PLACEHOLDER" Then
					.InternMode = 1
				ElseIf sInternal = "INTERN_MODE2_KEY_PLACEHOLDER" Then
					.InternMode = 2
				Else
					.InternMode = 0
					sZone = ""
				End If

				' One trailing backslash is trimmed for the directory check; the Path.Combine
				' calls below use the untrimmed sDataPath, which Combine accepts either way.
				If .DataPath.EndsWith("\") Then
					.DataPath = .DataPath.Substring(0, .DataPath.Length - 1)
				End If
				Try
					If Not System.IO.Directory.Exists(.DataPath) Then
						Return JsonHelper.SetRSTate("ER0003", RSType.RSERR)
					End If
				Catch ex As Exception
					Return JsonHelper.SetRSTate("ER0004", RSType.RSERR)
				End Try

				' The external version is the file version of a library in the data folder; if the
				' file is missing, ER0004 is reused.
				Dim sVersionFileName As String = IO.Path.Combine(sDataPath, "CYVELIN.dll")
				If Not File.Exists(sVersionFileName) Then Return JsonHelper.SetRSTate("ER0004", RSType.RSERR)
				.VersionExternal = System.Diagnostics.FileVersionInfo.GetVersionInfo(sVersionFileName).FileVersion

				Dim oVersion As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
				' Major, Minor and Revision are used, skipping Build: version 2.5.x.17 gives
				' "0205017".
				.VersionInternal = Format(oVersion.Major, "00") & Format(oVersion.Minor, "00") & Format(oVersion.Revision, "000")

				Dim iret As Integer = GetSecurity(sProgKey, .Expert, .Rebate, .Zone, .PrsPwd)
				' A request Expert other than -1 replaces the key's digit, and it is applied even
				' when the key check then fails.
				If iExpert <> -1 Then .Expert = iExpert
				If iret <> 0 Then Return JsonHelper.SetRSTate("ER0005", RSType.RSERR)

				' The override must follow GetSecurity, which writes the key's zone, and precede
				' the workbook loads, whose merge reads Zone.
				If sZone <> "" Then .Zone = sZone
				.CustomerID = sCustomerID
				' The first failing mode's error is returned as is, and modes loaded before it
				' stay loaded.
				Dim sError As String = OpenCalcAndBaseWorkSheets("PT")
				If sError <> "OK" Then Return sError
				sError = OpenCalcAndBaseWorkSheets("GS")
				If sError <> "OK" Then Return sError
				sError = OpenCalcAndBaseWorkSheets("RT")
				If sError <> "OK" Then Return sError

				' Line one is the debug mode (read with Val) and line two a file path. With fewer
				' than two lines the previous values stay, and a missing file sets the mode to 0.
				sVersionFileName = IO.Path.Combine(sDataPath, "DebugModePT.txt")
				If Not File.Exists(sVersionFileName) Then
					.DebugModePT = 0
				Else
					Dim aline As String() = File.ReadAllLines(sVersionFileName)
					If aline.Length >= 2 Then
						.DebugFilePT = aline(1)
						.DebugModePT = Val(aline(0))
					End If
				End If

				sVersionFileName = IO.Path.Combine(sDataPath, "DebugModeRT.txt")
				If Not File.Exists(sVersionFileName) Then
					.DebugModeRT = 0
				Else
					Dim aline As String() = File.ReadAllLines(sVersionFileName)
					If aline.Length >= 2 Then
						.DebugFileRT = aline(1)
						.DebugModeRT = Val(aline(0))
					End If
				End If

				sVersionFileName = IO.Path.Combine(sDataPath, "DebugModeGS.txt")
				If Not File.Exists(sVersionFileName) Then
					.DebugModeGS = 0
				Else
					Dim aline As String() = File.ReadAllLines(sVersionFileName)
					If aline.Length >= 2 Then
						.DebugFileGS = aline(1)
						.DebugModeGS = Val(aline(0))
					End If
				End If
			End With
			bStarted = True
			Dim oJH As New JsonHelper
			oJH.SetResultState()
			Return oJH.GetAndClose
		Catch ex As Exception
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "Startup: " & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Prices one Code for ProdType and reloads only that mode's workbook, so it also works without
	''' Startup and sets bStarted itself. With an empty ProgKey, rebates, zone, expert and
	''' encryption key come straight from the request; otherwise they are decoded from RebateKey and
	''' ProgKey.
	''' </summary>
	Public Shared Function GetPriceAndWeight(ByVal oRequest As JObject, ByRef bStarted As Boolean) As String
		Try
			Dim sProgKey As String = JsonHelper.GetJValue(oRequest.Item("ProgKey"), "")
			Dim sSecurity As String = JsonHelper.GetJValue(oRequest.Item("RebateKey"), "")
			Dim sDataPath As String = JsonHelper.GetJValue(oRequest.Item("DataPath"), "")
			Dim sProdType As String = JsonHelper.GetJValue(oRequest.Item("ProdType"), "")
			Dim sCode As String = JsonHelper.GetJValue(oRequest.Item("Code"), "")

			If sCode = "" Then Return JsonHelper.SetRSTate("ER0017", RSType.RSERR)
			If sDataPath = "" Or sDataPath = "\" Then Return JsonHelper.SetRSTate("ER0002", RSType.RSERR)


			Dim iret As Integer = 0
			With Singleton.GetInstance
				If sProgKey = "" Then
					' new handling
					Dim aDouble(9) As Double
					' Request keys Rebate1 to Rebate10 map to slots 0 to 9, and missing keys give
					' 0.
					For iCount As Integer = 1 To 10
						aDouble(iCount - 1) = JsonHelper.GetJValue(oRequest.Item("Rebate" & iCount), 0)
					Next
					Select Case sProdType
						Case "PT"
							.RebPT = aDouble
						Case "RT"
							.RebRT = aDouble
						Case "GS"
							.RebGS = aDouble
					End Select
					.Zone = JsonHelper.GetJValue(oRequest.Item("Zone"), "")
					' When absent, Expert keeps the Singleton's current value.
					.Expert = JsonHelper.GetJValue(oRequest.Item("Expert"), .Expert)
					.PrsPwd = JsonHelper.GetJValue(oRequest.Item("EncryptionKey"), "")
				Else
					Select Case sProdType
						Case "RT"
							' GetRebate may switch Zone and reload the workbook, but GetSecurity
							' then overwrites Zone with the program key's zone before the reload
							' below.
							iret = GetRebate(sSecurity, Singleton.GetInstance.RebRT, sProdType)
						Case "PT"
							iret = GetRebate(sSecurity, Singleton.GetInstance.RebPT, sProdType)
						Case "GS"
							iret = GetRebate(sSecurity, Singleton.GetInstance.RebGS, sProdType)
					End Select
					If iret <> 0 Then Return JsonHelper.SetRSTate("ER0013", RSType.RSERR)
					iret = GetSecurity(sProgKey, .Expert, .Rebate, .Zone, .PrsPwd)
					If iret <> 0 Then Return JsonHelper.SetRSTate("ER0005", RSType.RSERR)
				End If

				.DataPath = sDataPath
				.Col = Nothing

				If .DataPath.EndsWith("\") Then
					.DataPath = .DataPath.Substring(0, .DataPath.Length - 1)
				End If
				Try
					If Not System.IO.Directory.Exists(.DataPath) Then
						Return JsonHelper.SetRSTate("ER0003", RSType.RSERR)
					End If
				Catch ex As Exception
					Return JsonHelper.SetRSTate("ER0004", RSType.RSERR)
				End Try

				' For an unknown ProdType sError stays "", which the check below treats as
				' success, and no workbook is reloaded.
				Dim sError As String = ""
				Select Case sProdType
					Case "PT"
						sError = OpenCalcAndBaseWorkSheets("PT")
					Case "RT"
						sError = OpenCalcAndBaseWorkSheets("RT")
					Case "GS"
						sError = OpenCalcAndBaseWorkSheets("GS")
				End Select
				If sError <> "" AndAlso sError <> "OK" Then Return sError

			End With

			bStarted = True

			Dim dPrice As Double = 0
			Dim dWeight As Double = 0
			Dim dPriceInt As Double = 0
			Dim dAnswer As Double
			Dim sText As String = ""
			Dim sValuta As String = ""
			Dim dWeightIntern As Double = 0
			Dim dPriceIntern As Double = 0

			Select Case sProdType
				Case "RT"
					' dAnswer is passed for three outputs that the reply does not use.
					iret = PriceBuilder.GetPriceAndWeightRT(sCode, dPrice, sValuta, dWeight, dAnswer, sText, dAnswer, dAnswer, dWeightIntern, dPriceIntern, dPriceInt)
				Case "PT"
					iret = PriceBuilder.GetPriceAndWeightPT(sCode, dPrice, sValuta, dWeight, sText, dWeightIntern, dPriceIntern, dPriceInt)
				Case "GS"
			End Select
			If iret <> 0 Then
				Return JsonHelper.SetRSTate("ER0014", RSType.RSERR)
			End If

			Dim oJH As New JsonHelper
			oJH = New JsonHelper
			With oJH.Writer
				.WritePropertyName("Price")
				.WriteValue(dPrice)
				.WritePropertyName("Valuta")
				.WriteValue(sValuta)
				.WritePropertyName("PriceIntern")
				.WriteValue(dPriceInt)
				.WritePropertyName("Weight")
				.WriteValue(dWeight)
			End With
			oJH.SetResultState()
			Return oJH.GetAndClose(False)
		Catch ex As Exception
			Return JsonHelper.SetRSTate("ER9999", RSType.RSERR, "Startup: " & ex.Message)
		End Try
	End Function

	''' <summary>
	''' Resets the listed session fields to empty, zero or Nothing and always replies with success.
	''' Parameter, table and price readers fail until a later Startup or GetPriceAndWeight loads
	''' them again.
	''' </summary>
	Public Shared Function Shutdown() As String
		With Singleton.GetInstance
			.PrsPwd = ""
			.DataPath = ""
			.DBPwd = ""
			.DBUser = ""
			.ExchangerType = ""
			.Expert = 0
			.GSDataTable = Nothing
			.GSParam = Nothing
			.GSPrice = Nothing
			.PTDataTable = Nothing
			.PTParam = Nothing
			.PTPrice = Nothing
			.Rebate = ""
			.RebGS = Nothing
			.RebPT = Nothing
			.RebRT = Nothing
			.RTDataTable = Nothing
			.RTParam = Nothing
			.RTPrice = Nothing
			.SystemMessage = ""
			.TZFactor = 0
			.Zone = ""
		End With
		Dim oJH As New JsonHelper
		oJH.SetResultState()
		Return oJH.GetAndClose
	End Function


End Class
