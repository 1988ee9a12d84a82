' Calculate finds a matching data row for the given dataset, builds the shared definition,
' geometry, physical, parameter and acoustic parts into moDef, and then calls Milazo_PWT on the
' late-bound moCyvelin object for up to three cases: W and S, each only when its active flag is
' set, and then E every time. Each case reads its air data into moAir and writes its output to
' moResult. Each output is checked before it is copied back into the dataset, and the first failed
' check ends the run. When debug mode is on, WriteLogDataB appends a text dump of moResult to a
' debug file after the W and S calls.
Option Strict Off
Option Explicit On

Imports System.IO

Imports Newtonsoft
Imports Newtonsoft.Json

Partial Friend Class PTInterface

    ''' <summary>
    ''' Declared As Object, so Milazo_PWT is resolved at run time through late binding, which Option
    ''' Strict Off allows.
    ''' </summary>
    Private moCyvelin As Object

    ''' <summary>
    ''' Does nothing unless DebugModePT is non-zero. It then builds one text block from the current
    ''' moResult and appends it to DebugFilePT: a STATE line, the error codes separated by commas,
    ''' the numbered results, eleven AIR lines and a separator line.
    ''' </summary>
    Private Sub WriteLogDataB(ByVal sState As String)
        Dim oSing As Singleton
        Dim strInpData As String
        Dim oSb As System.Text.StringBuilder
        Dim ii1 As Integer
        Dim ii2 As Integer, ii3 As Integer, ii4 As Integer, ii5 As Integer
        Dim ii6 As Integer, ii7 As Integer, ii8 As Integer, ii9 As Integer
        Dim ii10 As Integer, ii11 As Integer, ii12 As Integer, ii13 As Integer

        oSing = Singleton.GetInstance()

        If oSing.DebugModePT <> 0 Then
            oSb = New System.Text.StringBuilder
            oSb.AppendLine("STATE=" & sState)
            oSb.Append("ERRORCODES=")
            For ii1 = 0 To (moResult.errorcodes.values.length - 1)
                If ii1 > 0 Then
                    oSb.Append(",")
                End If
                ' Str puts a leading space before non-negative numbers, so an error code of 5 is
                ' written as " 5".
                oSb.Append(Str(moResult.errorcodes.values(ii1)))
            Next
            oSb.AppendLine("")

            oSb.AppendLine("RESULTS=")
            For ii2 = 0 To (moResult.result.values.length - 1)
                ' The numbering is one-based: the element at index 0 is written as "  (1)  "
                ' followed by its value.
                oSb.AppendLine("  (" & (ii2 + 1) & ")  " & Str(moResult.result.values(ii2)))
            Next

            oSb.Append("AIR_Vdot_h=")
            ii3 = 0
            ' The test comes after the body, so indices 0, 1, 2 and 3 are written, four values in
            ' all. Each Air array must therefore have at least four elements. A shorter array
            ' throws here, outside the Try, and the exception leaves this method.
            Do
                If ii3 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.Vdot_h(ii3)))
                ii3 = ii3 + 1
            Loop While ii3 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_Vdot=")
            ii4 = 0
            Do
                If ii4 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.Vdot(ii4)))
                ii4 = ii4 + 1
            Loop While ii4 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_mdot=")
            ii5 = 0
            Do
                If ii5 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.mdot(ii5)))
                ii5 = ii5 + 1
            Loop While ii5 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_T=")
            ii6 = 0
            Do
                If ii6 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.T(ii6)))
                ii6 = ii6 + 1
            Loop While ii6 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_x=")
            ii7 = 0
            Do
                If ii7 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.x(ii7)))
                ii7 = ii7 + 1
            Loop While ii7 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_xliquid=")
            ii8 = 0
            Do
                If ii8 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.xliquid(ii8)))
                ii8 = ii8 + 1
            Loop While ii8 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_h=")
            ii9 = 0
            Do
                If ii9 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.h(ii9)))
                ii9 = ii9 + 1
            Loop While ii9 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_rho=")
            ii10 = 0
            Do
                If ii10 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.rho(ii10)))
                ii10 = ii10 + 1
            Loop While ii10 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_p=")
            ii11 = 0
            Do
                If ii11 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.p(ii11)))
                ii11 = ii11 + 1
            Loop While ii11 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_v=")
            ii12 = 0
            Do
                If ii12 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.v(ii12)))
                ii12 = ii12 + 1
            Loop While ii12 <= 3
            oSb.AppendLine("")

            oSb.Append("AIR_rF=")
            ii13 = 0
            Do
                If ii13 > 0 Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moResult.Air.rF(ii13)))
                ii13 = ii13 + 1
            Loop While ii13 <= 3
            oSb.AppendLine("")

            oSb.AppendLine("---------------------------------------------------------")

            strInpData = oSb.ToString

            ' Any failure to write the file is swallowed, so a logging problem never stops the
            ' calculation.
            Try
                System.IO.File.AppendAllText(oSing.DebugFilePT, strInpData)
            Catch ex As Exception

            End Try
        End If

        oSing = Nothing
    End Sub

    ''' <summary>
    ''' Returns False when no row is found, after adding message ER0018, or when any CheckResult
    ''' fails. Results from cases that already passed have been written into oData by then, and
    ''' later cases are not run.
    ''' </summary>
    Public Function Calculate(ByVal oData As IDatasetPT) As Boolean
        Dim oRow As System.Data.DataRow
        Dim blnOK As Boolean

        oRow = FindLine(oData)
        If oRow Is Nothing Then
            Messages.GetInstance.Add("ER0018", "FINDLINE", "", "", Nothing)
            Return False
        End If
        ' These parts are built once and reused by every case. Only the air data and the control
        ' data change between the Milazo_PWT calls.
        moDef.definition = CreateDefinition(oRow, oData)
        moDef.geometry = CreateGeometry(oRow, oData)
        moDef.physical = CreatePhysical(oRow, oData)
        moDef.parameter = CreateParameter(oRow, oData)
        moDef.Acoustic_input = CreateAcoustic(oRow, oData)

        ' -1 is the number VB gives for True, so this also holds when the flag is a Boolean set to
        ' True.
        If oData.IActivew = -1 Then
            ' The control is rebuilt before each case so that each Milazo_PWT call starts from
            ' fresh control data.
            CreateControl(oData)
            FillAirData("W", oData)
            WriteLogDataA("INPUT-W")
            ' Each call replaces moResult, so WriteLogDataB and CheckResult always see the output
            ' of the case that just ran.
            moResult = moCyvelin.Milazo_PWT(moAir, moDef, moCtrl)
            WriteLogDataB("RESULT-W")
            'Auf Fehler prüfen
            blnOK = CheckResult("W", oData)
            If blnOK = False Then
                Return False
            End If
            FillResultData("W", oData)
        End If

        If oData.IActives = -1 Then
            CreateControl(oData)
            FillAirData("S", oData)
            WriteLogDataA("INPUT-S")
            moResult = moCyvelin.Milazo_PWT(moAir, moDef, moCtrl)
            WriteLogDataB("RESULT-S")
            'Auf Fehler prüfen
            blnOK = CheckResult("S", oData)
            If blnOK = False Then
                Return False
            End If
            FillResultData("S", oData)
        End If

        ' The E case runs whatever the flags are, always after W and S. It fills moAir with its
        ' own data and passes the same moDef and moCtrl. No log entry is written for it.
        FillAirDataERG(oData)
        moResult = moCyvelin.Milazo_PWT(moAir, moDef, moCtrl)
        'Auf Fehler prüfen
        blnOK = CheckResult("E", oData)
        If blnOK = False Then
            Return False
        End If
        FillResultDataERG(oData)

        ' Assigning to the function name sets the return value; it is reached only when every case
        ' that ran has passed its check.
        Calculate = True
    End Function


End Class
