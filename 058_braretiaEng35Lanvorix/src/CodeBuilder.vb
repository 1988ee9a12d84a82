' Builds slash-separated article-number strings for three dataset kinds (PT, GS, RT) from each
' dataset's fields. The PT and RT builders turn integer selections into code letters by indexing
' lists built from parameter strings in the shared Singleton instance. The GS builder writes most
' selections as fixed literals. Sections are padded with zeros or dashes so that positions in the
' code stay aligned. Only GetCodePT catches exceptions; the other two let them reach the caller.
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic

Friend Class CodeBuilder ''creation of article number for identification of lanvorix device

    ''' <summary>
    ''' Each Helper.Str2Arr lookup below indexes a parameter list by a dataset integer, so a
    ''' selection outside the list's range raises an exception, which the Catch turns into an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetCodePT(ByVal oData As IDatasetPT) As String
        Try
            ''composition of article number
            Dim oCode As New System.Text.StringBuilder()
            Dim oParam = Singleton.GetInstance().PTParam ''parameters

            oCode.Append(oData.OProduct) ' P
            oCode.Append(Helper.Str2Arr(oParam("BKEY_SERIES").ToString, "S", ";")(oData.ISeries)) ' S
            ''Konstruktionsart
            If oData.IDesign = 2 Then
                ' Design 2 is not looked up in BKEY_DESIGN: it becomes Y only when IBPos is
                ' positive and IBDmp is 3, and Z otherwise.
                If oData.IBPos > 0 And oData.IBDmp = 3 Then
                    oCode.Append("Y")
                Else
                    oCode.Append("Z")
                End If
            Else
                oCode.Append(Helper.Str2Arr(oParam("BKEY_DESIGN").ToString, "S", ";")(oData.IDesign)) ' K
            End If
            ' The nominal size is padded to three digits, e.g. 80 becomes "080".
            oCode.Append(Format(oData.ONSize, "000")) ' NG 230m
            oCode.Append("/")
            ' IIf evaluates both branches. When Count is 1 the value gets a leading "-", so a
            ' single value such as 3 is written as -3 and the section keeps two positions.
            oCode.Append(IIf(oData.OPDistC.Count = 1, "-" & oData.OPDistC, oData.OPDistC)) '03-13 -
            oCode.Append("/")
            ' Val takes the leading number of OTLen and Math.Round rounds .5 to even before
            ' padding to four digits: "1234.5" gives 1234 and "1234", and "25" gives "0025".
            oCode.Append(Format(System.Math.Round((Val(oData.OTLen))), "0000")) ''00-25 K&R 8000
            oCode.Append("/")
            ' This is a three-character section. Position 0 gives "---". For position 1 the first
            ' letter follows ICDmp (0 gives B, 1 gives U, any other value gives Y), then S, then
            ' "-" if IBDmp is 0 and K otherwise. Any other position uses M, with B for ICDmp 0 and
            ' U otherwise. Example: OBPos 1, ICDmp 1, IBDmp 2 gives "USK".
            If oData.OBPos = 0 Then ' BB
                oCode.Append("---")
            ElseIf oData.OBPos = 1 Then
                If oData.ICDmp = 0 Then
                    If oData.IBDmp = 0 Then ' BD
                        oCode.Append("BS-")
                    Else
                        oCode.Append("BSK")
                    End If
                ElseIf oData.ICDmp = 1 Then
                    If oData.IBDmp = 0 Then
                        oCode.Append("US-")
                    Else
                        oCode.Append("USK")
                    End If
                Else
                    If oData.IBDmp = 0 Then
                        oCode.Append("YS-")
                    Else
                        oCode.Append("YSK")
                    End If
                End If
            Else
                If oData.ICDmp = 0 Then
                    If oData.IBDmp = 0 Then
                        oCode.Append("BM-")
                    Else
                        oCode.Append("BMK")
                    End If
                Else
                    If oData.IBDmp = 0 Then
                        oCode.Append("UM-")
                    Else
                        oCode.Append("UMK")
                    End If
                End If
            End If
            ' The width is written only when a position is set, rounded and padded to three digits
            ' (45.6 gives "046"); otherwise dashes keep the width.
            If oData.OBPos = 0 Then ' B
                oCode.Append("---")
            Else
                oCode.Append(Format(System.Math.Round(oData.OBWidth), "000"))
            End If
            oCode.Append("/") ''04 4

            ' Leak type, install and surface position form a comma-joined group, each looked up by
            ' its own index.
            oCode.Append(Helper.Str2Arr(oParam("BKEY_LEAKT").ToString, "S", ";")(oData.ILeakT))  ' A
            oCode.Append(",")
            oCode.Append(Helper.Str2Arr(oParam("BKEY_INSTALL").ToString, "S", ";")(oData.IInstall))   ' C
            oCode.Append(",")

            oCode.Append(Helper.Str2Arr(oParam("BKEY_BPOSSF").ToString, "S", ";")(oData.IBPosSf))  ''05

            oCode.Append("/")
            oCode.Append(Helper.Str2Arr(oParam("BKEY_CWALL").ToString, "S", ";")(oData.ICWall))  ''06
            oCode.Append(",")
            oCode.Append(Helper.Str2Arr(oParam("BKEY_SPACK").ToString, "S", ";")(oData.ISPack))       ' V
            oCode.Append(",")
            ' A part count of 0 or 1 gives "--"; two or more gives G2.
            If oData.ODParts <= 1 Then ' G
                oCode.Append("--")
            Else
                oCode.Append("G2")
            End If
            oCode.Append(",")
            ' Or evaluates both sides, so IDMode 0 or OFBtyp 0 gives "--".
            If oData.IDMode = 0 Or oData.OFBtyp = 0 Then ' B
                oCode.Append("--")
            Else
                oCode.Append("B4")
            End If
            oCode.Append("/") ''8
            ' The special code becomes "S" plus the code padded with dashes to three characters:
            ' "7" gives "S7--" and "12" gives "S12-". An empty code gives "----" of the same
            ' width. A code longer than three characters gives Left a negative length, which
            ' raises an exception and so an empty result here.
            Dim oSCode = oData.ISCode ' 1001317 2015/05/19
            If (oSCode.Length = 0) Then
                oSCode = "----"
            Else
                oSCode += Left("---", 3 - Len(oSCode))
                oSCode = "S" & oSCode
            End If
            oCode.Append(oSCode)
            ''9
            oCode.Append("/")
            ' The last section is always a single dash.
            oCode.Append("-")
            Return oCode.ToString

        Catch ex As Exception
            ' Callers must treat an empty string as a failed build, because no error code is
            ' returned.
            Return ""
        End Try
    End Function

    ''1001258 20140218
    ''Filterschläuche AV-1
    Public Shared Function GetCodeGS(ByVal oData As IDatasetGS) As String
        ' This builder has no parameter lookups and no exception handling, so any failure reaches
        ' the caller. ISeries and IDesign are appended as they are.
        Dim oCode As New System.Text.StringBuilder
        oCode.Append(oData.OProduct) ' 1
        oCode.Append(oData.ISeries) ' 2
        oCode.Append(oData.IDesign) ' 3
        ' Val turns non-numeric size text into 0, which gives "000".
        oCode.Append(Format(Val(oData.ONSize), "000")) ' 4, 5, 6
        oCode.Append("/")
        oCode.Append(IIf(oData.OPDistC.Count = 1, "-" & oData.OPDistC, oData.OPDistC)) ' 7 = 1001257 20140213
        oCode.Append("/")
        oCode.Append(Format(System.Math.Round(Val(oData.OTLen)), "0000")) ' 8, 9, 10, 11
        oCode.Append("/")
        ' OBPos values other than 0, 1 and 2 add nothing to this section. Unlike in the PT code,
        ' the width below is written even when OBPos is 0.
        If (oData.OBPos = 0) Then ' 12
            oCode.Append("--")
        ElseIf (oData.OBPos = 1) Then
            If (oData.IBDmp = 0) Then
                oCode.Append("BS-")
            Else
                oCode.Append("BSK")
            End If
        ElseIf (oData.OBPos = 2) Then
            If (oData.IBDmp = 0) Then
                oCode.Append("XS-")
            Else
                oCode.Append("XSK")
            End If
        End If
        oCode.Append(Format(System.Math.Round(Val(oData.OBWidth)), "000")) ' 13, 14, 15
        oCode.Append("/")
        ' A nonzero leak type adds no characters, so only the "." separator follows.
        If (oData.ILeakT = 0) Then ' 16
            oCode.Append("--")
        End If
        oCode.Append(".")

        ' CV or DV gives "-" and CH or DH gives L; any other string adds nothing.
        Select Case oData.IInstall
            Case "CV", "DV" ' 17
                oCode.Append("-")
            Case "CH", "DH"
                oCode.Append("L")
        End Select

        oCode.Append(".")
        If (oData.IBPosSf = 1) Then ' 18
            oCode.Append("H")
        Else
            oCode.Append("-")
        End If

        oCode.Append(" ")
        ' The wall and drive-mode sections write dashes only when their value is zero and add
        ' nothing otherwise.
        If (oData.ICWall = 0) Then ' 19
            oCode.Append("-")
        End If
        oCode.Append(".")
        If (oData.ISPack = 0) Then ' 20
            oCode.Append("--")
        Else
            oCode.Append("Q1")
        End If
        oCode.Append(".")
        If (oData.ODParts = 0) Then ' 21
            oCode.Append("--")
        Else
            oCode.Append("G2")
        End If
        oCode.Append(".")
        If (oData.IDMode = 0) Then ' 22
            oCode.Append("--")
        End If
        oCode.Append("/")
        ' An empty special code gives "---" here, one character shorter than the padded "S" form;
        ' otherwise the padding works as in GetCodePT.
        Dim oSCode As String = oData.ISCode ' 23
        If (oSCode.Length = 0) Then
            oSCode = "---"
        Else
            oSCode += Left("---", 3 - Len(oSCode))
            oSCode = "S" & oSCode
        End If
        oCode.Append(oSCode)
        Return oCode.ToString()
    End Function

    ''1001258 20140226
    ''Filterschläuche AV-1 neu erstellt
    Public Shared Function GetCodeRT(ByVal oData As IDatasetRT) As String
        Dim oCode As New System.Text.StringBuilder
        Dim oParam = Singleton.GetInstance().RTParam
        Dim j_Array As String()
        Dim iFDir, iBype As Integer

        ' IInstall is read as four digits. For 1203: "1" indexes BKEY_INSTALL, "2" indexes
        ' BKEY_INSTDIR, "0" becomes iFDir and "3" becomes iBype, which later chooses the
        ' control-assembly and purge entries.
        Dim sInst As String = Format(oData.IInstall, "0000")
        iBype = Val(sInst.Substring(3, 1))
        iFDir = Val(sInst.Substring(2, 1))


        oCode.Append(Helper.Str2Arr(oParam("BKEY_INSTALL").ToString, "S", ";")(Val(sInst.Substring(0, 1))))
        oCode.Append(Helper.Str2Arr(oParam("BKEY_INSTDIR").ToString, "S", ";")(Val(sInst.Substring(1, 1))))
        oCode.Append(Helper.Str2Arr(oParam("BKEY_SEALSYS").ToString, "S", ";")(oData.OSealSys))

        oCode.Append(oData.OProduct) ' 1
        oCode.Append(oData.ODParts) ' 2
        oCode.Append("-")
        oCode.Append(Format(Val(oData.ONSize), "0000")) ' 4, 5, 6
        oCode.Append("/")
        ' The decimal comma is replaced so the code always uses a dot: 2.5 formatted as "2,5"
        ' under a German culture becomes "2.5".
        oCode.Append(Format(Val(oData.OFDist), "0.0").Replace(",", ".")) ' 7 mm
        oCode.Append("/")
        ' IInstall 0 formats as "0000" above, and here the casing section becomes eleven dashes
        ' instead of A plus width and B plus height.
        If (oData.IInstall = 0) Then ' 8
            oCode.Append("-----------")
        Else
            oCode.Append("A")
            oCode.Append(Format(System.Math.Round(Val(oData.OCasW)), "0000")) ' 8, 9, 10, 11
            oCode.Append("B")
            oCode.Append(Format(System.Math.Round(Val(oData.OCasH)), "0000")) ' 8, 9, 10, 11
        End If
        oCode.Append("/")
        Dim oSCode As String = oData.ISCode ' 9
        If (oSCode.Length = 0) Then
            oSCode = "----"
        Else
            oSCode += Left("---", 3 - Len(oSCode))
            oSCode = "S" & oSCode
        End If
        oCode.Append(oSCode)
        oCode.Append("/")
        oCode.Append(Helper.Str2Arr(oParam("BKEY_DRIVETYP").ToString, "S", ";")(oData.IDriveTp)) ' K
        ' When a drive type is chosen, its flow-direction digit follows, e.g. iFDir 2 appends "2".
        If (oData.IDriveTp <> 0) Then
            oCode.Append(iFDir.ToString.Substring(0, 1)) ' K
        Else
            oCode.Append("-") ' K
        End If
        oCode.Append(Helper.Str2Arr(oParam("BKEY_DRIVEEXEC").ToString, "S", ";")(oData.IDriveExec))

        ' The control-assembly list needs at least four entries. No control execution gives entry
        ' 0 and execution without an assembly gives entry 3. Otherwise iBype 2 gives entry 1,
        ' iBype 1 gives entry 2 and any other value gives entry 3.
        j_Array = Helper.Str2Arr(oParam("BKEY_CTRLASS").ToString, "S", ";") ' ASS
        If (oData.ICtrlExec <> 0) Then
            If (oData.ICtrlAss = 0) Then
                oCode.Append(j_Array(3)) ' K
            Else
                If (iBype = 2) Then
                    oCode.Append(j_Array(1)) ' K
                ElseIf (iBype = 1) Then
                    oCode.Append(j_Array(2)) ' K
                Else
                    oCode.Append(j_Array(3)) ' K
                End If
            End If
        Else
            oCode.Append(j_Array(0))
        End If

        oCode.Append(Helper.Str2Arr(oParam("BKEY_CTRLEXEC").ToString, "S", ";")(oData.ICtrlExec))
        oCode.Append(Helper.Str2Arr(oParam("BKEY_CTRLPAN").ToString, "S", ";")(oData.ICtrlPan)) ' L
        oCode.Append(",")
        oCode.Append(Helper.Str2Arr(oParam("BKEY_SPEETCTRL").ToString, "S", ";")(oData.ISpeedCtrl)) ' M
        oCode.Append(",")

        j_Array = Helper.Str2Arr(oParam("BKEY_PURGE").ToString, "S", ";")
        ' Purge entry 0 is used for IPurgeSec 2 and for any value other than 1; only 1 picks by
        ' iBype, the same way the control assembly does.
        If (oData.IPurgeSec = 2) Then
            oCode.Append(j_Array(0)) ' K
        ElseIf (oData.IPurgeSec = 1) Then
            If (iBype = 2) Then
                oCode.Append(j_Array(1)) ' K
            ElseIf (iBype = 1) Then
                oCode.Append(j_Array(2)) ' K
            Else
                oCode.Append(j_Array(3)) ' K
            End If
        Else
            oCode.Append(j_Array(0))
        End If
        oCode.Append(",")


        oCode.Append(Helper.Str2Arr(oParam("BKEY_INSPECTION").ToString, "S", ";")(oData.IInsPort)) ' R
        ' As with the drive, a chosen inspection port is followed by the flow-direction digit, and
        ' none is followed by "-".
        If (oData.IInsPort <> 0) Then
            oCode.Append(iFDir.ToString.Substring(0, 1))
        Else
            oCode.Append("-")
        End If
        oCode.Append(",")
        oCode.Append(Helper.Str2Arr(oParam("BKEY_CASEXEC").ToString, "S", ";")(oData.ICasExec)) ' T
        oCode.Append(",")

        ' Or means a nonzero X or Y writes both values: X 120 and Y 0 give "AX0120BX0000".
        ' Otherwise twelve dashes fill the same width.
        If ((oData.IShaftY <> 0) Or (oData.IShaftX <> 0)) Then

            oCode.Append("AX")
            oCode.Append(Format(System.Math.Round(oData.IShaftX), "0000"))

            oCode.Append("BX")
            oCode.Append(Format(System.Math.Round(oData.IShaftY), "0000"))
        Else
            oCode.Append("------------") ' U
        End If
        Return oCode.ToString()
    End Function


End Class
