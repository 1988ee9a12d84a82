' Takes JSON command requests, routes each one to a handler, and runs rebate calculations through
' workers that are created on first use and then kept. ExecuteCommand parses the request and
' checks CMD against the startup gate. It then hands the request to a LanvorixEngineHelper routine
' or to one of the private methods. Calc validates the batch mode and rebate key, copies the
' request into a mode-specific dataset, and calls the worker's Calculate. It returns either the
' result count or the full result array. Each worker keeps its results in pResults, so the
' READRESULT commands can later fetch one result by index, and the Messages singleton collects the
' messages that GetMessageList and GetMessageCount report.
Option Explicit On
Public Class LanvorixEngine
    Private Const pVersion As String = "00.09.012"
    ''' <summary>
    ''' Only the gate in ExecuteCommand reads this flag. It is handed to Startup, GetFields and
    ''' GetPriceAndWeight, and no code in this class assigns it besides its initializer.
    ''' </summary>
    Private mbStarted As Boolean = False
    ''' <summary>
    ''' The workers stay Nothing until the first Calc in their mode, then live as long as the engine
    ''' so ReadResult can reach their last results.
    ''' </summary>
    Private moRTWorker As RTWorker = Nothing
    Private moPTWorker As PTWorker = Nothing
    Private moGSWorker As GSWorker = Nothing
    'Die erste Hauptfunktion, die aufgerufen wird. Rueckgabe JSON-String
    Public Function ExecuteCommand(ByRef sRequestData As String) As String

        Dim sResponseData As String
        Dim sCMD As String
        Dim Request As Newtonsoft.Json.Linq.JObject

        'Kontrolle, ob aktive Session
        ' Anfrage als Jobject parsen
        Request = Newtonsoft.Json.Linq.JObject.Parse(sRequestData)
        sResponseData = ""
        'zulässige Kommandos ohne Session
        sCMD = JsonHelper.GetJValue(Request("CMD"), "")
        ' Until mbStarted is True, only STARTUP, GETPRICEANDWEIGHT, READZONEFROMSECURITYKEY and
        ' READREBATE get past this check. For example, GETVERSION sent before startup returns
        ' ER9101, and once started every command passes.
        If StrComp(sCMD, "STARTUP", vbTextCompare) <> 0 And Not mbStarted _
            And StrComp(sCMD, "GETPRICEANDWEIGHT", vbTextCompare) <> 0 _
            And StrComp(sCMD, "READZONEFROMSECURITYKEY", vbTextCompare) <> 0 _
            And StrComp(sCMD, "READREBATE", vbTextCompare) <> 0 Then
            Return JsonHelper.SetRSTate("ER9101")
        End If

        ' A command that matches no case, and READRESULTGS, leaves sResponseData empty, so the
        ' caller gets an empty string rather than a JSON state.
        Select Case sCMD
            Case "SETVERSION"
                sResponseData = LanvorixEngineHelper.SetVersion(Request)
            Case "GETVERSION"
                ' GETVERSION and GETZONE both receive the private GetVersion string, not the
                ' Singleton itself.
                sResponseData = LanvorixEngineHelper.GetVersion(GetVersion)
            Case "GETZONE"
                sResponseData = LanvorixEngineHelper.GetZone(GetVersion)
            Case "READREBATE"
                sResponseData = LanvorixEngineHelper.ReadRebates(Request)
            Case "READZONEFROMSECURITYKEY"
                sResponseData = LanvorixEngineHelper.ReadZoneFromSecurityKey(Request)
            Case "STARTUP"
                sResponseData = LanvorixEngineHelper.Startup(Request, mbStarted)
            Case "GETFIELDS"
                sResponseData = LanvorixEngineHelper.GetFields(Request, mbStarted)
            ' CALCPWT runs in PT mode, CALCGGST in GS mode and CALCRTX in RT mode, and these mode
            ' strings must match the cases in Calc and ReadResult.
            Case "CALCPWT"  '  RT + PT + GS
                sResponseData = Calc("PT", Request)
            Case "CALCGGST"
                sResponseData = Calc("GS", Request)
            Case "CALCRTX"
                sResponseData = Calc("RT", Request)
            ' Two command names map to each result reader, and GS results have no reader wired
            ' here.
            Case "READRESULTPWT", "READRESULTPT"
                sResponseData = ReadResult(Request, "PT")
            Case "READRESULTRTX", "READRESULTRT"
                sResponseData = ReadResult(Request, "RT")
            Case "READRESULTGS" 'unnötig
                'Do Nothing
            Case "GETPARAM"
                sResponseData = LanvorixEngineHelper.ReadParam(Request)
            Case "GETBASEDATA"
                sResponseData = LanvorixEngineHelper.ReadBaseData(Request)
            Case "GETMESSAGELIST"
                sResponseData = GetMessageList()
            Case "GETMESSAGECOUNT"
                sResponseData = GetMessageCount()
            Case "GETPRICEANDWEIGHT"
                sResponseData = LanvorixEngineHelper.GetPriceAndWeight(Request, mbStarted)
        End Select
        Return sResponseData
    End Function
    Private Function GetVersion() As String
        Dim sResult As String = ""
        ' The version string is "C" when InternMode is 1 and "B" for any other value, followed by
        ' external and internal version joined by a hyphen. For example, InternMode 1 with
        ' versions 3 and 14 gives "C3-14".
        Dim oS As Singleton = Singleton.GetInstance
        If oS.InternMode = 1 Then
            sResult = "C"
        Else
            sResult = "B"
        End If
        sResult &= String.Format("{0}-{1}", oS.VersionExternal, oS.VersionInternal)
        oS = Nothing
        Return sResult
    End Function
    Private Function Calc(ByVal sMode As String, ByVal oRequest As Newtonsoft.Json.Linq.JObject) As String
        Try
            'Hier läuft eine BerechnungsAnfrage auf
            Dim nBatchMode As Integer = JsonHelper.GetJValue(oRequest("BatchMode"), 0)
            Dim sRebKey As String = JsonHelper.GetJValue(oRequest("RebateKey"), "")
            Dim sRC As String
            ' BatchMode defaults to 0 when absent. Any value other than 0 or 1, for example 2,
            ' returns ER0008 with the field name and the value.
            If nBatchMode <> 0 And nBatchMode <> 1 Then
                Return JsonHelper.SetRSTate("ER0008", 1, "", "Batchmode", nBatchMode)
            End If
            ' Count here is the character count of the key, so a missing or empty RebateKey
            ' returns ER0013 before any rebate lookup.
            If sRebKey.Count = 0 Then
                Return JsonHelper.SetRSTate("ER0013")
            End If
            Dim nRet As Integer = 0
            ' The rebate table passed depends on the mode. A non-zero return from GetRebate reuses
            ' ER0013, so the caller cannot tell an unknown key from an empty one.
            Select Case sMode
                Case "RT"
                    nRet = LanvorixEngineHelper.GetRebate(sRebKey, Singleton.GetInstance.RebRT, sMode)
                Case "PT"
                    nRet = LanvorixEngineHelper.GetRebate(sRebKey, Singleton.GetInstance.RebPT, sMode)
                Case "GS"
                    nRet = LanvorixEngineHelper.GetRebate(sRebKey, Singleton.GetInstance.RebGS, sMode)
            End Select
            If nRet <> 0 Then
                Return JsonHelper.SetRSTate("ER0013")
            End If
            'Input to Dataset
            Dim oDataset As Object = Nothing
            Dim oWorker As Object = Nothing
            Select Case sMode
                Case "RT"
                    oDataset = New IDatasetRT
                    'nur einmal geht das IsStarted nicht da er data laden muss
                    If moRTWorker Is Nothing Then
                        moRTWorker = New RTWorker
                        If Not moRTWorker.Startup Then
                            Return JsonHelper.SetRSTate("ER0015")
                        End If
                    End If
                    oWorker = moRTWorker
                Case "PT"
                    If moPTWorker Is Nothing Then
                        moPTWorker = New PTWorker
                        If Not moPTWorker.Startup Then
                            Return JsonHelper.SetRSTate("ER0015")
                        End If
                    End If
                    oDataset = New IDatasetPT
                    oWorker = moPTWorker
                Case "GS"
                    If moGSWorker Is Nothing Then
                        moGSWorker = New GSWorker
                    End If
                    oDataset = New IDatasetGS
                    oWorker = moGSWorker
            End Select
            Dim Jh As New JsonHelper(False)
            ' Every request property except CMD, BATCHMODE and REBATEKEY is copied into the
            ' dataset. Any non-empty text that comes back is passed as the argument of ER0010.
            sRC = Jh.WriteJsonInputToDataset(oRequest, oDataset, "CMD", "BATCHMODE", "REBATEKEY")
            If sRC <> "" Then
                Return JsonHelper.SetRSTate("ER0010", 1, "", sRC)
            End If
            ' The message list is cleared first so that, if Calculate fails, the first message
            ' left is from this run. Its ID and arguments become the error state, and an empty
            ' list falls back to ER0016.
            Messages.GetInstance.Clear()
            If Not oWorker.Calculate(oDataset) Then
                Dim oMsgs As Messages = Messages.GetInstance
                If oMsgs.Container.Count <> 0 Then
                    Return JsonHelper.SetRSTate(oMsgs.Container.Values.ElementAtOrDefault(0).ID, 1, "", oMsgs.Container.Values.ElementAtOrDefault(0).Arguments)
                End If
                Return JsonHelper.SetRSTate("ER0016")
            End If
            ' Batch mode returns only the number of results with a result state. The results
            ' themselves stay in the worker for later READRESULT calls.
            If nBatchMode = 1 Then
                'output for batch: Results.Count
                Jh = New JsonHelper(True)
                With Jh.Writer
                    .WritePropertyName("Results")
                    .WriteValue(oWorker.pResults.Count)
                End With
                Jh.SetResultState()
            Else
                ' Outside batch mode, an empty result list returns ER0016. Otherwise every result
                ' becomes one array element, and the first element that fails to serialise aborts
                ' with ER0011.
                If oWorker.pResults.Count = 0 Then
                    Return JsonHelper.SetRSTate("ER0016")
                End If
                Jh = New JsonHelper(False)
                With Jh.Writer
                    .WriteStartArray()
                    For Each item As Object In oWorker.pResults
                        If Not Jh.WriteDataSetToJsonObject(sMode, item) Then
                            Return JsonHelper.SetRSTate("ER0011")
                        End If
                    Next
                    .WriteEndArray()
                End With
            End If
            ' The flag passed to GetAndClose matches how Jh was constructed: True for the batch
            ' writer, which carries a result state, and False for the plain array.
            Calc = Jh.GetAndClose(nBatchMode = 1)
        Catch ex As Exception
            ' Any exception in the calculation path returns ER9999, with the mode and the
            ' exception text.
            Return JsonHelper.SetRSTate("ER9999", 1, "Calc" & sMode & ": " & ex.Message)
        End Try
    End Function
    Private Function ReadResult(ByVal oRequest As Newtonsoft.Json.Linq.JObject, ByVal sMode As String) As String
        Try
            Dim oWorker As Object = Nothing
            Select Case sMode
                Case "RT"
                    If moRTWorker Is Nothing Then
                        Return JsonHelper.SetRSTate("ER0015")
                    End If
                    oWorker = moRTWorker
                Case "PT"
                    If moPTWorker Is Nothing Then
                        Return JsonHelper.SetRSTate("ER0015")
                    End If
                    oWorker = moPTWorker
                Case "GS"
                    If moGSWorker Is Nothing Then
                    End If
                    oWorker = moGSWorker
            End Select
            ' Index is 1-based, so Index 1 reads pResults(0). A value below 1 or above the result
            ' count, for example 4 when three results exist, returns E0009.
            Dim nIdx As Integer = JsonHelper.GetJValue(oRequest("Index"), "")
            If nIdx < 1 Or nIdx > oWorker.pResults.Count Then
                Return JsonHelper.SetRSTate("E0009")
            End If
            Dim Jh As New JsonHelper(False)
            ' A single result is written as one JSON object, and a write failure reports ER0011
            ' with the mode and the index.
            If Not Jh.WriteDataSetToJsonObject(sMode, oWorker.pResults(nIdx - 1)) Then
                Return JsonHelper.SetRSTate("ER0011", 1, "", "ReadResult" & sMode & ": ", nIdx)
            End If
            Return Jh.GetAndClose
        Catch ex As Exception
            Return JsonHelper.SetRSTate("ER9999", 1, "ReadResult" & sMode & ": " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' The array holds every message currently in the singleton. Calc clears the list before each
    ''' calculation, so after one run it shows what that run recorded.
    ''' </summary>
    Private Function GetMessageList() As String
        'Array praeparieren
        Dim oHelper As New JsonHelper(False)
        With oHelper.Writer
            .WriteStartArray()
        End With
        'messagelist holen
        For Each oM As Message In Messages.GetInstance.Container.Values
            'und in Array einfuegen
            oHelper.WriteMessageToArray(oM)
        Next
        With oHelper.Writer
            .WriteEndArray()
        End With
        Return oHelper.GetAndClose
    End Function
    ''' <summary>
    ''' Returns the message count as a Count property alongside a result state, and any exception
    ''' becomes ER9999.
    ''' </summary>
    Private Function GetMessageCount() As String
        'Easy, nur Anzahl von der Liste
        Try
            Dim oHelper As New JsonHelper(True)

            With oHelper.Writer
                .WritePropertyName("Count")
                .WriteValue(Messages.GetInstance.Container.Count)
            End With
            oHelper.SetResultState()
            Return oHelper.GetAndClose(True)
        Catch ex As Exception
            Return JsonHelper.SetRSTate("ER9999", 1, "GetMessageCount: " & ex.Message)
        End Try
    End Function
End Class
