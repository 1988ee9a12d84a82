' Builds clipboard and file exports from the fan held in myFan. The spectrum copy writes a
' tab-separated sound table as text, and the DXF copy puts the drawing file on the clipboard as a
' file drop. The text export starts from the semicolon-separated record kept in
' SelectionInformation, puts in the values of the base and peak duty points, and writes it to
' disk. The XML export fills a project object from the same duty points. Every handler reads the
' current selection state and reports its result through a message box.
Imports System.Linq
Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.Constants
Imports Drabetec.Cheetah2.ElteDor
Imports DevExpress.XtraBars
Imports System.IO
Imports Drabetec.Cheetah2.Report
Imports System.Text

Partial Public Class frmTechnical
    Inherits System.Windows.Forms.Form

#Region "Copy  spectrum"
    ''' <summary>
    ''' The header starts with a tab so that the eight octave bands and Overall sit over the value
    ''' columns, leaving the first column for the row labels. Nothing is copied and no message is
    ''' shown when there is no breakout spectrum.
    ''' </summary>
    Private Sub btnCopySpectrum_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnCopySpectrum.ItemClick
        Dim dump As New StringBuilder
        dump.AppendLine(vbTab + "63Hz" + vbTab + "125Hz" + vbTab + "250Hz" + vbTab + "500Hz" + vbTab + "1K" + vbTab + "2K" + vbTab + "4K" + vbTab + "8K" + vbTab + "Overall" + vbTab)

        If Not myFan.BreakoutSpectrum Is Nothing Then
            ' Every row is calculated at the same selection speed, converted with CInt, so all
            ' three rows describe one operating point. Values are rounded with Math.Round, which
            ' rounds a midpoint to the even number, so 72.5 shows as 72.
            Dim lwi As SoundSpectrum = myFan.BreakoutSpectrum.CalculateSpectrum(SoundUnit.Linear, CInt(myFan.SelectionData.SelectionSpeed), , , 0)

            dump.AppendLine("Lwi(Lin)" & vbTab & Math.Round(lwi.dB(0)) & vbTab & Math.Round(lwi.dB(1)) & vbTab & Math.Round(lwi.dB(2)) & vbTab & Math.Round(lwi.dB(3)) & vbTab & Math.Round(lwi.dB(4)) & vbTab & Math.Round(lwi.dB(5)) & vbTab & Math.Round(lwi.dB(6)) & vbTab & Math.Round(lwi.dB(7)) & vbTab & Math.Round(lwi.Overall(SoundUnit.Linear)) & vbTab & "dB")

            lwi = myFan.BreakoutSpectrum.CalculateSpectrum(SoundUnit.dBA, CInt(myFan.SelectionData.SelectionSpeed), , , 0)

            dump.AppendLine("Lwi(A)" & vbTab & Math.Round(lwi.dB(0)) & vbTab & Math.Round(lwi.dB(1)) & vbTab & Math.Round(lwi.dB(2)) & vbTab & Math.Round(lwi.dB(3)) & vbTab & Math.Round(lwi.dB(4)) & vbTab & Math.Round(lwi.dB(5)) & vbTab & Math.Round(lwi.dB(6)) & vbTab & Math.Round(lwi.dB(7)) & vbTab & Math.Round(lwi.Overall(SoundUnit.dBA)) & vbTab & "dB(A)")

            ' Only the pressure row passes the sound distance and its unit, and it passes 2
            ' instead of 0 as the last argument.
            Dim lpi As SoundSpectrum = myFan.BreakoutSpectrum.CalculateSpectrum(SoundUnit.Surface, CInt(myFan.SelectionData.SelectionSpeed), myFan.SelectionInformation.SoundDistance, myFan.SelectionInformation.SoundDistanceUnit, 2)

            dump.AppendLine("Lpi(A)" & vbTab & Math.Round(lpi.dB(0)) & vbTab & Math.Round(lpi.dB(1)) & vbTab & Math.Round(lpi.dB(2)) & vbTab & Math.Round(lpi.dB(3)) & vbTab & Math.Round(lpi.dB(4)) & vbTab & Math.Round(lpi.dB(5)) & vbTab & Math.Round(lpi.dB(6)) & vbTab & Math.Round(lpi.dB(7)) & vbTab & Math.Round(lpi.Overall(SoundUnit.Surface)) & vbTab & "dB(A)")

            ' Any propagation type other than free field is reported as room conditions.
            dump.AppendFormat("* Sound date is for the inlet side " & " * Sound Pressure Level {0}{1}, {2}", _
                             myFan.SelectionInformation.SoundDistance, Conversion.DistanceUnitToString(myFan.SelectionInformation.SoundDistanceUnit), _
                             IIf(myFan.SelectionInformation.SoundPropergation = SoundPropagationType.FreeField, "Free Field", "Room Conditions")).AppendLine()

            ' The new text replaces whatever is on the clipboard, and the confirmation is shown
            ' only after that.
            Clipboard.SetText(dump.ToString)
            MessageBox.Show(dlgSoundLevelsCopied.Text)
        End If
    End Sub

#End Region

#Region "Grid info"

#End Region

    Private Sub btnCopyDrawingDXF_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnCopyDrawingDXF.ItemClick
        ProcessDimensions()

        ' The path is built under the application's base directory, so a DrawingDXF value of X.dxf
        ' resolves to Drawings\dxf\X.dxf below that directory.
        Dim myfile As String = String.Format(AppDomain.CurrentDomain.BaseDirectory & "Drawings\dxf\{0}", myFan.DrawingDXF)

        If IO.File.Exists(myfile) Then
            Dim dataObject As New DataObject
            ' FileDrop expects an array of paths, so the single file goes into a one-element
            ' array. Passing True to SetDataObject keeps the data on the clipboard after the
            ' application exits.
            Dim strings As String() = New String(0) {}
            strings(0) = myfile
            dataObject.SetData(DataFormats.FileDrop, strings)
            Clipboard.SetDataObject(dataObject, True)
            MessageBox.Show(dlgDrawingDXFCopied.Text)
        Else
            MessageBox.Show(dlgDrawingDXFNotCopied.Text, dlgError.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub tblTechInfo_Paint(sender As Object, e As PaintEventArgs) Handles tblTechInfo.Paint
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        ExportPerrenoudXml(Nothing)
    End Sub

    ''' <summary>
    ''' Returns early with an error message when no record has been imported. Any exception, such as
    ''' a record with fewer than 14 fields, ends in the generic export error message.
    ''' </summary>
    Private Sub ExportPerrenoudText()

        Try
            Dim selectionInformation As ElteDorSelectionInformation = myFan.SelectionInformation
            ' stop on pas de data

            If String.IsNullOrEmpty(selectionInformation.PerrenoudTextData) Then
                MessageBox.Show(dlgImportFileMissing.ToString, dlgTitleExportError.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            Dim text() As String = selectionInformation.PerrenoudTextData.Split(New Char() {";"c})


            ' The base point is the first duty point that is not the active one, and the peak
            ' point is the active one. First throws when only one duty point exists, which ends in
            ' the catch block.
            Dim dpBase = (From dp In myFan.SelectionInformation.Advanced.DutyPoints Where dp IsNot myFan.SelectionInformation.Advanced.ActiveDutyPoint).First
            Dim dpPointe As DutyPoint = myFan.SelectionInformation.Advanced.ActiveDutyPoint

            ' DÉBIT BASE ET POINTE
            text(10) = CStr(Conversion.ChangeVolumeUnit(dpBase.SelectionData.SelectionVolume, selectionInformation.VolumeUnit, VolumeUnit.m3s))
            ' Fields 10 and 11 get the base and peak volumes, converted from the selection's
            ' volume unit to m3/s. CStr formats them with the current culture.
            text(11) = CStr(Conversion.ChangeVolumeUnit(dpPointe.SelectionData.SelectionVolume, selectionInformation.VolumeUnit, VolumeUnit.m3s))

            ' Fields 12 and 13 get the base and peak input powers in watts, formatted by
            ' PowerToString with 3 as its last argument.
            text(12) = Conversion.PowerToString(Conversion.ChangePowerUnit(dpBase.SelectionData.SelectionInputPower, selectionInformation.PowerUnit, PowerUnit.Watt), PowerUnit.Watt, False, 3)
            text(13) = Conversion.PowerToString(Conversion.ChangePowerUnit(dpPointe.SelectionData.SelectionInputPower, selectionInformation.PowerUnit, PowerUnit.Watt), PowerUnit.Watt, False, 3)


            Dim tmpRep As String = ""


            Dim sb As New StringBuilder
            ' The imported fields are written back in their order. Fields 0 to 13 each end with
            ' ";". At field 14 the fan description follows field 13 directly, then a line break.
            ' Field 18 ends that second line, field 19 starts a third, and field 23 gets no separator.
            For idx As Integer = 0 To text.Count - 1
                ' With 24 fields the output reads "f0;…;f13;Description", then
                ' "f14;f15;f16;f17;f18", then "f19;…;f23".
                If idx <= 13 Then
                    sb.Append(text(idx) & ";")
                Else
                    If idx = 14 Then
                        sb.Append(myFan.Description)

                        sb.AppendLine("")
                    End If

                    If idx < 19 Then
                        sb.Append(text(idx) & If(idx = 18, "", ";"))
                    Else
                        If idx = 19 Then
                            sb.AppendLine("")
                        End If
                        sb.Append(text(idx) & If(idx = 23, "", ";"))
                    End If
                End If

            Next
            Dim exportSuccess = False
            tmpRep = sb.ToString

            ' When no export folder is configured, the user picks a .txt file. Cancelling the
            ' dialog leaves exportSuccess False, so the aborted message is shown instead of the
            ' success message.
            If String.IsNullOrEmpty(My.Application.RTExportFileLocation) Then ' No default path defined

                Using sfd = New SaveFileDialog()
                    sfd.Filter = dlgTextDocument.ToString & " | *.txt"
                    sfd.DefaultExt = "txt"
                    If sfd.ShowDialog() = DialogResult.OK Then
                        My.Computer.FileSystem.WriteAllText(sfd.FileName, tmpRep, False)
                        exportSuccess = True
                    End If
                End Using

            Else

                ' Otherwise the output file takes the name of the configured import file and goes
                ' into the export folder, with a backslash added if the folder lacks one. For
                ' example, folder out and import file a.txt give out\a.txt. Passing False to
                ' WriteAllText overwrites any existing file.
                Dim filename As New FileInfo(My.Application.RTImportFileLocation)
                My.Computer.FileSystem.WriteAllText(Convert.ToString(My.Application.RTExportFileLocation) + (If(Not My.Application.RTExportFileLocation.EndsWith("\"), "\", "")) + filename.Name, tmpRep, False)
                exportSuccess = True

            End If
            If exportSuccess Then
                MessageBox.Show(dlgExportSuccess.ToString, dlgTitleExportSuccess.ToString, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(dlgExportAborted.ToString, dlgTitleExportAborted.ToString, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(dlgExportError.ToString, dlgTitleExportError.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return

    End Sub

    ''' <summary>
    ''' Unlike the text export, this copies the base and peak power and volume in the selection's
    ''' own units, without conversion. There is no check for empty record data: a missing record
    ''' makes Split throw, and that ends in the error message.
    ''' </summary>
    Public Sub ExportPerrenoudXml(Optional saveFilePath As String = Nothing)


        Try
            Dim selectionInformation As ElteDorSelectionInformation = myFan.SelectionInformation
            Dim text() As String = selectionInformation.PerrenoudTextData.Split(New Char() {";"c})
            Dim dpBase = (From dp In myFan.SelectionInformation.Advanced.DutyPoints Where dp IsNot myFan.SelectionInformation.Advanced.ActiveDutyPoint).First()
            Dim dpPointe As DutyPoint = myFan.SelectionInformation.Advanced.ActiveDutyPoint

            ' Construit le projet 
            Dim Projet As New RTExport.Projet()

            ' The project description is named after the fan's SKU.
            Projet.Description_CTA.Name = myFan.SKU
            Projet.Description_CTA.Pvent_base_rep = dpBase.SelectionData.SelectionInputPower
            Projet.Description_CTA.Pvent_pointe_rep = dpPointe.SelectionData.SelectionInputPower
            Projet.Description_CTA.Q_base_rep = dpBase.SelectionData.SelectionVolume
            Projet.Description_CTA.Q_pointe_rep = dpPointe.SelectionData.SelectionVolume

            Helpers.SerializeToString(Projet)

            MessageBox.Show(dlgExportSuccess.ToString, dlgTitleExportSuccess.ToString, MessageBoxButtons.OK, MessageBoxIcon.Information)


        Catch ex As Exception
            MessageBox.Show(dlgExportError.ToString, dlgTitleExportError.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' The bbiExportRt button runs the semicolon-separated text export.
    ''' </summary>
    Private Sub BarButtonItem2_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiExportRt.ItemClick
        ExportPerrenoudText()
    End Sub
End Class
