' Writes a text snapshot of three late-bound objects to the RT debug file, but only while the
' singleton's RT debug mode is on. The fields moDef, moCtrl and moAir are typed Object, so members
' such as definition, Values and Vdot_h are resolved at run time. They must hold objects exposing
' those members before WriteLogDataA runs, or the access throws. Each call appends one block
' ending in a dashed separator, so repeated calls build a running log.
Partial Friend Class RTInterface

    Private moDef As Object
    Private moCtrl As Object
    Private moAir As Object

    ''' <summary>
    ''' The caller's sState label becomes the first line of the block and identifies it. Each array
    ''' follows as its own line of comma-separated values, with the comma added before every element
    ''' except the first.
    ''' </summary>
    Private Sub WriteLogDataA(ByVal sState As String)
        Dim oD As Singleton = Singleton.GetInstance

        ' When DebugModeRT is false, nothing is built or written and the file is left untouched.
        If oD.DebugModeRT Then
            Dim oInfo As New System.Text.StringBuilder
            Dim sData As String
            Dim i As Integer

            oInfo.AppendLine("STATE=" & sState)

            oInfo.Append("DEFINITION=")
            ' The definition, geometry, physical, parameter, acoustic and control arrays are read
            ' to their own length. For an empty array the loop runs from 0 To -1 and never
            ' executes, so the line holds only its label, for example "DEFINITION=".
            For i = 0 To moDef.definition.length - 1
                If (i > 0) Then oInfo.Append(",")
                ' Str puts a leading space before non-negative numbers and always uses a period as
                ' decimal separator, whatever the culture. For example, 1.5 and -2 are written as
                ' " 1.5,-2".
                oInfo.Append(Str(moDef.definition(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("GEOMETRY=")
            For i = 0 To moDef.geometry.length - 1
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moDef.geometry(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("PHYSICAL=")
            For i = 0 To moDef.physical.length - 1
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moDef.physical(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("PARAMETER=")
            For i = 0 To moDef.parameter.length - 1
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moDef.parameter(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("ACOUSTIC=")
            For i = 0 To moDef.Acoustic_input.length - 1
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moDef.Acoustic_input(i)))
            Next
            oInfo.AppendLine("")

            oInfo.Append("CONTROL=")
            For i = 0 To moCtrl.Values.length - 1
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moCtrl.Values(i)))
            Next
            oInfo.AppendLine("")

            oInfo.Append("AIR_Vdot_h=")
            ' The air arrays are read at fixed indices 0 to 3, so each needs at least four
            ' elements. Extra elements are not logged.
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.Vdot_h(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_Vdot=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.Vdot(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_mdot=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.mdot(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_T=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.T(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_x=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.x(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_xliquid=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.xliquid(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_h=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.h(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_rho=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.rho(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_p=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.p(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_v=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.v(i)))
            Next
            oInfo.AppendLine("")
            oInfo.Append("AIR_rF=")
            For i = 0 To 3
                If (i > 0) Then oInfo.Append(",")
                oInfo.Append(Str(moAir.rF(i)))
            Next

            oInfo.AppendLine("")
            oInfo.AppendLine("---------------------------------------------------------")
            sData = oInfo.ToString


            ' AppendAllText creates the file if it does not exist. Any write failure is discarded,
            ' so it does not reach the caller.
            Try
                System.IO.File.AppendAllText(oD.DebugFileRT, sData)
            Catch ex As Exception
            End Try
        End If


        oD = Nothing
    End Sub

End Class
