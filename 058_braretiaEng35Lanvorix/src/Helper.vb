' Shared helpers that read key/value parameters from a spreadsheet sheet, parse delimited strings,
' round and interpolate numbers, reversibly encode text as hex, convert between air pressure,
' height, density and humidity values, and build version strings. ReadParameter builds the
' upper-cased, case-insensitive dictionary that GetParam searches. The air routines pass their
' pressure divided by 10 to CMollier and report problems through a Boolean result instead of
' throwing. The version builders read the prefix and version parts from the Singleton instance.
Imports SpreadsheetGear

Friend Class Helper

    ''' <summary>
    ''' Eight values, each roughly double the one before. ReadOnly only stops the field from being
    ''' reassigned; the array elements can still be written.
    ''' </summary>
    Public Shared ReadOnly FRQ() As Integer = {63, 125, 250, 500, 1000, 2000, 4000, 8000}

    ''' <summary>
    ''' read parameters from a worksheet
    ''' </summary>
    ''' <param name="oWS"></param>
    ''' <returns></returns>
    Public Shared Function ReadParameter(ByVal oWS As SpreadsheetGear.IWorksheet) As Dictionary(Of String, Object)
        ' Keys are upper-cased below as well, but the invariant case-insensitive comparer already
        ' makes lookups ignore case.
        Dim oDic As New Dictionary(Of String, Object)(System.StringComparer.InvariantCultureIgnoreCase)
        Dim oRng As SpreadsheetGear.IRange
        Dim sKey As String = ""
        Dim oVal As Object

        oRng = oWS.UsedRange
        ' Row 0 of the used range is skipped. Cells indices are relative to the used range: column
        ' 0 holds the key and column 1 the value.
        For i As Integer = 1 To oRng.RowCount - 1
            'Mappe lesen
            If "" & oRng.Cells(i, 0).Value <> "" Then
                oVal = oRng.Cells(i, 1).Value
                sKey = oRng.Cells(i, 0).Value.ToString().ToUpper(System.Globalization.CultureInfo.InvariantCulture)
                Try
                    ' A duplicate key makes Add throw. The first value is kept, the key is shown
                    ' in a message box and reading continues.
                    oDic.Add(sKey, oVal)
                Catch ex As Exception
                    MsgBox("Double Key on parameters: " & sKey)
                End Try
            End If
        Next

        Return oDic
    End Function

    ''' <summary>
    ''' running get variable values
    ''' </summary>
    ''' <param name="iExpert"></param>
    ''' <param name="sKey"></param>
    ''' <param name="oPar"></param>
    ''' <returns></returns>
    Public Shared Function GetParam(ByVal iExpert As Integer, ByVal sKey As String, ByVal oPar As Dictionary(Of String, Object)) As Object

        ' The expert-specific key wins over the plain key. For example, iExpert 2 and sKey "TEMP"
        ' try "TEMP_2", then "TEMP", and return Nothing if neither exists.
        If oPar.ContainsKey(sKey & "_" & iExpert) Then
            Return oPar(sKey & "_" & iExpert)
        ElseIf oPar.ContainsKey(sKey) Then
            Return oPar(sKey)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns a Double() for "D", an Integer() for "I" and the raw String() for any other type
    ''' code. The type code is compared case-sensitively. Val reads only the leading number of each
    ''' piece, so "1.5;x;3" with "D" gives 1.5, 0 and 3.
    ''' </summary>
    Public Shared Function Str2Arr(ByVal sData As String, ByVal sType As String, ByVal sSplit As String) As Object

        'Struktur für die
        'Werte aus den Textstrings
        Dim sText() As String
        Dim dARE() As Double
        Dim iX As Integer
        Dim iARE() As Integer
        Dim ix1 As Integer

        'String zerstückeln und in Struktur hauen
        sText = sData.Split(sSplit)
        If sType = "D" Then
            ReDim dARE(0 To sText.Length - 1)
            For iX = 0 To sText.Length - 1
                dARE(iX) = Val(sText(iX))
            Next
            Return dARE
        ElseIf sType = "I" Then
            ReDim iARE(0 To sText.Length - 1)
            For ix1 = 0 To sText.Length - 1
                ' Val's Double is rounded on assignment to Integer, with halves going to the even
                ' number, so "2.5" becomes 2.
                iARE(ix1) = Val(sText(ix1))
            Next
            Return iARE
        End If
        Return sText
    End Function

    Public Shared Function Max(ByVal oVal1 As Object, ByVal oVal2 As Object) As Object
        ' The comparison is late-bound on Object, and IIf evaluates both arguments. When the
        ' values are equal, oVal1 is returned; the same holds in Min.
        Return IIf(oVal1 < oVal2, oVal2, oVal1)
    End Function

    Public Shared Function Min(ByVal oVal1 As Object, ByVal oVal2 As Object) As Object
        Return IIf(oVal1 > oVal2, oVal2, oVal1)
    End Function

    Public Shared Function GetNum(ByVal oVal As Object) As Double
        ' Strings go through Val, which yields 0 for non-numeric text instead of throwing. Other
        ' values go through CDbl, which throws if the value cannot be converted.
        If VarType(oVal) = VariantType.String Then
            Return Val(oVal)
        Else
            Return CDbl(oVal)
        End If
    End Function

    'Rundungsroutine
    Public Shared Function RMe(ByVal dValue As Double, ByVal iDezimal As Integer) As Double
        If dValue = 0 Then
            RMe = dValue
        Else
            ' Rounds half away from zero: it scales the absolute value, adds 0.5, truncates,
            ' scales back and restores the sign. For example, -2.5 with 0 decimals gives -3. A
            ' negative iDezimal rounds to tens: 1234 with -1 gives 1230.
            RMe = Fix(Math.Abs(dValue) * (10 ^ iDezimal) + 0.5) / (10 ^ iDezimal) * Math.Sign(dValue)
        End If
    End Function

    ''' <summary>
    ''' Kodieren bzw. Dekodieren der Informationen
    ''' </summary>
    ''' <param name="sAction">"E" kodieren, "D" dekodieren</param>
    ''' <param name="sKey">Kodierschlüssel</param>
    ''' <param name="sSrcO">Text bzw. Kodierung</param>
    ''' <returns>Text bzw. Kodierung</returns>
    Public Shared Function BraretiaCrypt(ByVal sAction As String, ByVal sKey As String, ByVal sSrcO As String) As String
        ' With "E", the output is a two-hex-digit starting offset followed by two hex digits per
        ' character. Each character code is offset by the previous output byte modulo 255, then
        ' XORed with the next key character, cycling through the key. "D" reverses these steps.
        ' sKey must not be empty once there is text to process, because Asc on an empty Mid result
        ' throws.
        Dim i As Integer, iKeyPos As Integer, iKeyChar As Integer, iLast As Integer, icode2 As Integer, iOrig As Integer
        Dim sDest As String
        Dim sSrc As String
        sSrc = sSrcO
        iKeyPos = Len(sKey)
        sDest = ""
        If sAction = "E" Then               'Verschlüsseln
            Randomize()
            ' The random starting offset is written first, so decoding can recover it.
            iKeyChar = Rnd() * 10000 Mod 255 + 1
            sDest = IIf(Hex(iKeyChar).Length = 1, "0" + Hex(iKeyChar), Hex(iKeyChar))
            For i = 1 To Len(sSrc)
                iOrig = Asc(Mid(sSrc, i, 1))
                icode2 = (iOrig + iKeyChar) Mod 255
                If iLast < iKeyPos Then
                    iLast = iLast + 1
                Else
                    iLast = 1
                End If
                icode2 = icode2 Xor Asc(Mid(sKey, iLast, 1))
                sDest = sDest + IIf(Hex(icode2).Length = 1, "0" + Hex(icode2), Hex(icode2))
                ' Chaining: the byte just emitted becomes the offset for the next character, so
                ' changing one byte alters how everything after it decodes.
                iKeyChar = icode2
            Next i
            ' Any space in the output is replaced with "G"; decoding turns "G" back into spaces
            ' before parsing.
            Do
                i = InStr(sDest, " ")
                If i Then Mid$(sDest, i, 1) = "G"
            Loop While i
        ElseIf sAction = "D" Then           'entschlüsseln
            Do
                i = InStr(sSrc, "G")
                If i Then Mid$(sSrc, i, 1) = " "
            Loop While i
            ' Decoding needs at least two characters, since Substring(0, 2) throws otherwise.
            iKeyChar = Val("&H" + sSrc.Substring(0, 2))
            For i = 3 To Len(sSrc) Step 2
                iOrig = Val("&H" + Trim(Mid(sSrc, i, 2)))
                If iLast < iKeyPos Then
                    iLast = iLast + 1
                Else
                    iLast = 1
                End If
                icode2 = iOrig Xor Asc(Mid(sKey, iLast, 1))
                ' This undoes the modulo-255 addition. For example, 'A' (65) with offset 200 was
                ' encoded as 265 Mod 255 = 10, and here 255 + 10 - 200 = 65.
                If icode2 <= iKeyChar Then
                    icode2 = 255 + icode2 - iKeyChar
                Else
                    icode2 = icode2 - iKeyChar
                End If
                sDest = sDest + Chr(icode2)
                ' This uses the byte as read, which matches the encoder chaining on its emitted
                ' byte.
                iKeyChar = iOrig
            Next i
        End If
        Return sDest
    End Function

    ''' <summary>
    ''' find missing value of two
    ''' </summary>
    ''' <param name="dH"></param>
    ''' <param name="dT"></param>
    ''' <param name="dRf"></param>
    ''' <param name="dBar"></param>
    ''' <param name="dKG"></param>
    ''' <remarks></remarks>
    Public Shared Sub GetBaseData(ByRef dH As Double, ByRef dT As Double, ByRef dRf As Double, ByRef dBar As Double, ByRef dKG As Double, ByRef dF As Double)
        Dim dRef As Double
        Dim dMug As Double
        Dim dWS As Double
        Dim dHum As Double
        ' The reference temperature is 20. With dHum at 0, the power term below is 1, so dnormBar
        ' evaluates to 1013.
        Dim dTunter As Double = 20

        'Ground gegebenes
        Dim dMBar As Double
        Dim oRf As Object

        Dim dnormBar As Double

        Dim dgeoY As Object

        oRf = 0
        ' The caller's dRf is overwritten with 0 here, and 0 is what comes back through the ByRef
        ' argument.
        dRf = 0
        dHum = 0
        dMBar = 1013

        dnormBar = 1013 * Math.Pow((1 - 6.5 * dHum / 1000 / (273 + dTunter)), 5.255)
        dgeoY = Fix(352.8242677824268 / (273 + dTunter) * 100) / 100

        ' When no temperature is given, the reference temperature of 20 is used.
        If dT = 0 And dRf = 0 Then
            dRf = CDbl(oRf)
            dT = dTunter
        End If
        'end of creating test variables




        'sättigunsdruck;
        dWS = 141200.1 * Math.Exp(-3928.5 / (231.667 + dT))
        ' Below 0 °C, a polynomial replaces the exponential saturation pressure.
        If dT < 0 Then dWS = (0.009232001 * (dT ^ 2) + 0.429485 * dT + 5.979772) / 1000

        'feuchtigkeitsgehalt;
        dMug = (0.00622 * dRf * dWS / ((dMBar / 1000) - (dWS * dRf / 100)))

        '#spezifische enthalpie;
        dRef = (1.004 * dT + dMug * 1000 * (1.86 * dT + 2500))
        dMug = dMug * 1000


        '----------------------------------------------------------------------
        If dKG <> 0 Then        ' Meereshöhe
            If dKG = 1.2 Then   ' Luftdruck nn
                dBar = dnormBar
                dH = dHum
            Else                 ' Luftdruck amsl 
                ' Fix truncates toward zero, so pressure and height come back as whole numbers.
                dBar = Fix(dKG * (273.15 + dT) / 0.34847)
                dH = Fix(((273 + dT) * (Math.Exp(Math.Log(1013) / 5.255) - Math.Exp(Math.Log(dBar) / 5.255)) / (6.5 * Math.Exp(Math.Log(dBar) / 5.255))) * 1000)
            End If
        Else                        'Luftdruck  oder Bezug Nullhöhe ?
            If dBar = 0 Then      'Man kommt über die Höhe
                dBar = Fix(dMBar * (1 - 6.5 * dH / 1000 / (273 + dT)) ^ 5.255)
            Else                  'Man kommt über den Luftdruck
                dH = Fix(((273 + dT) * (Math.Exp(Math.Log(dnormBar) / 5.255) - Math.Exp(Math.Log(dBar) / 5.255)) / (6.5 * Math.Exp(Math.Log(dBar) / 5.255))) * 1000)
            End If
            dKG = 0.34847 * dBar / (273.15 + dT)
            If dH = 0 And dT = 20 Then dKG = 1.2
        End If
        ' Falls back to the reference pressure when no pressure was produced.
        If dBar = 0 Then dBar = dnormBar ' kein BarRef
        Dim Y1 As Double
        Dim dT1 As Double


        'normpress=1013
        Y1 = dBar / dnormBar
        dT1 = (1 + dTunter / 273) / (1 + dT / 273)
        dF = Y1 * dT1 * dKG
        dF = dKG

    End Sub

    ''' <summary>
    ''' interpolate a value based on 2 points
    ''' </summary>
    ''' <param name="nVgl"></param>
    ''' <param name="nS1"></param>
    ''' <param name="nS2"></param>
    ''' <param name="nD1"></param>
    ''' <param name="nD2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InterPol(ByRef nVgl As Integer, ByRef nS1 As Integer, ByRef nS2 As Integer, _
                                    ByRef nD1 As Integer, ByRef nD2 As Integer) As Integer

        Dim y1 As Double
        Dim x1 As Double
        Dim y2 As Double
        Dim x2 As Double
        Dim d2 As Double
        Dim Erg As Double

        ' Maps nVgl linearly from the nS axis to the nD axis. For example, nVgl 15 with (10, 100)
        ' and (20, 200) gives (15 - 20) * (-100 / -10) + 200 = 150. The ByRef arguments are not
        ' modified.
        x1 = nVgl
        y1 = nS1
        y2 = nS2
        x2 = nD1
        d2 = nD2
        If y1 - y2 <> 0 Then
            Erg = (x1 - y2) * ((x2 - d2) / (y1 - y2)) + d2
        Else
            ' Equal nS values would divide by zero, so nD2 is returned instead.
            Erg = d2
        End If
        ' Negative results are clamped to 0 and then rounded half away from zero to an integer
        ' through RMe.
        If Erg < 0 Then Erg = 0
        Return RMe(Erg, 0)
    End Function

    ''' <summary>
    ''' get data from air density and temperature
    ''' </summary>
    ''' <param name="dMBar"></param>
    ''' <param name="dTIn"></param>
    ''' <param name="oRfIn"></param>
    ''' <param name="oWbIn"></param>
    ''' <param name="dTOut"></param>
    ''' <param name="dRfOut"></param>
    ''' <param name="dWbout"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SetAirBaseData(ByVal dMBar As Double, ByVal dTIn As Double, ByVal oRfIn As Object, ByVal oWbIn As Object, _
       ByRef dTOut As Double, ByRef dRfOut As Double, ByRef dWbout As Double) As Boolean


        Try
            ' dTOut is set before any call, so it is filled even when the function returns False.
            dTOut = dTIn
            '================================================================================================
            If oRfIn Is Nothing Then
                ' With no humidity and no wet bulb, the wet bulb is computed at 0 humidity. A
                ' result of -9999 is reported as 0.
                If oWbIn Is Nothing Then 'RF und T defined
                    dRfOut = 0
                    dWbout = Math.Round(CMollier.WetBulb(dTOut, dMBar / 10, 3, 0, CMollier.MOL_TEMPERATURE.molCelsius), 1)
                    If dWbout = -9999 Then dWbout = 0
                Else
                    dWbout = CDbl(oWbIn)
                    ' The ×100 scaling means a -9999 result from Humidity is compared here as
                    ' -999900.
                    dRfOut = Math.Round(CMollier.Humidity(dTOut, dMBar / 10, 1, dWbout, CMollier.MOL_TEMPERATURE.molCelsius) * 100, 1)
                    If dRfOut = -999900 Then
                        Return False
                    End If
                End If
            Else
                dRfOut = CDbl(oRfIn)
                ' Humidity arrives in percent and is divided by 100 before CMollier is called.
                dWbout = Math.Round(CMollier.WetBulb(dTOut, dMBar / 10, 3, dRfOut / 100, CMollier.MOL_TEMPERATURE.molCelsius), 1)
                If dWbout = -9999 Then dWbout = 0
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' get wet bulb of a temperature and humidity
    ''' </summary>
    ''' <param name="dMBar"></param>
    ''' <param name="dT"></param>
    ''' <param name="oRf"></param>
    ''' <param name="dWbout"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SetAirWB(ByVal dMBar As Double, ByVal dT As Double, ByVal oRf As Object, ByRef dWbout As Object) As Boolean

        Try
            If oRf IsNot Nothing Then
                ' At 100 percent humidity, the wet bulb equals the dry temperature, so no call is
                ' made. The arithmetic on oRf is late-bound.
                If oRf = 100 Then
                    dWbout = dT
                Else
                    dWbout = Math.Round(CMollier.WetBulb(dT, dMBar / 10, 3, oRf / 100, CMollier.MOL_TEMPERATURE.molCelsius), 1)
                End If
            Else
                ' Without a humidity value, dWbout is Nothing and the function still returns True.
                dWbout = Nothing
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function GetAirWaterContent(ByVal dMBar As Double, ByVal dT As Double, ByVal oRf As Object, ByRef dXg As Double) As Boolean
        Try
            ' The late-bound comparison treats Nothing as 0, so a missing humidity also gives 0.
            If oRf = 0 Then
                dXg = 0
            Else
                ' The humidity ratio is multiplied by 1000 and rounded to one decimal.
                dXg = Math.Round(CMollier.HumidRatio(dT, dMBar / 10, 3, oRf / 100, CMollier.MOL_TEMPERATURE.molCelsius) * 1000, 1)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' create the version as text from the V database field (e.g. CV851-BV851-20130608-FF5F-AF5C-16BA-6AE9)
    ''' </summary>
    ''' <param name="sPriceVersion"></param>
    ''' <param name="dRebate1"></param>
    ''' <param name="dRebate2"></param>
    ''' <returns></returns>
    Public Shared Function GetCalcVersion(ByVal sPriceVersion As String, ByVal dRebate1 As Double, ByVal dRebate2 As Double) As String
        'CV851-BV851-20130608-FF5F-AF5C-16BA-6AE9
        Dim sRebate1 As String
        Dim sRebate2 As String
        Dim s1 As String
        Dim s2 As String
        Dim iFormClasse As String
        Dim sCryptKey As String
        Dim oRand As System.Random
        Dim iI As Integer

        ' The prefix is "C" only when InternMode is 1; any other value gives "B".
        Dim oS As Singleton = Singleton.GetInstance
        'User interne version allways show else show C (Customer version)
        iFormClasse = "C"
        sCryptKey = "0000"
        oRand = New System.Random()
        If oS.InternMode <> 1 Then
            iFormClasse = "B"
        End If
        ' Each rebate is formatted to at least four digits and its first four characters are
        ' reversed. For example, 12 becomes "0012" and then "2100", and 12345 becomes "4321".
        sRebate1 = Format(dRebate1, "0000")
        sRebate2 = Format(dRebate2, "0000")
        s1 = ""
        s2 = ""
        For iI = 0 To 3
            s1 = s1 + sRebate1.Substring(3 - iI, 1)
            s2 = s2 + sRebate2.Substring(3 - iI, 1)
        Next iI
        ' Each of the four digits comes from Next(9), so each is 0 to 8.
        sCryptKey = oRand.Next(9) & oRand.Next(9) & oRand.Next(9) & oRand.Next(9)

        ' Gives prefix+external-internal-price-rebate1-rebate2-random, for example "C" +
        ' VersionExternal + "-" + VersionInternal + "-" + sPriceVersion + "-2100-…".
        Return String.Format("{0}{1}-{2}-{3}-{4}-{5}-{6}", iFormClasse, oS.VersionExternal, oS.VersionInternal, sPriceVersion, s1, s2, sCryptKey)
    End Function


    Public Shared Function GetVersion() As String
        'C8518-V8518
        Dim sFormClasse As String

        Dim oS As Singleton = Singleton.GetInstance
        'User interne version allways show else show C (Customer version)
        sFormClasse = "C"
        ' Uses the same "C" or "B" prefix rule as GetCalcVersion, without the price, rebate or
        ' random parts.
        If oS.InternMode <> 1 Then
            sFormClasse = "B"
        End If
        Return String.Format("{0}{1}-{2}", sFormClasse, oS.VersionExternal, oS.VersionInternal)
    End Function
End Class
