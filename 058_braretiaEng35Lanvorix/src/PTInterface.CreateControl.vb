' Turns a dataset's inputs into the numeric arrays a calculation reads, and maps calculation
' results back onto the dataset. FindLine builds a filter from configured field numbers, gets each
' value through GetFieldContent, and takes the first matching row of the calculation table. The
' Create functions then copy consecutive numbered column blocks of that row into arrays, and
' CreateDefinition replaces configured slots with live input values. CreateControl fills moCtrl
' from a semicolon-separated default string, then overrides three flags from the inputs.
' FillResultDataERG writes values from moResult back onto the dataset.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Math
Imports System.Text
Imports System.Runtime.InteropServices.Marshal

#End Region

Partial Friend Class PTInterface

#Region "Fields"

#End Region

#Region "Private Sub"

    ''' <summary>
    ''' Reads moResult.result.values: index 15 is the class, index 14 is a fraction shown as a
    ''' percentage with one decimal, and index 10 selects OErP.
    ''' </summary>
    Private Sub FillResultDataERG(ByVal oData As IDatasetPT)
        Dim erp As Double
        With oData
            .OEnHClass = moResult.result.values(15)
            .OEnEff = Math.Round(moResult.result.values(14) * 100, 1)

            ' With no class given but an efficiency present, the first threshold not above the
            ' efficiency sets the class, e.g. 58.3 passes 71 and 64 and meets 55 at index 2,
            ' giving class 3; a negative efficiency matches nothing and leaves 0.
            If .OEnHClass = 0 And Not .OEnEff = 0 Then
                Dim alHC As Double() = {71, 64, 55, 45, 36, 0}
                For Index As Integer = 0 To 5
                    If alHC(Index) <= .OEnEff Then
                        .OEnHClass = Index + 1
                        Exit For
                    End If
                Next
            End If

            erp = moResult.result.values(10)
            ' Scaled to percent: below 67 gives 0, 67 up to 73 gives 2016, and 73 or more gives
            ' 2018, e.g. 0.70 gives 2016.
            If erp * 100 < 67 Then
                .OErP = 0
            ElseIf erp * 100 < 73 Then
                .OErP = 2016
            Else
                .OErP = 2018
            End If

        End With
    End Sub

    ''' <summary>
    ''' Findet die passende Zeile
    ''' </summary>
    Private Function FindLine(ByVal oData As IDatasetPT) As DataRow
        ' Each number in the CalcSelectFields list becomes a clause FldN=value, and the clauses
        ' are joined with AND, e.g. "3;5" gives "Fld3=0 AND Fld5=1". Str writes a point as the
        ' decimal separator and a leading space, which Trim removes.
        Dim buf As String = Singleton.GetInstance.PTParam("CalcSelectFields").ToString
        Dim alNr As String() = buf.Split(";")
        Dim sql As New StringBuilder
        For Each wert As String In alNr
            If sql.Length > 0 Then sql.Append(" AND ")
            sql.AppendFormat("Fld{0}={1}", Val(wert), Str(GetFieldContent(Val(wert), oData)).Trim)
        Next

        Dim drA As DataRow() = Nothing
        ' A filter that Select rejects is shown in a message box and handled like no match.
        Try
            drA = Singleton.GetInstance.PTCalcTable.Select(sql.ToString)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        If drA Is Nothing Then Return Nothing
        If drA.Count = 0 Then Return Nothing

        ' When several rows match, the first one Select returns is used.
        Return drA(0)
    End Function

    ''' <summary>
    ''' Voreinstellung Eingabesteuerung
    ''' </summary>
    Private Sub CreateControl(ByVal oData As IDatasetPT)
        Dim iIndex As Integer
        Dim defCtrl(49) As Double

        Dim defStr As String = Singleton.GetInstance.PTParam("CalcCtrlDefault").ToString
        Dim alCtrl As String() = defStr.Split(";")
        ' Positions beyond the configured list stay 0, and entries past the fiftieth are ignored.
        For iIndex = 0 To defCtrl.Count - 1
            If iIndex < alCtrl.Count Then
                defCtrl(iIndex) = Val(alCtrl(iIndex))
            End If
        Next

        'Kaukammeranlage
        If oData.IDesign = 2 Then defCtrl(10) = 1 Else defCtrl(10) = 0

        'Betriebsweise
        If oData.IBMode = 0 Then defCtrl(5) = 0 Else defCtrl(5) = 1
        If oData.IFLim = 0 Then defCtrl(4) = 0 Else defCtrl(4) = 1


        ' All 50 values are copied, so moCtrl.values must hold at least 50 entries.
        For iIndex = 0 To defCtrl.Count - 1
            moCtrl.values(iIndex) = (defCtrl(iIndex))
        Next

    End Sub

    ''' <summary>
    ''' Voreinstellung Definition
    ''' </summary>
    Private Function CreateDefinition(ByVal oRow As DataRow, ByVal oData As IDatasetPT) As Double()
        Dim iIndex As Integer
        Dim defDef(19) As Double

        Dim defStr As String = Singleton.GetInstance.PTParam("CalcSetFields").ToString
        Dim alDef As String() = defStr.Split(";")

        ' Starts from columns Fld1 to Fld20, then each 1-based number in CalcSetFields replaces
        ' its slot with the input value, e.g. "7" puts the adjusted length into defDef(6).
        For iIndex = 0 To defDef.Count - 1
            defDef(iIndex) = oRow("Fld" & 1 + iIndex)
        Next

        For Each wert As String In alDef
            defDef(Val(wert) - 1) = GetFieldContent(Val(wert), oData)
        Next
        Return defDef
    End Function

    ''' <summary>
    ''' Feldinhalte aus Auswahl oder Eingabe
    ''' </summary>
    ''' <param name="iIndex">Nummer Feldinhalt</param>
    ''' <returns>Wert</returns>
    Private Function GetFieldContent(ByVal iIndex As Integer, ByVal oData As IDatasetPT) As Double
        ' Field numbers 2, 3 and 13, and numbers with no case, yield 0.
        Dim erg As Double = 0
        Select Case iIndex
            Case 1
                ' The 1-based position of the product code within "SFXG", e.g. "X" gives 3, or 0
                ' if it is not found.
                erg = InStr("SFXG", oData.OProduct)
            Case 2
                erg = 0
            Case 3
                erg = 0
            Case 4
                erg = Val(oData.ONSize)
            Case 5
                If oData.OPDistC.Contains("A") Then
                    erg = 1
                Else
                    erg = 0
                End If
            Case 6
                erg = Math.Round(oData.OPDistm, 2)
            Case 7
                erg = oData.OTLen

                ' Design 1 adds the configured extra length to the length value.
                If oData.IDesign = 1 Then
                    erg += Val(Singleton.GetInstance.PTParam("AddLengthFlatSideWall").ToString)
                End If

            Case 8
                erg = oData.OBPos
            Case 9
                erg = oData.OBWidth
            Case 10
                If oData.IBDmp = 0 Then
                    erg = 0
                Else
                    erg = 1
                End If
            Case 11
                erg = oData.IInstall
            Case 13
                erg = 0
            Case 14
                erg = oData.ISPack
        End Select
        Return erg
    End Function
    ''' <summary>
    ''' Voreinstellung Geometrie
    ''' </summary>
    Private Function CreateGeometry(ByVal oRow As DataRow, ByVal oData As IDatasetPT) As Double()
        Dim iIndex As Integer
        Dim defVal(9) As Double

        ' Geometry takes Fld21 to Fld30; the following blocks take Fld31 to Fld50, Fld51 to Fld80
        ' and Fld81 to Fld92, continuing directly after the definition block.
        For iIndex = 0 To defVal.Count - 1
            defVal(iIndex) = oRow("Fld" & 21 + iIndex)
        Next
        Return defVal
    End Function
    ''' <summary>
    ''' Voreinstellung physikalische Werte
    ''' </summary>
    Private Function CreatePhysical(ByVal oRow As DataRow, ByVal oData As IDatasetPT) As Double()
        Dim iIndex As Integer
        Dim defVal(19) As Double

        For iIndex = 0 To defVal.Count - 1
            defVal(iIndex) = oRow("Fld" & 31 + iIndex)
        Next
        Return defVal
    End Function
    ''' <summary>
    ''' Voreinstellung Parameter
    ''' </summary>
    Private Function CreateParameter(ByVal oRow As DataRow, ByVal oData As IDatasetPT) As Double()
        Dim iIndex As Integer
        Dim defVal(29) As Double

        For iIndex = 0 To defVal.Count - 1
            defVal(iIndex) = oRow("Fld" & 51 + iIndex)
        Next
        Return defVal
    End Function
    ''' <summary>
    ''' Voreinstellung Akustik
    ''' </summary>
    Private Function CreateAcoustic(ByVal oRow As DataRow, ByVal oData As IDatasetPT) As Double()
        Dim iIndex As Integer
        Dim defVal(11) As Double

        For iIndex = 0 To defVal.Count - 1
            defVal(iIndex) = oRow("Fld" & 81 + iIndex)
        Next
        Return defVal
    End Function

#End Region

End Class
