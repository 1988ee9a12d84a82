' Writes a text snapshot of the interface's current state to a log file, but only while the shared
' Singleton reports debug mode. One method reads five arrays from the late-bound definition
' object, the control values and ten four-element air arrays. It writes each as a labelled,
' comma-separated line, closes the block with a dashed separator, and appends the block to the
' file path the Singleton holds.
Imports System.IO
Imports SpreadsheetGear

Partial Friend Class PTInterface

#Region " Fields "

    ''' <summary>
    ''' Declared As Object, so member accesses such as definition or geometry are resolved at run
    ''' time, and a member that does not exist only fails when the logging code runs.
    ''' </summary>
    Private moDef As Object

#End Region

#Region " Debug "

    ''' <summary>
    ''' The sState text is written first, as the STATE line, so snapshots taken at different points
    ''' can be told apart in the file.
    ''' </summary>
    Private Sub WriteLogDataA(ByVal sState As String)

        Dim oSg As Singleton = Singleton.GetInstance()

        ' Any nonzero value enables logging; at zero nothing is built or written.
        If (oSg.DebugModePT <> 0) Then

            Dim oSb As New System.Text.StringBuilder
            oSb.AppendLine("STATE=" & sState)
            oSb.Append("DEFINITION=")
            ' The bound is length - 1, so an empty array gives a loop from 0 to -1 that never
            ' runs, and the line stays as just "DEFINITION=".
            For i As Integer = 0 To moDef.definition.length - 1
                ' The comma goes before every element except the first, so three values come out
                ' as "a,b,c" with no trailing comma.
                If (i > 0) Then
                    oSb.Append(",")
                End If
                ' Str puts a leading space before non-negative numbers and always uses a period as
                ' the decimal point whatever the culture, so 5 becomes " 5" and -2.5 becomes
                ' "-2.5".
                oSb.Append(Str(moDef.definition(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("GEOMETRY=")
            For i As Integer = 0 To moDef.geometry.length - 1
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moDef.geometry(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("PHYSICAL=")
            For i As Integer = 0 To moDef.physical.length - 1
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moDef.physical(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("PARAMETER=")
            For i As Integer = 0 To moDef.parameter.length - 1
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moDef.parameter(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("ACOUSTIC=")
            For i As Integer = 0 To moDef.Acoustic_input.length - 1
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moDef.Acoustic_input(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("CONTROL=")
            For i As Integer = 0 To moCtrl.Values.length - 1
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moCtrl.Values(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_Vdot_h=")
            ' Each air array is read with a fixed range of 0 to 3, so it must hold at least four
            ' elements, and anything past index 3 is not logged.
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.Vdot_h(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_Vdot=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.Vdot(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_mdot=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.mdot(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_T=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.T(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_x=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.x(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_xliquid=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.xliquid(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_h=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.h(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_rho=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.rho(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_p=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.p(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_v=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.v(i)))
            Next
            oSb.AppendLine("")
            oSb.Append("AIR_rF=")
            For i As Integer = 0 To 3
                If (i > 0) Then
                    oSb.Append(",")
                End If
                oSb.Append(Str(moAir.rF(i)))
            Next
            oSb.AppendLine("")
            ' The dashed line separates successive snapshots, because each call adds to the file
            ' instead of replacing it.
            oSb.AppendLine("---------------------------------------------------------")
            Dim sData As String = oSb.ToString
            Try
                ' AppendAllText creates the file if it is absent; any I/O error is swallowed, so a
                ' failed write never interrupts the caller.
                File.AppendAllText(oSg.DebugFilePT, sData)
            Catch ex As Exception
                '//Do nothing
            End Try

        End If
        oSg = Nothing

    End Sub

#End Region

End Class
