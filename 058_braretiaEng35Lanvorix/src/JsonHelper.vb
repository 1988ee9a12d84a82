Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json

''' <summary>
''' Builds one JSON text in memory. Construct it, write through the methods or Writer, then call
''' GetAndClose once. After that every writer field is Nothing and the instance cannot be written
''' again.
''' </summary>
Friend Class JsonHelper
    Implements IDisposable

#Region " Fields "
    Private msb As StringBuilder = Nothing
    Private msw As StringWriter = Nothing
    Private moWriter As JsonTextWriter = Nothing
#End Region

#Region " IDispose "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the StringWriter is disposed here. After GetAndClose it is already Nothing, so this
        ' does nothing.
        If Not msw Is Nothing Then
            msw.Dispose()
            msw = Nothing
        End If
    End Sub
#End Region

#Region " JsonHelper "

    ''' <summary>
    ''' Class Constructor
    ''' </summary>
    ''' <param name="bSetStartObject">Flag: true if an object Start shall be added</param>
    Public Sub New(Optional ByVal bSetStartObject As Boolean = True)

        msb = New StringBuilder()
        msw = New StringWriter(msb)
        moWriter = New JsonTextWriter(msw) With {.Formatting = Formatting.Indented}
        ' Pass False when the top level must not be an object, and call GetAndClose(False) to
        ' match.
        If bSetStartObject Then moWriter.WriteStartObject()

    End Sub

    Friend Function GetAndClose(Optional ByVal bSetEndObject As Boolean = True) As String

        If bSetEndObject Then moWriter.WriteEndObject()
        ' Closing flushes the writer so msb holds the complete text before it is read.
        moWriter.Close()
        Dim sb As String = msb.ToString()
        msb.Length = 0
        moWriter = Nothing
        msw = Nothing
        msb = Nothing
        Return sb

    End Function

    ''' <summary>
    ''' write common state information for the OK state into json object
    ''' </summary>
    Friend Sub SetResultState()
        SetResultState("OK", -1, String.Empty, Nothing)
    End Sub

    ''' <summary>
    ''' writes dataset element to open json object
    ''' </summary>
    ''' <param name="sMode">Current mode: RT, GS, PT</param>
    ''' <param name="oDataset">IDataset</param>
    ''' <returns>Flag: true for success</returns>
    Friend Function WriteDataSetToJsonObject(ByVal sMode As String, ByRef oDataset As Object) As Boolean
        Try
            Dim oFields As New SFields
            oFields.CreateFields(sMode)
            ' Each entry loses its first two characters and its last one. For example, "xxCalcy"
            ' gives "Calc", which is written as property Calc with the value of OCalc. An entry
            ' shorter than three characters fails Substring, and the function returns False.
            Dim aFields As String() = oFields.DataString(sMode).Split(";"c)
            With moWriter
                ' Starts a nested object without a name, so the caller must already have written
                ' the property name or opened an array.
                .WriteStartObject()
                For Each sField As String In aFields
                    sField = sField.Substring(2)
                    sField = sField.Substring(0, sField.Length - 1)
                    .WritePropertyName(sField)
                    .WriteValue(CallByName(oDataset, "O" & sField, CallType.Get))
                Next
                .WriteEndObject()
            End With

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

    ''' <summary>
    ''' writes json input to dataset 
    ''' </summary>
    ''' <param name="oRequest">json input object</param>
    ''' <param name="oDataset">current IDataset</param>
    ''' <param name="oPropToIgnore">filed to ignore for overwrite</param>
    ''' <returns>name of property to fail</returns>
    Friend Function WriteJsonInputToDataset(ByVal oRequest As Linq.JObject, ByRef oDataset As Object, ByVal ParamArray oPropToIgnore As String()) As String

        ' Declared outside the Try so the Catch can report which property failed.
        Dim sProp As String = ""

        Try

            For Each oPropJ As Linq.JProperty In oRequest.Children()
                ' Lowercase is enough because CallByName resolves members case-insensitively, so
                ' "bPres" sets IBPres. The ignore list is matched in upper case, so its entries
                ' must be upper case, e.g. "BPRES".
                sProp = oPropJ.Name.ToLowerInvariant()
                If Not oPropToIgnore.Contains(sProp.ToUpper(CultureInfo.InvariantCulture)) Then
                    ' A JSON null leaves the dataset value untouched.
                    If oPropJ.Value.Type <> Linq.JTokenType.Null Then
                        Dim oVal As Object
                        If oPropJ.Value.Type = Linq.JTokenType.Float Then
                            ' Floats are read as Double and converted to the member's type on
                            ' assignment, e.g. to a Decimal input.
                            oVal = oPropJ.Value.Value(Of Double)()
                        ElseIf oPropJ.Value.Type = Linq.JTokenType.Integer Then
                            ' An integer outside the Int32 range throws here, and the property
                            ' name is returned.
                            oVal = oPropJ.Value.Value(Of Integer)()
                        ElseIf oPropJ.Value.Type = Linq.JTokenType.Boolean Then
                            oVal = oPropJ.Value.Value(Of Boolean)()
                        ElseIf oPropJ.Value.Type = Linq.JTokenType.Date Then
                            oVal = oPropJ.Value.Value(Of DateTime)()
                        ElseIf oPropJ.Value.Type = Linq.JTokenType.String Then
                            oVal = oPropJ.Value.Value(Of String)()
                        Else
                            ' Arrays and objects are passed as the token itself. Only Object
                            ' members can take them.
                            oVal = oPropJ.Value
                        End If
                        ' An unknown name or an unconvertible value throws and ends the loop.
                        ' Properties already set stay set.
                        CallByName(oDataset, "I" & sProp, CallType.Set, oVal)
                    End If
                End If
            Next
            ' An empty string means every property was applied.
            Return ""

        Catch ex As Exception

            Return sProp

        End Try
    End Function

    ''' <summary>
    ''' write a message object as json string to array object
    ''' </summary>
    ''' <param name="oMsg">Message object</param>
    Friend Sub WriteMessageToArray(ByVal oMsg As Message)

        ' Writes one unnamed object, so the caller must have an array open. RType is always 1
        ' here.
        With moWriter
            .WriteStartObject()
            moWriter.WritePropertyName("RState")
            moWriter.WriteValue(oMsg.ID)
            moWriter.WritePropertyName("RType")
            moWriter.WriteValue(1)
            moWriter.WritePropertyName("RInfo")
            moWriter.WriteValue(oMsg.Text)
            If Not oMsg.Arguments Is Nothing AndAlso oMsg.Arguments.length <> 0 Then
                moWriter.WritePropertyName("RArgs")
                moWriter.WriteStartArray()
                ' When the first argument is itself an array, only its elements are written and
                ' any further arguments are dropped. For example, {{"a","b"},"c"} gives ["a","b"].
                If Not IsArray(oMsg.Arguments(0)) Then
                    For Each oArg In oMsg.Arguments
                        moWriter.WriteValue(oArg)
                    Next
                Else
                    For Each oArg In oMsg.Arguments(0)
                        moWriter.WriteValue(oArg)
                    Next
                End If
                moWriter.WriteEnd()
            End If
            .WriteEndObject()
        End With

    End Sub

    ''' <summary>
    ''' write common state information accordingly to Result state into json object / array
    ''' </summary>
    ''' <param name="sRState">current State: OK ER WA FA</param>
    ''' <param name="iRType">Error state: 1 remark ... 4 fatal</param>
    ''' <param name="sRInfo">Error Info</param>
    ''' <param name="oRArgs">Args array like {'Arg1', 'Arg2'}</param>
    ''' <remarks>
    ''' writes
    ''' - Result state RState
    ''' - Error Type RType (if state is not OK)
    ''' - Error Info RInfo (if state is not OK)
    ''' - Error Args RArgs (if state is not OK and args are given)
    ''' </remarks>
    Friend Sub SetResultState(ByVal sRState As String, ByVal iRType As Integer, ByVal sRInfo As String, ByVal ParamArray oRArgs() As Object)

        ' Writes into the object the caller has open. RState is always written.
        moWriter.WritePropertyName("RState")
        moWriter.WriteValue(sRState)
        ' The comparison is exact and case-sensitive. Only "OK" suppresses RType, RInfo and RArgs.
        If sRState <> "OK" Then
            moWriter.WritePropertyName("RType")
            moWriter.WriteValue(iRType)
            moWriter.WritePropertyName("RInfo")
            moWriter.WriteValue(sRInfo)
            If Not oRArgs Is Nothing AndAlso oRArgs.Count <> 0 Then
                moWriter.WritePropertyName("RArgs")
                moWriter.WriteStartArray()
                ' Same array handling as WriteMessageToArray: a first argument that is an array
                ' replaces the whole list.
                If Not IsArray(oRArgs(0)) Then
                    For Each oArg As Object In oRArgs
                        moWriter.WriteValue(oArg)
                    Next
                Else
                    For Each oArg As Object In oRArgs(0)
                        moWriter.WriteValue(oArg)
                    Next
                End If
                moWriter.WriteEnd()
            End If
        End If

    End Sub

    ''' <summary>
    ''' create open common state information accordingly to Result state into json object / array
    ''' </summary>
    ''' <param name="sRState">current State: OK ER WA FA</param>
    ''' <param name="iRType">Error state: 1 remark ... 4 fatal</param>
    ''' <param name="sRInfo">Error Info</param>
    ''' <param name="oRArgs">Args array like {'Arg1', 'Arg2'}</param>
    ''' <returns>Json object string including the startobject string</returns>
    Public Shared Function SetRSTate(ByVal sRState As String, ByVal iRType As Integer, ByVal sRInfo As String, ParamArray oRArgs() As Object) As String

        Dim oHelper As New JsonHelper(True)
        ' Nothing also counts as empty here, so a missing text is taken from the message store,
        ' keyed by the state code.
        If sRInfo = String.Empty Then
            oHelper.SetResultState(sRState, iRType, Messages.GetInstance.MessageStore(sRState), oRArgs)
        Else
            oHelper.SetResultState(sRState, iRType, sRInfo, oRArgs)
        End If
        ' Returns a complete object, start and end included.
        Return oHelper.GetAndClose()

    End Function

    ''' <summary>
    ''' Short forms: the error type defaults to RSERR and the text to the message store's.
    ''' </summary>
    Public Shared Function SetRSTate(ByVal sRState As String, Optional ByVal iRType As Integer = RSType.RSERR) As String
        Return SetRSTate(sRState, iRType, String.Empty)
    End Function

    ''' <summary>
    ''' read a single or array value from json object input like a value
    ''' </summary>
    ''' <param name="oVal">Jobject to be read</param>
    ''' <param name="oDefault">default value if no could be read</param>
    ''' <returns>single value or array of values or default value</returns>
    Public Shared Function GetJValue(ByVal oVal As Object, ByVal oDefault As Object) As Object

        ' Nothing is never a JArray, so a Nothing input goes to the Else branch and returns
        ' oDefault.
        If TypeOf oVal Is Linq.JArray Then
            If oVal Is Nothing Then Return oDefault
            Dim oArr As Linq.JArray = CType(oVal, Linq.JArray)
            Dim oItem As Linq.JValue = CType(oArr.Children.FirstOrDefault(), Linq.JValue)
            Dim aVal(oArr.Children.Count - 1) As Object
            Dim iCount As Integer = 0
            ' Every element must be a plain value. A nested array or object throws
            ' InvalidCastException.
            For Each oCld As Linq.JValue In oArr.Children
                aVal(iCount) = oCld.Value
                iCount += 1
            Next
            Return aVal

        Else
            If oVal Is Nothing Then Return oDefault
            ' Non-array input is returned as given. A JValue is not unwrapped.
            Return oVal

        End If

    End Function

    ''' <summary>
    ''' Access to JsonTextWriter
    ''' </summary>
    Friend ReadOnly Property Writer As JsonTextWriter
        Get
            ' Nothing after GetAndClose.
            Return moWriter
        End Get
    End Property

#End Region

#Region " BaseDataTable Serialization "

    Public Shared Function SerializeBaseDataTable(ByVal sMode As String) As String

        Dim oTab As DataTable = Nothing
        ' The mode match is case-sensitive. Any other mode leaves oTab as Nothing, and the result
        ' is the text null.
        Select Case sMode
            Case "PT"
                oTab = Singleton.GetInstance.PTDataTable
            Case "GS"
                oTab = Singleton.GetInstance.GSDataTable
            Case "RT"
                oTab = Singleton.GetInstance.RTDataTable
        End Select
        Return Newtonsoft.Json.JsonConvert.SerializeObject(oTab)

    End Function

#End Region

End Class
