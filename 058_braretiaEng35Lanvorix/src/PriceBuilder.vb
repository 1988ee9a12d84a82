''' <summary>
''' Computes price, weight and related figures for product codes by feeding the code's fields into a
''' pricing worksheet held by the shared Singleton and reading back its result cells. Each of the
''' three functions handles one product family: it writes the rebate values and zone, then the
''' fields cut from the code, and only then reads the output cells, so the formulas see a complete
''' set of inputs. Results come back through ByRef parameters, and the return value is 0 on success
''' or -1 on any exception. The worksheets are shared state, so each call overwrites the inputs left
''' by the previous one.
''' </summary>
Friend Class PriceBuilder

#Region "PT"
    ''' <summary>
    ''' Cuts the code at fixed character positions, so a code shorter than 44 characters makes a
    ''' Substring throw and the function returns -1. ByRef outputs assigned before a failure keep
    ''' their new values.
    ''' </summary>
    Public Shared Function GetPriceAndWeightPT(ByVal sCode As String, ByRef dPrice As Double, ByRef sValuta As String, ByRef dWeight As Double, ByRef sVersion As String, ByRef dRebate1 As Double, ByRef dRebate2 As Double, ByRef dPriceIntern As Double) As Integer

        Dim iErr As Integer = 0

        Dim sArr As String()


        Dim myPrice As SpreadsheetGear.IWorksheet

        Dim sBypTyp As String

        Dim exKu As Singleton

        Try


            exKu = Singleton.GetInstance

            myPrice = exKu.PTPrice


            sArr = sCode.Split("/")

            ' Rabatt1 to Rabatt10 receive RebPT(0) to RebPT(9) in that order.
            myPrice.Cells("Rabatt1").Value = exKu.RebPT(0)
            myPrice.Cells("Rabatt2").Value = exKu.RebPT(1)
            myPrice.Cells("Rabatt3").Value = exKu.RebPT(2)
            myPrice.Cells("Rabatt4").Value = exKu.RebPT(3)
            myPrice.Cells("Rabatt5").Value = exKu.RebPT(4)
            myPrice.Cells("Rabatt6").Value = exKu.RebPT(5)
            myPrice.Cells("Rabatt7").Value = exKu.RebPT(6)
            myPrice.Cells("Rabatt8").Value = exKu.RebPT(7)
            myPrice.Cells("Rabatt9").Value = exKu.RebPT(8)
            myPrice.Cells("Rabatt10").Value = exKu.RebPT(9)
            ' Val keeps only the leading numeric part of Zone, so "3A" becomes 3 and a zone
            ' starting with a letter becomes 0.
            myPrice.Cells("Region").Value = CInt(Val(exKu.Zone))

            ' Characters 0 to 5 give Exec, Serie, BType and Size, and the positions skipped later
            ' act as separators; for example "050" in Size becomes the number 50.
            myPrice.Cells("Exec").Value = sCode.Substring(0, 1)
            myPrice.Cells("Serie").Value = sCode.Substring(1, 1)
            myPrice.Cells("BType").Value = sCode.Substring(2, 1)
            myPrice.Cells("Size").Value = Val(sCode.Substring(3, 3))

            ' PDist stays text, and its dashes are stripped, so "--" becomes an empty string and
            ' "-5" becomes "5".
            myPrice.Cells("PDist").Value = sCode.Substring(7, 2).Replace("-", "")

            myPrice.Cells("Blen").Value = Val(sCode.Substring(10, 4))

            ' An all-dash bypass type such as "---" strips to "" and is then replaced by a single
            ' "-", the same placeholder that OptP and Special collapse to.
            sBypTyp = sCode.Substring(15, 3).Replace("-", "")
            If sBypTyp = "" Then
                sBypTyp = "-"
            End If
            myPrice.Cells("BypTyp").Value = sBypTyp
            myPrice.Cells("BypLen").Value = Val(sCode.Substring(18, 3))
            myPrice.Cells("OptL").Value = sCode.Substring(25, 1)
            myPrice.Cells("OptH").Value = sCode.Substring(27, 1)

            myPrice.Cells("OptP").Value = sCode.Substring(22, 2)
            If myPrice.Cells("OptP").Value = "--" Then
                myPrice.Cells("OptP").Value = "-"
            End If

            myPrice.Cells("OptQ").Value = sCode.Substring(31, 1)
            myPrice.Cells("Special").Value = sCode.Substring(40, 4)
            If myPrice.Cells("Special").Value = "----" Then
                myPrice.Cells("Special").Value = "-"
            End If

            ' Math.Round rounds midpoints to even by default, so a weight of 12.5 becomes 12. A
            ' non-numeric output cell makes the conversion throw, which returns -1.
            dWeight = Math.Round(myPrice.Cells("OutWeight").Value, 0)
            dPrice = Math.Round(myPrice.Cells("OutPrice").Value, 2)

            dPriceIntern = Math.Round(myPrice.Cells("OutPriceIntern").Value, 2)

            sValuta = myPrice.Cells("OutValuta").Value

            sVersion = myPrice.Cells("Version").Value

            ' The rebates are returned unrounded.
            dRebate1 = myPrice.Cells("Rebate1").Value
            dRebate2 = myPrice.Cells("Rebate2").Value

            ' Clears only the local reference; the singleton and its worksheets stay alive for
            ' later calls.
            exKu = Nothing

            iErr = 0

        Catch ex As Exception
            iErr = -1
        End Try

        Return iErr

    End Function
