
Friend Partial Class RTInterface
    ' Reference to calculation- and result module

#Region "Property get data from Result to Dataset"
    Private Sub FillResultDataERG(ByVal oData As IDatasetRT)
        With oData
            ' Copy result data
            .OEnHClass = moResult.result.values(15)
            ' Energy efficiency [%]
            .OEnEff = Math.Round(moResult.result.values(14) * 100, 1)
            ' Energieklasse nur berechnen, wenn KEINE Energieklasse vorhanden ist
            If .OEnHClass = 0 And .OEnEff <> 0 Then
                ' The first limit not above the efficiency gives the class, e.g. 58.3 % stops at
                ' 55 (i = 2) and gives class 3; the final 0 catches every non-negative value,
                ' while a negative one leaves class 0.
                Dim dLimits() As Double = {71, 64, 55, 45, 36, 0}
                For i As Int32 = 0 To dLimits.Length - 1
                    If dLimits(i) <= Convert.ToDouble(.OEnEff) Then
                        .OEnHClass = i + 1
                        Exit For
                    End If
                Next i
            End If

            ' Enthält Leistungsziffer COP = X, denn [W] = V [m3] * Delta p[Pa] / COP * 1000. Z.Zt. keine Speicherung
            Dim dCOP As Double = moResult.result.values(10)

            ' Example: a value of 0.70 gives 70, which is at least 67 but below 73, so 2016.
            If dCOP * 100 < 67 Then
                .OErP = 0
            ElseIf dCOP * 100 < 73 Then
                .OErP = 2016
            Else
                .OErP = 2018
            End If
        End With
    End Sub
#End Region


