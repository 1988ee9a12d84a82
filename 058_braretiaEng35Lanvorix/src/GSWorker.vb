' Loads the base workbook LanvorixBase.xlsx through SpreadsheetGear and keeps it in the shared
' Singleton cache so that later calculations reuse it. Calculate copies shared state from the
' Singleton into fields, then calls LoadCache. LoadCache either opens the workbook on the first
' pass or takes the workbook and parameters back from the cache. OpenWorkBook reports failures
' through a ByRef error code and the Singleton system message rather than by throwing.
Imports SpreadsheetGear
Imports System.IO
Imports System.Collections.Generic

Friend Class GSWorker
    Private mCol As Collection ''getter LANVORIX base data cache
    Private mResults As Integer ''number of results
    Private mInp As SFields 'pointer to input data- record
    Private mSystemMessage As String ''message on the server side
    Private mSplitterType As String ''type of exchanger

    Private mWB As IWorkbook = Nothing ''workbook data
    ''' <summary>
    ''' The table and parameter dictionaries are stored in and read from the Singleton cache under
    ''' PTBaseTS and PTParTS.
    ''' </summary>
    Private mPTB As SortedDictionary(Of String, Object) ''table data
    Private mPAR As Dictionary(Of String, Object) ''parameters
    Private mData As IDatasetGS ''results 

    Sub New() ''constructor
    End Sub

    ''=============================================================================

    Public Function Calculate(Optional ByVal oData As IDatasetGS = Nothing) As Integer
        Dim iError As Integer = 0 ''error 
        Dim mSing As Singleton = Singleton.GetInstance() ''pointer to cache
        mCol = mSing.Col
        mResults = 0 ''results- number
        mInp = mSing("INP")  ''input parameter
        mSystemMessage = ""
        mSplitterType = mSing.ExchangerType ' 1001321 2015/11/12 
        mSing = Nothing
        iError = 0
        ' Any nonzero code from loading becomes mc_ErrorEC, so the detailed code does not reach
        ' the caller.
        iError = LoadCache(Nothing) ' Load base if necessary
        If (iError <> 0) Then
            Return Errors.mc_ErrorEC
        End If

        Return Errors.mc_ErrorOK
    End Function


    '''' DATA
    ''=============================================================================
    ''getting cache of hovbase data
    Private Function LoadCache(Optional ByVal p_lang As String = Nothing) As Integer
        Dim iError As Integer ' Error
        Dim oSing As Singleton = Singleton.GetInstance() ''pointer to cache
        ' The "X" flag marks a filled cache. It is set only after the workbook opens, so a failed
        ' open is tried again on the next call.
        If oSing("CacheTS", "") <> "X" Then

            Try
                ' Load Base
                mWB = OpenWorkBook(Path.Combine(oSing.DataPath, "LanvorixBase.xlsx"), oSing.PrsPwd, iError) ' LanvorixBase.xlsx contains base data for all exchanger types.
                If (iError <> Errors.mc_ErrorOK) Then
                    Return iError
                End If

                oSing("WBookTS") = mWB
                oSing("PTBaseTS") = mPTB
                oSing("PTParTS") = mPAR

                oSing("CacheTS") = "X"
                Return Errors.mc_ErrorOK

            Catch ex As Exception
                oSing.SystemMessage = ex.Message
                Return Errors.mc_ErrorBD
            End Try
        Else
            ' On a cache hit only the workbook and the parameters are restored; mPTB keeps its
            ' current value.
            mWB = CType(oSing("WBookTS"), IWorkbook)
            mPAR = CType(oSing("PTParTS"), Dictionary(Of String, Object))
            Return Errors.mc_ErrorOK
        End If
    End Function


    '''' service
    ''=============================================================================

    ''getting workbook
    Private Shared Function OpenWorkBook(ByVal sFileName As String, ByVal sPassword As String, ByRef iError As Integer) As IWorkbook

        Dim m_WorkbookSet As IWorkbookSet = Nothing ''file of the exel-workbook
        Dim m_Workbook As IWorkbook = Nothing 'workbook

        OpenWorkBook = Nothing
        iError = 0

        If (File.Exists(sFileName)) Then ' OK
            Try
                m_WorkbookSet = Factory.GetWorkbookSet()

                ' An empty password opens the file without one.
                If (sPassword = "") Then
                    m_Workbook = m_WorkbookSet.Workbooks.Open(sFileName)
                Else
                    m_Workbook = m_WorkbookSet.Workbooks.Open(sFileName, sPassword)
                End If
                Return m_Workbook
            Catch ex As Exception
                ' 9100 marks a failed open, with the full exception text kept as the system
                ' message; 9008 below marks a missing file.
                iError = 9100
                Dim oSing As Singleton = Singleton.GetInstance
                oSing.SystemMessage = ex.ToString
                oSing = Nothing
                Return Nothing
            End Try
        Else
            iError = 9008
            Return Nothing

        End If
    End Function

End Class
