' Runs one calculation for a dataset. It looks up the matching database row and builds the
' definition parts from it. It then calls the late-bound Milazo_RWT for winter and/or summer, and
' once more for the ERG pass, checking each result and copying it into the dataset. Each call
' replaces the shared moResult, and WriteLogDataB dumps whatever moResult holds at that moment, so
' each log must be written between a call and the next one. Logging only happens when debug mode
' is on, and it appends plain text to a debug file.
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json

Partial Friend Class RTInterface

    ''' <summary>
    ''' Declared as Object, so Milazo_RWT and every member read from its result are resolved
    ''' late-bound at run time, with no compile-time check.
    ''' </summary>
    Private moCyvelin As Object
    ''' <summary>
    ''' Holds the result of the most recent Milazo_RWT call; the winter, summer and ERG runs each
    ''' overwrite it.
    ''' </summary>
    Private moResult As Object

#Region "Protokoll"
    Private Sub WriteLogDataB(ByVal sState As String)
        'Protokolldatei schreiben
        'Voraussetzung:
        '  Singleton.DebugFileRT muss mit Dateinamen (inklusive Verzeichnis), in die der Debugdaten-Code geschrieben werden soll, gefüllt sein
        '  Singleton.DebugModeRT muss = 1 sein, sonst wird nicht protokolliert


        Dim oSingleton As Singleton = Singleton.GetInstance()

        ' Only 0 disables logging; any other value logs, not just 1.
        If oSingleton.DebugModeRT = 0 Then
            Exit Sub
        End If

        Dim oStringBuilder As New System.Text.StringBuilder

        oStringBuilder.AppendLine("STATE=" & sState)
        oStringBuilder.Append("ERRORCODES=")
        ' Codes are joined by commas; Str gives non-negative numbers a leading space, so codes
        ' {0,3} are written as "ERRORCODES= 0, 3".
        For i = 0 To moResult.errorcodes.values.length - 1
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.errorcodes.values(i)))
        Next
        oStringBuilder.AppendLine("")
        oStringBuilder.AppendLine("RESULTS=")
        For i = 0 To moResult.result.values.length - 1
            ' The + binds tighter than &, so i + 1 is added as a number before joining: i = 0
            ' gives the line "  (1)  " followed by the value, which numbers the results from 1.
            oStringBuilder.AppendLine("  (" & i + 1 & ")  " & Str(moResult.result.values(i)))
        Next

        'Results
        oStringBuilder.Append("AIR_Vdot_h=")
        ' Every Air array is read at exactly four indices, 0 to 3, so each must have at least four
        ' entries or the loop fails.
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.Vdot_h(i)))
        Next

        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_Vdot=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.Vdot(i)))
        Next

        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_mdot=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.mdot(i)))
        Next

        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_T=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.T(i)))
        Next

        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_x=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.x(i)))
        Next

        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_xliquid=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.xliquid(i)))
        Next


        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_h=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.h(i)))
        Next

        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_rho=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.rho(i)))
        Next

        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_p=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.p(i)))
        Next

        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_v=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.v(i)))
        Next

        oStringBuilder.AppendLine("")
        oStringBuilder.Append("AIR_rF=")
        For i = 0 To 3
            If i > 0 Then
                oStringBuilder.Append(",")
            End If
            oStringBuilder.Append(Str(moResult.Air.rF(i)))
        Next
        oStringBuilder.AppendLine("")
        ' The dashed line separates one logged state from the next, since every call appends to
        ' the same file.
        oStringBuilder.AppendLine("-------------------------------------------------------------------------------------------------")


        'VarData convertieren
        Dim sVarDataSerialized As String

        sVarDataSerialized = oStringBuilder.ToString

        'Schreiben
        Try
            ' AppendAllText creates the file if it does not exist; any error is swallowed so a
            ' logging failure never stops the calculation.
            System.IO.File.AppendAllText(oSingleton.DebugFileRT, sVarDataSerialized)
        Catch ex As Exception
        End Try

        oSingleton = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' Returns False when no row is found or any CheckResult fails, which stops the remaining runs;
    ''' otherwise returns True.
    ''' </summary>
    Public Function Calculate(ByVal oData As IDatasetRT) As Boolean
        'finde die Zeile in der HoCal-Datenbank
        'wenn wir die Zeile nicht finden können, wird False zurückgegeben
        Dim oRow As DataRow = FindLine(oData)
        If oRow Is Nothing Then
            Return False
        End If

        ' The definition is built once from the row and reused unchanged by the winter, summer and
        ' ERG calls.
        moDef.definition = CreateDefinition(oRow, oData)
        moDef.geometry = CreateGeometry(oRow, oData)
        moDef.physical = CreatePhysical(oRow, oData)
        moDef.parameter = CreateParameter(oRow, oData)
        moDef.Acoustic_input = CreateAcoustic(oRow, oData)

        ' Winter run: the control and air values are rebuilt, then the result is logged before it
        ' is checked.
        If oData.IActivew Then
            'create controlvalues for winter
            CreateControl(oData)
            'create airvalues for winter
            FillAirData("W", oData)
            WriteLogDataA("INPUT-W")
            moResult = moCyvelin.Milazo_RWT(moAir, moDef, moCtrl)
            'check the errorcodes from CYVELIN
            WriteLogDataB("RESULT-W")
            If CheckResult("W", oData) = False Then
                Return False
            End If
            FillResultData("W", oData)
        End If

        ' Summer run: the same steps as winter, but the result is logged only after CheckResult
        ' passes, so a failed summer check writes no RESULT-S entry.
        If oData.IActives Then
            'create controlvalues for summer
            CreateControl(oData)
            'create airvalues for summer
            FillAirData("S", oData)
            WriteLogDataA("INPUT-S")
            moResult = moCyvelin.Milazo_RWT(moAir, moDef, moCtrl)
            'check the errorcodes from CYVELIN
            If CheckResult("S", oData) = False Then
                Return False
            End If
            WriteLogDataB("RESULT-S")
            FillResultData("S", oData)
        End If
        ' The ERG run happens regardless of the season flags and is neither preceded by
        ' CreateControl nor logged; it reuses the current moDef and moCtrl.
        FillAirDataERG(oData)
        moResult = moCyvelin.Milazo_RWT(moAir, moDef, moCtrl)
        'check the errorcodes from CYVELIN
        If CheckResult("E", oData) = False Then
            Return False
        End If
        FillResultDataERG(oData)


        Return True


    End Function

End Class
