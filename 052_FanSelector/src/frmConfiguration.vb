''' <summary>
''' Loads the current user's profile, unit, language, duty, update and cost settings from
''' frmMain.User into the form's controls, lets them be edited, and writes them back on save. On
''' load, UpdateLanguages localises the captions. Eight unit lookups are then bound to unit rows
''' filtered by type, and the language combo is filled from the lexicon table with flag images.
''' LoadSettings then fills the controls, and CheckUnits picks the matching unit preset. Saving
''' copies the controls into user fields, persists them with Save(False), and reloads the language
''' engine when the language changed before closing. Other buttons export all localisable texts to
''' an XML file, or import languages from one.
''' </summary>
Public Class frmConfiguration

    ''' <summary>
    ''' Set True only while cmbUnitPreset_SelectedIndexChanged writes the unit combos, and set back
    ''' to False when it finishes.
    ''' </summary>
    Private ComboChange As Boolean = False

    Private OldDistanceUnit As Drabetec.Cheetah2.Constants.DistanceUnit



    Private Property calMaximumTipSpeed

    Public dlgDefaultLogo As New LangText("dlgDefaultLogo", "Default logo")
    Private lblLogoPath

    ''' <summary>
    ''' Preset captions for cmbUnitPreset: indices 0 and 1 are metric and imperial. The user-defined
    ''' caption is only written into the combo's Text by CheckUnits and is never added as an item.
    ''' </summary>
    Private langMetricPreset As New LangText("langMetricPreset", "Metric")
    Private langImperialPreset As New LangText("langImperialPreset", "Imperial")
    Private langUserDefinedPreset As New LangText("langUserDefinedPreset", "User Defined")

    ''' <summary>
    ''' Captions for cmbUpdateMode items 0 to 4, in this order. The selected index, not the text, is
    ''' stored in fUpdateMode and WU_UpdateMode, so reordering these changes what saved values mean.
    ''' </summary>
    Private langUpdateProgramStartup As New LangText("langUpdateProgramStartup", "Program Startup")
    Private langUpdateOncePerDay As New LangText("langUpdateOncePerDay", "Once Per Day")
    Private langUpdateOncePerWeek As New LangText("langUpdateOncePerWeek", "Once Per Week")
    Private langUpdateOncePerMonth As New LangText("langUpdateOncePerMonth", "Once Per Month")
    Private langUpdateManually As New LangText("langUpdateManually", "Manually")

    ''' <summary>
    ''' ProcessLanguage handles the form's own texts first. The combo item texts are then replaced
    ''' by position, so those items must already exist at indices 0–1 and 0–4.
    ''' </summary>
    Public Sub UpdateLanguages()
        clsLanguageEngine.ProcessLanguage(Me)

        Me.cmbUnitPreset.Properties.Items(0) = langMetricPreset.Text
        Me.cmbUnitPreset.Properties.Items(1) = langImperialPreset.Text

        Me.cmbUpdateMode.Properties.Items(0) = langUpdateProgramStartup.Text
        Me.cmbUpdateMode.Properties.Items(1) = langUpdateOncePerDay.Text
        Me.cmbUpdateMode.Properties.Items(2) = langUpdateOncePerWeek.Text
        Me.cmbUpdateMode.Properties.Items(3) = langUpdateOncePerMonth.Text
        Me.cmbUpdateMode.Properties.Items(4) = langUpdateManually.Text
    End Sub

    ''' <summary>
    ''' The debug group is shown only when the user level field equals 99. The call passes 0 as its
    ''' fallback, and a level of 0 keeps the group hidden.
    ''' </summary>
    Public Sub ResetPermissions()
        Me.grpDebug.Visible = (frmMain.User.GetUserField("fUserLevel", 0) = 99)
    End Sub

    ''' <summary>
    ''' The order matters: the lookups must be bound before LoadSettings assigns EditValues, or the
    ''' values would match no row and cmbAltitudeUnit.Text would be empty. CheckUnits runs last so
    ''' it compares the loaded values.
    ''' </summary>
    Private Sub frmConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateLanguages()

        ' Each of the eight blocks below binds one lookup to the unit rows of one type. fUnitText
        ' is the visible column and fUnitId the hidden value column, so EditValue holds the id
        ' saved in the user fields. Each adapter is disposed after its query, and the returned
        ' table stays bound as the data source.
        Using buffer As New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter()
            cmbVolumeUnit.Properties.DataSource = Nothing
            Dim cmb As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = Me.cmbVolumeUnit.Properties
            cmb.Columns.Clear()
            cmb.DataSource = buffer.GetDataByUnitType("VOLUME")
            cmb.DisplayMember = "fUnitText"
            cmb.ValueMember = "fUnitId"
            Dim col As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
            col.Visible = True
            cmb.Columns.Add(col)
            col = New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
            col.Visible = False
            cmb.Columns.Add(col)
            cmb.ShowHeader = False
            cmb.ShowFooter = False
            cmb.PopupWidth = 50
            cmb.PopupFormMinSize = New Size(50, 30) ' The minimum size of the popup form
        End Using

        Using buffer As New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter()
            cmbPressureUnit.Properties.DataSource = Nothing
            Dim cmb As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = Me.cmbPressureUnit.Properties
            cmb.Columns.Clear()
            cmb.DataSource = buffer.GetDataByUnitType("PRESSURE")
            cmb.DisplayMember = "fUnitText"
            cmb.ValueMember = "fUnitId"
            Dim col As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
            col.Visible = True
            cmb.Columns.Add(col)
            col = New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
            col.Visible = False
            cmb.Columns.Add(col)
            cmb.ShowHeader = False
            cmb.ShowFooter = False
            cmb.PopupWidth = 50
            cmb.PopupFormMinSize = New Size(50, 30) ' The minimum size of the popup form
        End Using

        Using buffer As New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter()
            cmbPowerUnit.Properties.DataSource = Nothing
            Dim cmb As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = Me.cmbPowerUnit.Properties
            cmb.Columns.Clear()
            cmb.DataSource = buffer.GetDataByUnitType("POWER")
            cmb.DisplayMember = "fUnitText"
            cmb.ValueMember = "fUnitId"
            Dim col As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
            col.Visible = True
            cmb.Columns.Add(col)
            col = New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
            col.Visible = False
            cmb.Columns.Add(col)
            cmb.ShowHeader = False
            cmb.ShowFooter = False
            cmb.PopupWidth = 50
            cmb.PopupFormMinSize = New Size(50, 30) ' The minimum size of the popup form
        End Using

        Using buffer As New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter()
            cmbVelocityUnit.Properties.DataSource = Nothing
            Dim cmb As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = Me.cmbVelocityUnit.Properties
            cmb.Columns.Clear()
            cmb.DataSource = buffer.GetDataByUnitType("VELOCITY")
            cmb.DisplayMember = "fUnitText"
            cmb.ValueMember = "fUnitId"
            Dim col As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
            col.Visible = True
            cmb.Columns.Add(col)
            col = New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
            col.Visible = False
            cmb.Columns.Add(col)
            cmb.ShowHeader = False
            cmb.ShowFooter = False
            cmb.PopupWidth = 50
            cmb.PopupFormMinSize = New Size(50, 30) ' The minimum size of the popup form
        End Using

        ' Pressure type comes from the same unit table under the PRESSURETYPE type, so its saved
        ' value is also an fUnitId.
        Using buffer As New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter()
            cmbPressureType.Properties.DataSource = Nothing
            Dim cmb As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = Me.cmbPressureType.Properties
            cmb.Columns.Clear()
            cmb.DataSource = buffer.GetDataByUnitType("PRESSURETYPE")
            cmb.DisplayMember = "fUnitText"
            cmb.ValueMember = "fUnitId"
            Dim col As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
            col.Visible = True
            cmb.Columns.Add(col)
            col = New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
            col.Visible = False
            cmb.Columns.Add(col)
            cmb.ShowHeader = False
            cmb.ShowFooter = False
            cmb.PopupWidth = 50
            cmb.PopupFormMinSize = New Size(50, 30) ' The minimum size of the popup form
        End Using

        Using buffer As New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter()
            cmbTemperatureUnit.Properties.DataSource = Nothing
            Dim cmb As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = Me.cmbTemperatureUnit.Properties
            cmb.Columns.Clear()
            cmb.DataSource = buffer.GetDataByUnitType("TEMPERATURE")
            cmb.DisplayMember = "fUnitText"
            cmb.ValueMember = "fUnitId"
            Dim col As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
            col.Visible = True
            cmb.Columns.Add(col)
            col = New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
            col.Visible = False
            cmb.Columns.Add(col)
            cmb.ShowHeader = False
            cmb.ShowFooter = False
            cmb.PopupWidth = 50
            cmb.PopupFormMinSize = New Size(50, 30) ' The minimum size of the popup form
        End Using

        Using buffer As New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter()
            cmbDensityUnit.Properties.DataSource = Nothing
            Dim cmb As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = Me.cmbDensityUnit.Properties
            cmb.Columns.Clear()
            cmb.DataSource = buffer.GetDataByUnitType("DENSITY")
            cmb.DisplayMember = "fUnitText"
            cmb.ValueMember = "fUnitId"
            Dim col As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
            col.Visible = True
            cmb.Columns.Add(col)
            col = New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
            col.Visible = False
            cmb.Columns.Add(col)
            cmb.ShowHeader = False
            cmb.ShowFooter = False
            cmb.PopupWidth = 50
            cmb.PopupFormMinSize = New Size(50, 30) ' The minimum size of the popup form
        End Using

        Using buffer As New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter()
            cmbAltitudeUnit.Properties.DataSource = Nothing
            Dim cmb As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = Me.cmbAltitudeUnit.Properties
            cmb.Columns.Clear()
            cmb.DataSource = buffer.GetDataByUnitType("ALTITUDE")
            cmb.DisplayMember = "fUnitText"
            cmb.ValueMember = "fUnitId"
            Dim col As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
            col.Visible = True
            cmb.Columns.Add(col)
            col = New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
            col.Visible = False
            cmb.Columns.Add(col)
            cmb.ShowHeader = False
            cmb.ShowFooter = False
            cmb.PopupWidth = 50
            cmb.PopupFormMinSize = New Size(50, 30) ' The minimum size of the popup form
        End Using

        ' If Fill fails, only the message is shown and the loop below runs over whatever rows the
        ' table holds, possibly none, leaving the language combo empty.
        Using buf As New dsLanguagesTableAdapters.tLexiconLanguageTableAdapter
            Using lexo As New dsLanguages.tLexiconLanguageDataTable()
                Try
                    buf.Fill(lexo)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

                ' The collection is bound to the combo for the form's lifetime, so it is disposed
                ' from the form's Disposed event rather than by a Using block.
                Dim imagecoll As New DevExpress.Utils.ImageCollection()
                AddHandler Me.Disposed, Sub(s, ev) imagecoll.Dispose()
                imagecoll.ImageSize = New Size(48, 48)
                Me.cmbLanguage.Properties.LargeImages = imagecoll


                ' Image index i lines up with item i because exactly one image, either the flag or
                ' the placeholder, is added for each row. The item value is fLanguageKey, which is
                ' what EditValue and the saved fProgramLanguage hold.
                For i As Integer = 0 To lexo.Count - 1

                    ' The path is relative, so it resolves against the process's current
                    ' directory, not necessarily the executable's folder.
                    If System.IO.File.Exists("Images/Flags/" & lexo(i).fFlag) Then
                        ' The flag is copied into a new bitmap so the file is closed straight away.
                        Using flagImg As Image = Image.FromFile("Images/Flags/" & lexo(i).fFlag)
                            imagecoll.AddImage(New Bitmap(flagImg))
                        End Using
                    Else
                        imagecoll.AddImage(My.Resources.noimage)
                    End If

                    Me.cmbLanguage.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(lexo(i).fLanguage, lexo(i).fLanguageKey, i))
                Next

            End Using
        End Using

        LoadSettings()
        CheckUnits()
    End Sub

    ''' <summary>
    ''' Each control takes the stored user field, or the second argument when the field supplies
    ''' none. Unit ids go through CShort, matching the Short values the preset handler writes, so
    ''' the lookup compares values of the same type when it searches its rows.
    ''' </summary>
    Private Sub LoadSettings()

        'set user field values
        txtFullName.Text = frmMain.User.GetUserField("fFullName", Nothing)
        txtPosition.Text = frmMain.User.GetUserField("fPosition", Nothing)
        txtCompany.Text = frmMain.User.GetUserField("fCompany", Nothing)
        txtAddress.Text = frmMain.User.GetUserField("fAddress", Nothing)
        txtCity.Text = frmMain.User.GetUserField("fCity", Nothing)
        txtCounty.Text = frmMain.User.GetUserField("fState", Nothing)
        txtPostcode.Text = frmMain.User.GetUserField("fZip", Nothing)
        txtTelephone.Text = frmMain.User.GetUserField("fTelephone", Nothing)
        txtWebsite.Text = frmMain.User.GetUserField("fWebsite", Nothing)

        cmbVolumeUnit.EditValue = CShort(frmMain.User.GetUserField("fVolumeUnit", 0))
        cmbPressureUnit.EditValue = CShort(frmMain.User.GetUserField("fPressureUnit", 0))
        cmbPressureType.EditValue = CShort(frmMain.User.GetUserField("fPressureType", 0))
        cmbPowerUnit.EditValue = CShort(frmMain.User.GetUserField("fPowerUnit", 0))
        cmbVelocityUnit.EditValue = CShort(frmMain.User.GetUserField("fVelocityUnit", 0))
        cmbAltitudeUnit.EditValue = CShort(frmMain.User.GetUserField("fAltitudeUnit", 0))
        cmbTemperatureUnit.EditValue = CShort(frmMain.User.GetUserField("fTempUnit", 0))
        cmbDensityUnit.EditValue = CShort(frmMain.User.GetUserField("fDensityUnit", 0))
        cmbLanguage.EditValue = frmMain.User.GetUserField("fProgramLanguage", 3)
        calMinDuty.Value = frmMain.User.GetUserField("fMinimumDuty", 80)
        calMaxDuty.Value = frmMain.User.GetUserField("fMaximumDuty", 120)

        ' This copies the display text of the altitude lookup once, so it depends on that lookup
        ' already being bound and holding its value.
        lblSoundDistanceUnit.Text = cmbAltitudeUnit.Text
        ' Loaded through Text here, but saved through Value in btnSave_ItemClick.
        calSoundDistance.Text = frmMain.User.GetUserField("fDistance", 3)
        chkShowDebug.Checked = CType(frmMain.User.GetUserField("fShowDebug", False), Boolean)
        ' Both indices are stored positions, so a stored value must fall within the items each
        ' combo holds.
        cmbUpdateMode.SelectedIndex = frmMain.User.GetUserField("fUpdateMode", 0)
        cmbPitchMode.SelectedIndex = frmMain.User.GetUserField("fPitchMode", 0)
        ' These three are shown as text, and btnSave_ItemClick stores the text as typed, without
        ' parsing it.
        txtEnergyCost.Text = frmMain.User.GetUserField("fEnergyCost", 0.12)
        txtWorkingHours.Text = frmMain.User.GetUserField("fWorkingHours", 8)
        txtWorkingDays.Text = frmMain.User.GetUserField("fWorkingDays", 250)


        ' Called last so the debug group reflects the user level even after the fields above are
        ' filled.
        ResetPermissions()

    End Sub

    ''' <summary>
    ''' When the form is shown with ShowDialog, setting DialogResult closes it without any
    ''' SetUserField calls.
    ''' </summary>
    Private Sub btnClose_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnClose.ItemClick
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Copies every edited control back under the field names LoadSettings reads. After that, Save
    ''' persists the user fields, and only then is the language engine reloaded.
    ''' </summary>
    Private Sub btnSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSave.ItemClick

        With frmMain.User
            'save values
            .SetUserField("fFullName", txtFullName.Text)
            .SetUserField("fPosition", txtPosition.Text)
            .SetUserField("fCompany", txtCompany.Text)
            .SetUserField("fAddress", txtAddress.Text)
            .SetUserField("fCity", txtCity.Text)
            .SetUserField("fState", txtCounty.Text)
            .SetUserField("fZip", txtPostcode.Text)
            .SetUserField("fTelephone", txtTelephone.Text)
            .SetUserField("fWebsite", txtWebsite.Text)

            ' Unit lookups store their hidden fUnitId value, not the displayed text.
            .SetUserField("fVolumeUnit", cmbVolumeUnit.EditValue)
            .SetUserField("fPressureUnit", cmbPressureUnit.EditValue)
            .SetUserField("fPressureType", cmbPressureType.EditValue)
            .SetUserField("fPowerUnit", cmbPowerUnit.EditValue)
            .SetUserField("fVelocityUnit", cmbVelocityUnit.EditValue)
            .SetUserField("fAltitudeUnit", cmbAltitudeUnit.EditValue)
            .SetUserField("fTempUnit", cmbTemperatureUnit.EditValue)
            .SetUserField("fDensityUnit", cmbDensityUnit.EditValue)
            .SetUserField("fProgramLanguage", cmbLanguage.EditValue)

            ' Comparing before assigning raises LanguageUpdate only on a real change. The flag is
            ' checked after Save to decide whether to reload texts.
            If My.Settings.Language <> cmbLanguage.EditValue Then
                clsLanguageEngine.LanguageUpdate = True
                My.Settings.Language = cmbLanguage.EditValue
            End If

            .SetUserField("fMinimumDuty", calMinDuty.Value)
            .SetUserField("fMaximumDuty", calMaxDuty.Value)

            .SetUserField("fDistance", calSoundDistance.Value)
            .SetUserField("fShowDebug", chkShowDebug.Checked)
            .SetUserField("fUpdateMode", cmbUpdateMode.SelectedIndex)
            ' The update mode is also kept in application settings, alongside the user field.
            My.Settings.WU_UpdateMode = cmbUpdateMode.SelectedIndex
            .SetUserField("fPitchMode", cmbPitchMode.SelectedIndex)
            .SetUserField("fEnergyCost", txtEnergyCost.Text)
            .SetUserField("fWorkingHours", txtWorkingHours.Text)
            .SetUserField("fWorkingDays", txtWorkingDays.Text)

            ' All SetUserField calls above come before this single Save.
            .Save(False)

        End With

        ' The engine is reinitialised before UpdateForms, so open forms are refreshed from the
        ' newly chosen language.
        If clsLanguageEngine.LanguageUpdate = True Then
            clsLanguageEngine.InitialiseLanguageEngine(-1)
            clsLanguageEngine.UpdateForms()
        End If

        'close form
        Me.Close()
    End Sub


    ''' <summary>
    ''' Volume and pressure are matched by id, but temperature and altitude by row position, so the
    ''' latter depend on the row order GetDataByUnitType returns. Power and velocity are not
    ''' compared: metric volume, pressure, temperature and altitude with power id 1 still show
    ''' Metric. A mismatch writes the user-defined caption into the text without choosing an item.
    ''' </summary>
    Private Sub CheckUnits()
        If cmbVolumeUnit.EditValue = 0 And cmbPressureUnit.EditValue = 0 And cmbTemperatureUnit.ItemIndex = 0 And cmbAltitudeUnit.ItemIndex = 0 Then
            cmbUnitPreset.SelectedIndex = 0
        ElseIf cmbVolumeUnit.EditValue = 3 And cmbPressureUnit.EditValue = 3 And cmbTemperatureUnit.ItemIndex = 1 And cmbAltitudeUnit.ItemIndex = 1 Then
            cmbUnitPreset.SelectedIndex = 1
        Else
            cmbUnitPreset.Text = langUserDefinedPreset.Text
        End If
    End Sub

    ''' <summary>
    ''' This also runs when CheckUnits sets SelectedIndex, re-applying the same preset values.
    ''' Density and pressure type are left as they are, and any other index changes no units.
    ''' </summary>
    Private Sub cmbUnitPreset_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUnitPreset.SelectedIndexChanged
        ComboChange = True
        Select Case cmbUnitPreset.SelectedIndex
            Case 0
                cmbVolumeUnit.EditValue = CShort(0)
                cmbPressureUnit.EditValue = CShort(0)
                cmbPowerUnit.EditValue = CShort(0)
                cmbTemperatureUnit.ItemIndex = 0
                cmbAltitudeUnit.ItemIndex = 0
                cmbVelocityUnit.EditValue = CShort(0)

            Case 1
                cmbVolumeUnit.EditValue = CShort(3)
                cmbPressureUnit.EditValue = CShort(3)
                cmbPowerUnit.EditValue = CShort(1)
                cmbTemperatureUnit.ItemIndex = 1
                cmbAltitudeUnit.ItemIndex = 1
                cmbVelocityUnit.EditValue = CShort(1)
        End Select
        ComboChange = False
    End Sub

    Private Sub btnMachineIDCopy_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' New instances of each localisable form and the report manager are built only so the engine
    ''' can read their texts. Constructing a form does not raise its Load event, so its designer
    ''' texts stay in place.
    ''' </summary>
    Private Sub btnExportLanguages_Click(sender As System.Object, e As System.EventArgs) Handles btnExportLanguages.Click
        Using ofd As New SaveFileDialog()
            ofd.DefaultExt = "xml"
            ofd.Filter = "XML Excel Spreadsheet (*.xml)|*.xml"
            ofd.RestoreDirectory = True
            ofd.FileName = ""
            ofd.OverwritePrompt = True
            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                Dim forms() As Object = {New frmMain, New frmConditions, New frmConfiguration, New frmDebug, New frmFanSelection, New frmProducts, New frmInformation, New frmPrintOptions, New frmProject, New frmTechnical, New clsReportManager, New frmAccountLogin}
                ' Finally disposes every instance and restores the cursor even if the export
                ' throws. In that case the exception still propagates and the completion message
                ' is skipped.
                Try
                    clsLanguageEngine.CreateLanguageExport(forms, ofd.FileName)
                Finally
                    For i As Integer = 0 To forms.Length - 1
                        ' Disposal errors are swallowed so one failing instance does not stop the
                        ' rest from being disposed.
                        Try
                            forms(i).Dispose()
                        Catch ex As Exception

                        End Try
                    Next

                    Me.Cursor = Cursors.Default
                End Try
                MessageBox.Show("Export Complete")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Reapplies the captions through UpdateLanguages, including the preset and update-mode combo
    ''' items.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs)
        UpdateLanguages()
    End Sub

    ''' <summary>
    ''' Imported text is not applied to open forms here, so the message asks the user to restart the
    ''' program.
    ''' </summary>
    Private Sub btnImportLanguage_Click(sender As System.Object, e As System.EventArgs) Handles btnImportLanguage.Click
        Using ofd As New OpenFileDialog()
            ofd.DefaultExt = "xml"
            ofd.Filter = "XML Excel Spreadsheet (*.xml)|*.xml"
            ofd.RestoreDirectory = True
            ofd.FileName = ""
            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                clsLanguageEngine.ImportLanguages(ofd.FileName)
                MessageBox.Show("Import Complete, Please Reload Program.")
            End If
        End Using
    End Sub

End Class