#End Region

#Region "GS"
    ''' <summary>
    ''' Addresses the GS worksheet by row and column index in column 3 rather than by cell name. It
    ''' writes only five rebates, taken from the same RebPT list as the PT function, and passes Zone
    ''' through unconverted.
    ''' </summary>
    Public Shared Function GetPriceAndWeightGS(ByVal sCode As String, ByRef dPrice As Double, ByRef dWeight As Double) As Integer

        Dim iErr As Integer = 0

        Dim myPrice As SpreadsheetGear.IWorksheet

        Dim exKu As Singleton

        Try


            exKu = Singleton.GetInstance

            myPrice = exKu.GSPrice

            myPrice.Cells(5, 3).Value = exKu.RebPT(0)
            myPrice.Cells(6, 3).Value = exKu.RebPT(1)
            myPrice.Cells(7, 3).Value = exKu.RebPT(2)
            myPrice.Cells(8, 3).Value = exKu.RebPT(3)
            myPrice.Cells(9, 3).Value = exKu.RebPT(4)
            myPrice.Cells(10, 3).Value = exKu.Zone


            ' Rows 14 to 21 use the same code positions as the PT function. Here PDist goes
            ' through Val, and the bypass type is passed with its dashes intact.
            myPrice.Cells(14, 3).Value = sCode.Substring(0, 1)
            myPrice.Cells(15, 3).Value = sCode.Substring(1, 1)
            myPrice.Cells(16, 3).Value = sCode.Substring(2, 1)
            myPrice.Cells(17, 3).Value = Val(sCode.Substring(3, 3))

            myPrice.Cells(18, 3).Value = Val(sCode.Substring(7, 2))

            myPrice.Cells(19, 3).Value = Val(sCode.Substring(10, 4))
            myPrice.Cells(20, 3).Value = sCode.Substring(15, 3)

            myPrice.Cells(21, 3).Value = Val(sCode.Substring(18, 3))

            myPrice.Cells(22, 3).Value = sCode.Substring(25, 1)
            myPrice.Cells(23, 3).Value = sCode.Substring(27, 1)

            myPrice.Cells(24, 3).Value = sCode.Substring(22, 2)
            ' Takes the token after the first space, so a code without a space throws and returns
            ' -1. That token needs at least 15 characters: in "AB12CDEFGHIJKLM" row 25 gets "12"
            ' and row 26 gets "JKLM".
            myPrice.Cells(25, 3).Value = sCode.Split(" ")(1).Substring(2, 2)
            myPrice.Cells(26, 3).Value = sCode.Split(" ")(1).Substring(11, 4)


            ' A non-numeric cell, such as a text or error result, makes the method return -1.
            If Not IsNumeric(myPrice.Cells(30, 3).Value) OrElse Not IsNumeric(myPrice.Cells(31, 3).Value) Then Return -1
            ' Weight and price are returned unrounded, unlike the PT and RT functions.
            dWeight = CDbl(myPrice.Cells(30, 3).Value)
            dPrice = CDbl(myPrice.Cells(31, 3).Value)

            exKu = Nothing

            iErr = 0

        Catch ex As Exception
            iErr = -1
        End Try


        Return iErr

    End Function
#End Region

#Region "RT"
    ''' <summary>
    ''' Parses a slash-separated code. It needs at least five groups, and group 4 needs at least 30
    ''' characters, or the indexing throws and the function returns -1.
    ''' </summary>
    Public Shared Function GetPriceAndWeightRT(ByVal sCode As String, ByRef dPrice As Double, ByRef sValuta As String, ByRef dWeight As Double, ByRef dDepth As Double, ByRef sVersion As String, ByRef dMotPower As Double, ByRef dCtrlPower As Double, ByRef dRebate1 As Double, ByRef dRebate2 As Double, ByRef dPriceIntern As Double) As Integer


        Dim iErr As Integer = 0
        Dim sArr As String()
        Dim bEG As Boolean
        Dim myPrice As SpreadsheetGear.IWorksheet

        Dim exKu As Singleton

        Try


            exKu = Singleton.GetInstance

            myPrice = exKu.RTPrice

            sArr = sCode.Split("/")

            bEG = (sCode.Chars(3) = "E" Or sCode.Chars(3) = "e")

            myPrice.Cells("Rabatt1").Value = exKu.RebRT(0)
            myPrice.Cells("Rabatt2").Value = exKu.RebRT(1)
            myPrice.Cells("Rabatt3").Value = exKu.RebRT(2)
            myPrice.Cells("Rabatt4").Value = exKu.RebRT(3)
            myPrice.Cells("Rabatt5").Value = exKu.RebRT(4)
            myPrice.Cells("Rabatt6").Value = exKu.RebRT(5)
            myPrice.Cells("Rabatt7").Value = exKu.RebRT(6)
            myPrice.Cells("Rabatt8").Value = exKu.RebRT(7)
            myPrice.Cells("Rabatt9").Value = exKu.RebRT(8)
            myPrice.Cells("Rabatt10").Value = exKu.RebRT(9)
            myPrice.Cells("Region").Value = CInt(Val(exKu.Zone))

            ' Group 0 supplies Exec, Install, SealT, BType and RotD by position. FoilH is the
            ' whole of group 1, so "0450" becomes 450.
            myPrice.Cells("Exec").Value = sArr(0).Substring(3, 1)
            myPrice.Cells("Install").Value = sArr(0).Substring(1, 1)
            myPrice.Cells("BType").Value = Val(sArr(0).Substring(4, 1))
            myPrice.Cells("FoilH").Value = Val(sArr(1))
            myPrice.Cells("RotD").Value = Val(sArr(0).Substring(6, 4))
            ' Group 2 needs at least 10 characters for the two four-digit casing values at
            ' positions 1 and 6.
            myPrice.Cells("CasA").Value = Val(sArr(2).Substring(1, 4))
            myPrice.Cells("CasB").Value = Val(sArr(2).Substring(6, 4))
            myPrice.Cells("DriveT").Value = sArr(4).Substring(0, 1)
            myPrice.Cells("DriveE").Value = sArr(4).Substring(2, 1)

            ' Two-dash placeholders collapse to "-", as for PurgeT and the four-dash Special.
            myPrice.Cells("CtrlT").Value = sArr(4).Substring(3, 2)
            If myPrice.Cells("CtrlT").Value = "--" Then
                myPrice.Cells("CtrlT").Value = "-"
            End If
            myPrice.Cells("CtrlE").Value = sArr(4).Substring(5, 1)
            myPrice.Cells("CtrlB").Value = sArr(4).Substring(6, 1)
            myPrice.Cells("PurgeT").Value = sArr(4).Substring(10, 2)
            If myPrice.Cells("PurgeT").Value = "--" Then
                myPrice.Cells("PurgeT").Value = "-"
            End If
            myPrice.Cells("InspI").Value = sArr(4).Substring(13, 1)
            myPrice.Cells("CasE").Value = sArr(4).Substring(16, 1)
            myPrice.Cells("Special").Value = sArr(3).Substring(0, 4)
            If myPrice.Cells("Special").Value = "----" Then
                myPrice.Cells("Special").Value = "-"
            End If
            ' The twelve characters starting at position 18 only set a flag: all dashes give "-",
            ' anything else gives 1, and their content is not passed on.
            If sArr(4).Substring(18, 12) = "------------" Then
                myPrice.Cells("CasAXBX").Value = "-"
            Else
                myPrice.Cells("CasAXBX").Value = 1
            End If

            myPrice.Cells("CtrlR").Value = sArr(4).Substring(8, 1)

            myPrice.Cells("SealT").Value = sArr(0).Substring(2, 1)

            dWeight = Math.Round(myPrice.Cells("OutWeight").Value, 0)
            dPrice = Math.Round(myPrice.Cells("OutPrice").Value, 2)

            dPriceIntern = Math.Round(myPrice.Cells("OutPriceIntern").Value, 2)

            sValuta = myPrice.Cells("OutValuta").Value
            dDepth = myPrice.Cells("OutDepth").Value

            ' Both power cells are divided by 1000, so 5500 becomes 5.5.
            dMotPower = myPrice.Cells("MotPower").Value / 1000
            dCtrlPower = myPrice.Cells("CtrlPower").Value / 1000

            sVersion = myPrice.Cells("Version").Value

            dRebate1 = myPrice.Cells("Rebate1").Value
            dRebate2 = myPrice.Cells("Rebate2").Value


            exKu = Nothing

            iErr = 0

        Catch ex As Exception
            iErr = -1
        End Try

        Return iErr

    End Function
#End Region

End Class