#Region "Create Calculation-/Result object with default values"
    ''' <summary> Finds matching line </summary>
    ''' <param name="oData">Dataset for calculation</param>
    Private Function FindLine(ByVal oData As IDatasetRT) As DataRow
        Dim sCalcFilterList, sTabIndex As String
        Dim aTabIndex() As String
        Dim oStrBuilder As New Text.StringBuilder

        ' Get filter settings from parameter list
        sCalcFilterList = Singleton.GetInstance.RTParam("CalcSelectFields").ToString
        aTabIndex = sCalcFilterList.Split(New Char() {";"c})

        For Each sTabIndex In aTabIndex
            ' Extend Stringbuilder: Add filter conditions with ' AND '
            If oStrBuilder.Length > 0 Then
                oStrBuilder.Append(" AND ")
            End If
            ' Str uses a period as decimal point whatever the culture and adds a leading blank for
            ' positive numbers, hence Trim; this builds e.g. "Fld1=11 AND Fld4=2".
            oStrBuilder.AppendFormat("Fld{0}={1}", Val(sTabIndex), Str(GetFieldContent(Val(sTabIndex), oData)).Trim)
        Next
        Dim aoDataRow() As DataRow = Nothing

        Try
            aoDataRow = Singleton.GetInstance.RTCalcTable.Select(oStrBuilder.ToString)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' Test if search filter yields a match and, if true, return the first found element
        If aoDataRow Is Nothing Then
            ' Nothing covers both a failed Select and an empty match.
            Return Nothing
        ElseIf aoDataRow.Count = 0 Then
            Return Nothing
        End If
        ' Only the first matching row is used.
        Return aoDataRow(0)
    End Function

    Private Sub CreateControl(ByVal oData As IDatasetRT)
        Dim adTemp(49) As Double
        Dim sCalcCtrlList As String
        Dim asCtrlData() As String

        ' Parametertyp 3 = Ctrl (default)
        sCalcCtrlList = Singleton.GetInstance.RTParam("CalcCtrlDefault").ToString
        ' Liste in Array übertragen
        asCtrlData = sCalcCtrlList.Split(New Char() {";"c})

        ' Daten aus String in Datentyp-Array kopieren
        For i As Int32 = 0 To adTemp.Count - 1
            ' Default entries missing from the list stay 0; entries beyond 50 are ignored.
            If i < asCtrlData.Count Then
                adTemp(i) = Val(asCtrlData(i))
            End If
        Next i

        ' IBMode in Steuerparameter übertragen: 0 = 'Kühlen', 1 = 'Heizen'
        If oData.IBMode = 0 Then
            adTemp(5) = 0
        Else
            ' Any IBMode other than 0 counts as heating.
            adTemp(5) = 1
        End If

        ' Array-Inhalt in Ctrl-Objekt übertragen
        For i As Int32 = 0 To adTemp.Count - 1
            moCtrl.values(i) = adTemp(i)
        Next
    End Sub

    Private Function CreateDefinition(ByVal oRow As DataRow, ByVal oData As IDatasetRT) As Double()
        Dim adTemp(19) As Double
        Dim sColPairList As String
        Dim asColPairs() As String
        Dim sPair As String

        sColPairList = Singleton.GetInstance.RTParam("CalcSetFields").ToString
        asColPairs = sColPairList.Split(New Char() {";"c})

        ' Copy data from table to data array
        For i As Int32 = 0 To adTemp.Count - 1
            ' Fld1..Fld20 fill indices 0..19; the other blocks continue at Fld21, Fld31, Fld51 and
            ' Fld81, so resizing one array shifts into the next block.
            adTemp(i) = oRow("Fld" & (1 + i))
        Next i

        ' DEFAULT values in result array overwrite table data
        For Each sPair In asColPairs
            ' Overwrite arraydata with DEFAULT value, idx_A1Tab=Fld(idx_Tab+1)
            adTemp(Val(sPair) - 1) = GetFieldContent(Val(sPair), oData)
        Next

        Return adTemp
    End Function

    ''' <summary> Symbolic access on dataset-fields for Default setting </summary>
    ''' <remarks></remarks>
    Private Function GetFieldContent(ByVal iIndex As Int32, ByVal oData As IDatasetRT) As Double
        Dim dResult As Double

        ' Indices 8, 12, 13 and any index not listed return 0.
        Select Case iIndex
            Case 1  ' CasingID
                dResult = GetCasingID(oData.OCasH, oData.OCasW)
            Case 4  ' ProductCd
                ' Position of the code in "AES", so A = 1, E = 2, S = 3; 0 when it does not occur.
                dResult = InStr("AES", oData.OProduct)
            Case 7  ' FocusDistance
                dResult = oData.OFDist
            Case 5  ' NoOfHousing
                dResult = oData.ODParts
            Case 6  ' SystemSize
                dResult = oData.ONSize
            Case 8  ' CoolingCfg
            Case 9  ' DriveType
                dResult = IIf(oData.IDriveTp = 1, 1, 0)
            Case 10 ' SealingSys
                dResult = oData.OSealSys
            Case 11 ' PurgeDuration
                dResult = oData.IPurgeSec
            Case 12 ' DamperType
            Case 13 ' DriveType
        End Select

        Return dResult
    End Function

    Private Function CreateGeometry(ByVal oRow As DataRow, ByVal oData As IDatasetRT) As Double()
        Dim adTemp(9) As Double

        ' Copy data from table to data array
        For i As Int32 = 0 To adTemp.Count - 1
            adTemp(i) = oRow("Fld" & (21 + i))
        Next i

        Return adTemp
    End Function

    Private Function CreatePhysical(ByVal oRow As DataRow, ByVal oData As IDatasetRT) As Double()
        Dim adTemp(19) As Double

        ' Copy data from table to data array
        For i As Int32 = 0 To adTemp.Count - 1
            adTemp(i) = oRow("Fld" & (31 + i))
        Next i

        Return adTemp
    End Function

    Private Function CreateParameter(ByVal oRow As DataRow, ByVal oData As IDatasetRT) As Double()
        Dim adTemp(29) As Double

        ' Copy data from table to data array
        For i As Int32 = 0 To adTemp.Count - 1
            adTemp(i) = oRow("Fld" & (51 + i))
        Next i

        Return adTemp
    End Function

    Private Function CreateAcoustic(ByVal oRow As DataRow, ByVal oData As IDatasetRT) As Double()
        Dim adTemp(11) As Double

        ' Copy data from table to data array
        For i As Int32 = 0 To adTemp.Count - 1
            adTemp(i) = oRow("Fld" & (81 + i))
        Next i

        Return adTemp
    End Function

    ''' <summary> Find matching casing size due to input dimensions A and B </summary>
    ''' <param name="dDimA">Dimension A of casing</param>
    ''' <param name="dDimB">Dimension B of casing</param>
    ''' <returns>Casing ID</returns>
    ''' <remarks></remarks>
    Private Function GetCasingID(ByVal dDimA As Double, ByVal dDimB As Double) As Int32
        ' Create limit ranges of casing size
        Static asLimitA() As String = Nothing
        Static asLimitB() As String = Nothing

        ' Static locals in an instance method are kept per instance, so the limit lists are read
        ' once and later parameter changes are not seen.
        If asLimitA Is Nothing Then
            With Singleton.GetInstance
                asLimitA = .RTParam("Casing_Limit_A").ToString.Split(New Char() {";"c})
                asLimitB = .RTParam("Casing_Limit_B").ToString.Split(New Char() {";"c})
            End With
        End If

        Dim iIdxA, iIdxB, iResult, iI, iJ As Int32
        iIdxA = 0
        iIdxB = 0

        ' Find Index IdxA
        For iI = 0 To asLimitA.Count - 1
            If dDimA <= Val(asLimitA(iI)) Then
                iIdxA = iI + 1
                Exit For
            End If
        Next
        For iJ = 0 To asLimitB.Count - 1
            If dDimB <= Val(asLimitB(iJ)) Then
                iIdxB = iJ + 1
                Exit For
            End If
        Next

        ' A is capped at B's index, so the smaller size class wins; a dimension larger than every
        ' limit leaves its index 0, which gives casing ID 0.
        If iIdxB < iIdxA Then
            iIdxA = iIdxB
        End If

        iResult = 0
        Select Case iIdxA
            Case 1 : iResult = 11 ' LAC
            Case 2 : iResult = 12 ' MAC
            Case 3 : iResult = 21 ' OPT
        End Select
        Return iResult
    End Function

#End Region

End Class
