<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguration))
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.btnClose = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSave = New DevExpress.XtraBars.BarButtonItem()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.grpUserDetails = New DevExpress.XtraEditors.GroupControl()
        Me.lblLanguage = New DevExpress.XtraEditors.LabelControl()
        Me.cmbLanguage = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.txtWebsite = New DevExpress.XtraEditors.TextEdit()
        Me.lblWebsite = New DevExpress.XtraEditors.LabelControl()
        Me.lblPostcode = New DevExpress.XtraEditors.LabelControl()
        Me.txtPostcode = New DevExpress.XtraEditors.TextEdit()
        Me.lblCounty = New DevExpress.XtraEditors.LabelControl()
        Me.txtCounty = New DevExpress.XtraEditors.TextEdit()
        Me.lblCity = New DevExpress.XtraEditors.LabelControl()
        Me.txtCity = New DevExpress.XtraEditors.TextEdit()
        Me.lblAddress = New DevExpress.XtraEditors.LabelControl()
        Me.txtAddress = New DevExpress.XtraEditors.TextEdit()
        Me.lblPosition = New DevExpress.XtraEditors.LabelControl()
        Me.txtPosition = New DevExpress.XtraEditors.TextEdit()
        Me.lblFullName = New DevExpress.XtraEditors.LabelControl()
        Me.txtFullName = New DevExpress.XtraEditors.TextEdit()
        Me.lblCompany = New DevExpress.XtraEditors.LabelControl()
        Me.txtTelephone = New DevExpress.XtraEditors.TextEdit()
        Me.lblTelephone = New DevExpress.XtraEditors.LabelControl()
        Me.txtCompany = New DevExpress.XtraEditors.TextEdit()
        Me.grpDefaultUnits = New DevExpress.XtraEditors.GroupControl()
        Me.cmbPressureType = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbDensityUnit = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbTemperatureUnit = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbAltitudeUnit = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblDensityUnit = New DevExpress.XtraEditors.LabelControl()
        Me.cmbVelocityUnit = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblVelocityUnit = New DevExpress.XtraEditors.LabelControl()
        Me.cmbPowerUnit = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblPowerUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblPressureType = New DevExpress.XtraEditors.LabelControl()
        Me.cmbPressureUnit = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbUnitPreset = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbVolumeUnit = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblDistance = New DevExpress.XtraEditors.LabelControl()
        Me.lblPreset = New DevExpress.XtraEditors.LabelControl()
        Me.lblTempUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblVolumeUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblPressureUnit = New DevExpress.XtraEditors.LabelControl()
        Me.grpSound = New DevExpress.XtraEditors.GroupControl()
        Me.lblSoundDistanceUnit = New DevExpress.XtraEditors.LabelControl()
        Me.calSoundDistance = New DevExpress.XtraEditors.CalcEdit()
        Me.lblSoundDistance = New DevExpress.XtraEditors.LabelControl()
        Me.grpFanSelection = New DevExpress.XtraEditors.GroupControl()
        Me.lblMaxDutyUnit = New DevExpress.XtraEditors.LabelControl()
        Me.calMaxDuty = New DevExpress.XtraEditors.CalcEdit()
        Me.lblMaxDuty = New DevExpress.XtraEditors.LabelControl()
        Me.lblMinDutyUnit = New DevExpress.XtraEditors.LabelControl()
        Me.calMinDuty = New DevExpress.XtraEditors.CalcEdit()
        Me.lblMinDuty = New DevExpress.XtraEditors.LabelControl()
        Me.lblPitchMode = New DevExpress.XtraEditors.LabelControl()
        Me.cmbPitchMode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.chkShowDebug = New DevExpress.XtraEditors.CheckEdit()
        Me.CustomPanel4 = New CustomPanel.CustomPanel()
        Me.grpProgramUpdates = New DevExpress.XtraEditors.GroupControl()
        Me.cmbUpdateMode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblUpdateMode = New DevExpress.XtraEditors.LabelControl()
        Me.grpDebug = New DevExpress.XtraEditors.GroupControl()
        Me.btnImportLanguage = New DevExpress.XtraEditors.SimpleButton()
        Me.btnExportLanguages = New DevExpress.XtraEditors.SimpleButton()
        Me.grpEnergyDefaults = New DevExpress.XtraEditors.GroupControl()
        Me.lblDaysYear = New DevExpress.XtraEditors.LabelControl()
        Me.lblHoursDay = New DevExpress.XtraEditors.LabelControl()
        Me.lblEurosHour = New DevExpress.XtraEditors.LabelControl()
        Me.txtWorkingDays = New DevExpress.XtraEditors.TextEdit()
        Me.lblWorkingDays = New DevExpress.XtraEditors.LabelControl()
        Me.txtWorkingHours = New DevExpress.XtraEditors.TextEdit()
        Me.lblWorkingHours = New DevExpress.XtraEditors.LabelControl()
        Me.txtEnergyCost = New DevExpress.XtraEditors.TextEdit()
        Me.lblEnergyCost = New DevExpress.XtraEditors.LabelControl()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpUserDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpUserDetails.SuspendLayout()
        CType(Me.cmbLanguage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWebsite.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPostcode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCounty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPosition.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFullName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTelephone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCompany.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpDefaultUnits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDefaultUnits.SuspendLayout()
        CType(Me.cmbPressureType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDensityUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbTemperatureUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAltitudeUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbVelocityUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPowerUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPressureUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbUnitPreset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbVolumeUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpSound, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSound.SuspendLayout()
        CType(Me.calSoundDistance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpFanSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFanSelection.SuspendLayout()
        CType(Me.calMaxDuty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.calMinDuty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPitchMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowDebug.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpProgramUpdates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProgramUpdates.SuspendLayout()
        CType(Me.cmbUpdateMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpDebug, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDebug.SuspendLayout()
        CType(Me.grpEnergyDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEnergyDefaults.SuspendLayout()
        CType(Me.txtWorkingDays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWorkingHours.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEnergyCost.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager1.Controller = Me.BarAndDockingController1
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem1, Me.btnClose, Me.btnSave})
        Me.BarManager1.MaxItemId = 3
        '
        'Bar1
        '
        Me.Bar1.BarItemVertIndent = 0
        Me.Bar1.BarName = "Custom 3"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnClose, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnSave, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DisableClose = True
        Me.Bar1.OptionsBar.DisableCustomization = True
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        Me.Bar1.Text = "Custom 3"
        '
        'btnClose
        '
        Me.btnClose.Caption = "Close"
        Me.btnClose.Glyph = Global.FanSelector.My.Resources.Resources.arrow_180_small
        Me.btnClose.Id = 1
        Me.btnClose.Name = "btnClose"
        '
        'btnSave
        '
        Me.btnSave.Caption = "Save"
        Me.btnSave.Glyph = CType(resources.GetObject("btnSave.Glyph"), System.Drawing.Image)
        Me.btnSave.Id = 2
        Me.btnSave.Name = "btnSave"
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.CausesValidation = False
        Me.StandaloneBarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.StandaloneBarDockControl1.Location = New System.Drawing.Point(0, 1)
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        Me.StandaloneBarDockControl1.Size = New System.Drawing.Size(971, 25)
        Me.StandaloneBarDockControl1.Text = "StandaloneBarDockControl1"
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(971, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 488)
        Me.barDockControlBottom.Size = New System.Drawing.Size(971, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 488)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(971, 0)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 488)
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Back"
        Me.BarButtonItem1.Id = 0
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'grpUserDetails
        '
        Me.grpUserDetails.Controls.Add(Me.lblLanguage)
        Me.grpUserDetails.Controls.Add(Me.cmbLanguage)
        Me.grpUserDetails.Controls.Add(Me.txtWebsite)
        Me.grpUserDetails.Controls.Add(Me.lblWebsite)
        Me.grpUserDetails.Controls.Add(Me.lblPostcode)
        Me.grpUserDetails.Controls.Add(Me.txtPostcode)
        Me.grpUserDetails.Controls.Add(Me.lblCounty)
        Me.grpUserDetails.Controls.Add(Me.txtCounty)
        Me.grpUserDetails.Controls.Add(Me.lblCity)
        Me.grpUserDetails.Controls.Add(Me.txtCity)
        Me.grpUserDetails.Controls.Add(Me.lblAddress)
        Me.grpUserDetails.Controls.Add(Me.txtAddress)
        Me.grpUserDetails.Controls.Add(Me.lblPosition)
        Me.grpUserDetails.Controls.Add(Me.txtPosition)
        Me.grpUserDetails.Controls.Add(Me.lblFullName)
        Me.grpUserDetails.Controls.Add(Me.txtFullName)
        Me.grpUserDetails.Controls.Add(Me.lblCompany)
        Me.grpUserDetails.Controls.Add(Me.txtTelephone)
        Me.grpUserDetails.Controls.Add(Me.lblTelephone)
        Me.grpUserDetails.Controls.Add(Me.txtCompany)
        Me.grpUserDetails.Location = New System.Drawing.Point(295, 32)
        Me.grpUserDetails.Name = "grpUserDetails"
        Me.grpUserDetails.Size = New System.Drawing.Size(382, 336)
        Me.grpUserDetails.TabIndex = 1
        Me.grpUserDetails.Text = "User Details"
        '
        'lblLanguage
        '
        Me.lblLanguage.Location = New System.Drawing.Point(14, 277)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Size = New System.Drawing.Size(90, 13)
        Me.lblLanguage.TabIndex = 36
        Me.lblLanguage.Text = "Program Language"
        '
        'cmbLanguage
        '
        Me.cmbLanguage.EditValue = 0
        Me.cmbLanguage.Location = New System.Drawing.Point(140, 274)
        Me.cmbLanguage.MenuManager = Me.BarManager1
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbLanguage.Size = New System.Drawing.Size(230, 20)
        Me.cmbLanguage.TabIndex = 9
        '
        'txtWebsite
        '
        Me.txtWebsite.Location = New System.Drawing.Point(140, 248)
        Me.txtWebsite.MenuManager = Me.BarManager1
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(230, 20)
        Me.txtWebsite.TabIndex = 8
        '
        'lblWebsite
        '
        Me.lblWebsite.Location = New System.Drawing.Point(14, 251)
        Me.lblWebsite.Name = "lblWebsite"
        Me.lblWebsite.Size = New System.Drawing.Size(39, 13)
        Me.lblWebsite.TabIndex = 34
        Me.lblWebsite.Text = "Website"
        '
        'lblPostcode
        '
        Me.lblPostcode.Location = New System.Drawing.Point(14, 199)
        Me.lblPostcode.Name = "lblPostcode"
        Me.lblPostcode.Size = New System.Drawing.Size(68, 13)
        Me.lblPostcode.TabIndex = 33
        Me.lblPostcode.Text = "Postcode / Zip"
        '
        'txtPostcode
        '
        Me.txtPostcode.Location = New System.Drawing.Point(140, 196)
        Me.txtPostcode.MenuManager = Me.BarManager1
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(230, 20)
        Me.txtPostcode.TabIndex = 6
        '
        'lblCounty
        '
        Me.lblCounty.Location = New System.Drawing.Point(14, 173)
        Me.lblCounty.Name = "lblCounty"
        Me.lblCounty.Size = New System.Drawing.Size(122, 13)
        Me.lblCounty.TabIndex = 31
        Me.lblCounty.Text = "County / State / Province"
        '
        'txtCounty
        '
        Me.txtCounty.Location = New System.Drawing.Point(140, 170)
        Me.txtCounty.MenuManager = Me.BarManager1
        Me.txtCounty.Name = "txtCounty"
        Me.txtCounty.Size = New System.Drawing.Size(230, 20)
        Me.txtCounty.TabIndex = 5
        '
        'lblCity
        '
        Me.lblCity.Location = New System.Drawing.Point(14, 146)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(55, 13)
        Me.lblCity.TabIndex = 29
        Me.lblCity.Text = "Town / City"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(140, 143)
        Me.txtCity.MenuManager = Me.BarManager1
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(230, 20)
        Me.txtCity.TabIndex = 4
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(14, 119)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(39, 13)
        Me.lblAddress.TabIndex = 27
        Me.lblAddress.Text = "Address"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(140, 116)
        Me.txtAddress.MenuManager = Me.BarManager1
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(230, 20)
        Me.txtAddress.TabIndex = 3
        '
        'lblPosition
        '
        Me.lblPosition.Location = New System.Drawing.Point(14, 67)
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Size = New System.Drawing.Size(37, 13)
        Me.lblPosition.TabIndex = 25
        Me.lblPosition.Text = "Position"
        '
        'txtPosition
        '
        Me.txtPosition.Location = New System.Drawing.Point(140, 64)
        Me.txtPosition.MenuManager = Me.BarManager1
        Me.txtPosition.Name = "txtPosition"
        Me.txtPosition.Size = New System.Drawing.Size(230, 20)
        Me.txtPosition.TabIndex = 1
        '
        'lblFullName
        '
        Me.lblFullName.Location = New System.Drawing.Point(14, 41)
        Me.lblFullName.Name = "lblFullName"
        Me.lblFullName.Size = New System.Drawing.Size(46, 13)
        Me.lblFullName.TabIndex = 23
        Me.lblFullName.Text = "Full Name"
        '
        'txtFullName
        '
        Me.txtFullName.Location = New System.Drawing.Point(140, 38)
        Me.txtFullName.MenuManager = Me.BarManager1
        Me.txtFullName.Name = "txtFullName"
        Me.txtFullName.Size = New System.Drawing.Size(230, 20)
        Me.txtFullName.TabIndex = 0
        '
        'lblCompany
        '
        Me.lblCompany.Location = New System.Drawing.Point(14, 93)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(78, 13)
        Me.lblCompany.TabIndex = 21
        Me.lblCompany.Text = "Company name:"
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(140, 222)
        Me.txtTelephone.MenuManager = Me.BarManager1
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(230, 20)
        Me.txtTelephone.TabIndex = 7
        '
        'lblTelephone
        '
        Me.lblTelephone.Location = New System.Drawing.Point(14, 225)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.Size = New System.Drawing.Size(30, 13)
        Me.lblTelephone.TabIndex = 13
        Me.lblTelephone.Text = "Phone"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(140, 90)
        Me.txtCompany.MenuManager = Me.BarManager1
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(230, 20)
        Me.txtCompany.TabIndex = 2
        '
        'grpDefaultUnits
        '
        Me.grpDefaultUnits.Controls.Add(Me.cmbPressureType)
        Me.grpDefaultUnits.Controls.Add(Me.cmbDensityUnit)
        Me.grpDefaultUnits.Controls.Add(Me.cmbTemperatureUnit)
        Me.grpDefaultUnits.Controls.Add(Me.cmbAltitudeUnit)
        Me.grpDefaultUnits.Controls.Add(Me.lblDensityUnit)
        Me.grpDefaultUnits.Controls.Add(Me.cmbVelocityUnit)
        Me.grpDefaultUnits.Controls.Add(Me.lblVelocityUnit)
        Me.grpDefaultUnits.Controls.Add(Me.cmbPowerUnit)
        Me.grpDefaultUnits.Controls.Add(Me.lblPowerUnit)
        Me.grpDefaultUnits.Controls.Add(Me.lblPressureType)
        Me.grpDefaultUnits.Controls.Add(Me.cmbPressureUnit)
        Me.grpDefaultUnits.Controls.Add(Me.cmbUnitPreset)
        Me.grpDefaultUnits.Controls.Add(Me.cmbVolumeUnit)
        Me.grpDefaultUnits.Controls.Add(Me.lblDistance)
        Me.grpDefaultUnits.Controls.Add(Me.lblPreset)
        Me.grpDefaultUnits.Controls.Add(Me.lblTempUnit)
        Me.grpDefaultUnits.Controls.Add(Me.lblVolumeUnit)
        Me.grpDefaultUnits.Controls.Add(Me.lblPressureUnit)
        Me.grpDefaultUnits.Location = New System.Drawing.Point(3, 32)
        Me.grpDefaultUnits.Name = "grpDefaultUnits"
        Me.grpDefaultUnits.Size = New System.Drawing.Size(286, 336)
        Me.grpDefaultUnits.TabIndex = 0
        Me.grpDefaultUnits.Text = "Default Units"
        '
        'cmbPressureType
        '
        Me.cmbPressureType.Location = New System.Drawing.Point(170, 127)
        Me.cmbPressureType.MenuManager = Me.BarManager1
        Me.cmbPressureType.Name = "cmbPressureType"
        Me.cmbPressureType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPressureType.Properties.LookAndFeel.SkinName = "Black"
        Me.cmbPressureType.Size = New System.Drawing.Size(98, 20)
        Me.cmbPressureType.TabIndex = 3
        '
        'cmbDensityUnit
        '
        Me.cmbDensityUnit.Location = New System.Drawing.Point(170, 274)
        Me.cmbDensityUnit.MenuManager = Me.BarManager1
        Me.cmbDensityUnit.Name = "cmbDensityUnit"
        Me.cmbDensityUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbDensityUnit.Properties.LookAndFeel.SkinName = "Black"
        Me.cmbDensityUnit.Size = New System.Drawing.Size(98, 20)
        Me.cmbDensityUnit.TabIndex = 8
        '
        'cmbTemperatureUnit
        '
        Me.cmbTemperatureUnit.Location = New System.Drawing.Point(170, 248)
        Me.cmbTemperatureUnit.MenuManager = Me.BarManager1
        Me.cmbTemperatureUnit.Name = "cmbTemperatureUnit"
        Me.cmbTemperatureUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbTemperatureUnit.Properties.LookAndFeel.SkinName = "Black"
        Me.cmbTemperatureUnit.Size = New System.Drawing.Size(98, 20)
        Me.cmbTemperatureUnit.TabIndex = 7
        '
        'cmbAltitudeUnit
        '
        Me.cmbAltitudeUnit.Location = New System.Drawing.Point(170, 222)
        Me.cmbAltitudeUnit.MenuManager = Me.BarManager1
        Me.cmbAltitudeUnit.Name = "cmbAltitudeUnit"
        Me.cmbAltitudeUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAltitudeUnit.Properties.LookAndFeel.SkinName = "Black"
        Me.cmbAltitudeUnit.Size = New System.Drawing.Size(98, 20)
        Me.cmbAltitudeUnit.TabIndex = 6
        '
        'lblDensityUnit
        '
        Me.lblDensityUnit.Location = New System.Drawing.Point(15, 278)
        Me.lblDensityUnit.Name = "lblDensityUnit"
        Me.lblDensityUnit.Size = New System.Drawing.Size(58, 13)
        Me.lblDensityUnit.TabIndex = 60
        Me.lblDensityUnit.Text = "Density Unit"
        '
        'cmbVelocityUnit
        '
        Me.cmbVelocityUnit.Location = New System.Drawing.Point(170, 179)
        Me.cmbVelocityUnit.MenuManager = Me.BarManager1
        Me.cmbVelocityUnit.Name = "cmbVelocityUnit"
        Me.cmbVelocityUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbVelocityUnit.Properties.LookAndFeel.SkinName = "Black"
        Me.cmbVelocityUnit.Size = New System.Drawing.Size(98, 20)
        Me.cmbVelocityUnit.TabIndex = 5
        '
        'lblVelocityUnit
        '
        Me.lblVelocityUnit.Location = New System.Drawing.Point(15, 182)
        Me.lblVelocityUnit.Name = "lblVelocityUnit"
        Me.lblVelocityUnit.Size = New System.Drawing.Size(59, 13)
        Me.lblVelocityUnit.TabIndex = 58
        Me.lblVelocityUnit.Text = "Velocity Unit"
        '
        'cmbPowerUnit
        '
        Me.cmbPowerUnit.Location = New System.Drawing.Point(170, 153)
        Me.cmbPowerUnit.MenuManager = Me.BarManager1
        Me.cmbPowerUnit.Name = "cmbPowerUnit"
        Me.cmbPowerUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPowerUnit.Properties.LookAndFeel.SkinName = "Black"
        Me.cmbPowerUnit.Size = New System.Drawing.Size(98, 20)
        Me.cmbPowerUnit.TabIndex = 4
        '
        'lblPowerUnit
        '
        Me.lblPowerUnit.Location = New System.Drawing.Point(15, 156)
        Me.lblPowerUnit.Name = "lblPowerUnit"
        Me.lblPowerUnit.Size = New System.Drawing.Size(52, 13)
        Me.lblPowerUnit.TabIndex = 56
        Me.lblPowerUnit.Text = "Power Unit"
        '
        'lblPressureType
        '
        Me.lblPressureType.Location = New System.Drawing.Point(15, 130)
        Me.lblPressureType.Name = "lblPressureType"
        Me.lblPressureType.Size = New System.Drawing.Size(69, 13)
        Me.lblPressureType.TabIndex = 55
        Me.lblPressureType.Text = "Pressure Type"
        '
        'cmbPressureUnit
        '
        Me.cmbPressureUnit.Location = New System.Drawing.Point(170, 101)
        Me.cmbPressureUnit.MenuManager = Me.BarManager1
        Me.cmbPressureUnit.Name = "cmbPressureUnit"
        Me.cmbPressureUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPressureUnit.Properties.LookAndFeel.SkinName = "Black"
        Me.cmbPressureUnit.Size = New System.Drawing.Size(98, 20)
        Me.cmbPressureUnit.TabIndex = 2
        '
        'cmbUnitPreset
        '
        Me.cmbUnitPreset.EditValue = ""
        Me.cmbUnitPreset.Location = New System.Drawing.Point(98, 38)
        Me.cmbUnitPreset.Name = "cmbUnitPreset"
        Me.cmbUnitPreset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbUnitPreset.Properties.Items.AddRange(New Object() {"Metric", "Imperial"})
        Me.cmbUnitPreset.Properties.LookAndFeel.SkinName = "Office 2007 Black"
        Me.cmbUnitPreset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbUnitPreset.Size = New System.Drawing.Size(170, 20)
        Me.cmbUnitPreset.TabIndex = 0
        '
        'cmbVolumeUnit
        '
        Me.cmbVolumeUnit.Location = New System.Drawing.Point(170, 75)
        Me.cmbVolumeUnit.MenuManager = Me.BarManager1
        Me.cmbVolumeUnit.Name = "cmbVolumeUnit"
        Me.cmbVolumeUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbVolumeUnit.Properties.LookAndFeel.SkinName = "Black"
        Me.cmbVolumeUnit.Size = New System.Drawing.Size(98, 20)
        Me.cmbVolumeUnit.TabIndex = 1
        '
        'lblDistance
        '
        Me.lblDistance.Location = New System.Drawing.Point(15, 225)
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Size = New System.Drawing.Size(59, 13)
        Me.lblDistance.TabIndex = 24
        Me.lblDistance.Text = "Altitude Unit"
        '
        'lblPreset
        '
        Me.lblPreset.Location = New System.Drawing.Point(15, 41)
        Me.lblPreset.Name = "lblPreset"
        Me.lblPreset.Size = New System.Drawing.Size(31, 13)
        Me.lblPreset.TabIndex = 19
        Me.lblPreset.Text = "Preset"
        '
        'lblTempUnit
        '
        Me.lblTempUnit.Location = New System.Drawing.Point(15, 251)
        Me.lblTempUnit.Name = "lblTempUnit"
        Me.lblTempUnit.Size = New System.Drawing.Size(84, 13)
        Me.lblTempUnit.TabIndex = 23
        Me.lblTempUnit.Text = "Temperature Unit"
        '
        'lblVolumeUnit
        '
        Me.lblVolumeUnit.Location = New System.Drawing.Point(15, 78)
        Me.lblVolumeUnit.Name = "lblVolumeUnit"
        Me.lblVolumeUnit.Size = New System.Drawing.Size(56, 13)
        Me.lblVolumeUnit.TabIndex = 21
        Me.lblVolumeUnit.Text = "Volume Unit"
        '
        'lblPressureUnit
        '
        Me.lblPressureUnit.Location = New System.Drawing.Point(15, 104)
        Me.lblPressureUnit.Name = "lblPressureUnit"
        Me.lblPressureUnit.Size = New System.Drawing.Size(64, 13)
        Me.lblPressureUnit.TabIndex = 22
        Me.lblPressureUnit.Text = "Pressure Unit"
        '
        'grpSound
        '
        Me.grpSound.Controls.Add(Me.lblSoundDistanceUnit)
        Me.grpSound.Controls.Add(Me.calSoundDistance)
        Me.grpSound.Controls.Add(Me.lblSoundDistance)
        Me.grpSound.Location = New System.Drawing.Point(683, 163)
        Me.grpSound.Name = "grpSound"
        Me.grpSound.Size = New System.Drawing.Size(284, 109)
        Me.grpSound.TabIndex = 3
        Me.grpSound.Text = "Sound Selection"
        '
        'lblSoundDistanceUnit
        '
        Me.lblSoundDistanceUnit.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.lblSoundDistanceUnit.Location = New System.Drawing.Point(97, 57)
        Me.lblSoundDistanceUnit.Name = "lblSoundDistanceUnit"
        Me.lblSoundDistanceUnit.Size = New System.Drawing.Size(10, 15)
        Me.lblSoundDistanceUnit.TabIndex = 46
        Me.lblSoundDistanceUnit.Text = "m"
        '
        'calSoundDistance
        '
        Me.calSoundDistance.Location = New System.Drawing.Point(12, 50)
        Me.calSoundDistance.MenuManager = Me.BarManager1
        Me.calSoundDistance.Name = "calSoundDistance"
        Me.calSoundDistance.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.calSoundDistance.Size = New System.Drawing.Size(79, 20)
        Me.calSoundDistance.TabIndex = 23
        '
        'lblSoundDistance
        '
        Me.lblSoundDistance.Location = New System.Drawing.Point(12, 28)
        Me.lblSoundDistance.Name = "lblSoundDistance"
        Me.lblSoundDistance.Size = New System.Drawing.Size(78, 13)
        Me.lblSoundDistance.TabIndex = 22
        Me.lblSoundDistance.Text = "Sound Distance:"
        '
        'grpFanSelection
        '
        Me.grpFanSelection.Controls.Add(Me.lblMaxDutyUnit)
        Me.grpFanSelection.Controls.Add(Me.calMaxDuty)
        Me.grpFanSelection.Controls.Add(Me.lblMaxDuty)
        Me.grpFanSelection.Controls.Add(Me.lblMinDutyUnit)
        Me.grpFanSelection.Controls.Add(Me.calMinDuty)
        Me.grpFanSelection.Controls.Add(Me.lblMinDuty)
        Me.grpFanSelection.Location = New System.Drawing.Point(683, 32)
        Me.grpFanSelection.Name = "grpFanSelection"
        Me.grpFanSelection.Size = New System.Drawing.Size(284, 125)
        Me.grpFanSelection.TabIndex = 2
        Me.grpFanSelection.Text = "Fan Selection"
        '
        'lblMaxDutyUnit
        '
        Me.lblMaxDutyUnit.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.lblMaxDutyUnit.Location = New System.Drawing.Point(81, 103)
        Me.lblMaxDutyUnit.Name = "lblMaxDutyUnit"
        Me.lblMaxDutyUnit.Size = New System.Drawing.Size(13, 15)
        Me.lblMaxDutyUnit.TabIndex = 52
        Me.lblMaxDutyUnit.Text = "%"
        '
        'calMaxDuty
        '
        Me.calMaxDuty.Location = New System.Drawing.Point(12, 97)
        Me.calMaxDuty.MenuManager = Me.BarManager1
        Me.calMaxDuty.Name = "calMaxDuty"
        Me.calMaxDuty.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.calMaxDuty.Size = New System.Drawing.Size(63, 20)
        Me.calMaxDuty.TabIndex = 51
        '
        'lblMaxDuty
        '
        Me.lblMaxDuty.Location = New System.Drawing.Point(12, 78)
        Me.lblMaxDuty.Name = "lblMaxDuty"
        Me.lblMaxDuty.Size = New System.Drawing.Size(50, 13)
        Me.lblMaxDuty.TabIndex = 50
        Me.lblMaxDuty.Text = "Max Duty:"
        '
        'lblMinDutyUnit
        '
        Me.lblMinDutyUnit.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.lblMinDutyUnit.Location = New System.Drawing.Point(81, 56)
        Me.lblMinDutyUnit.Name = "lblMinDutyUnit"
        Me.lblMinDutyUnit.Size = New System.Drawing.Size(13, 15)
        Me.lblMinDutyUnit.TabIndex = 49
        Me.lblMinDutyUnit.Text = "%"
        '
        'calMinDuty
        '
        Me.calMinDuty.Location = New System.Drawing.Point(12, 49)
        Me.calMinDuty.MenuManager = Me.BarManager1
        Me.calMinDuty.Name = "calMinDuty"
        Me.calMinDuty.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.calMinDuty.Size = New System.Drawing.Size(63, 20)
        Me.calMinDuty.TabIndex = 48
        '
        'lblMinDuty
        '
        Me.lblMinDuty.Location = New System.Drawing.Point(12, 30)
        Me.lblMinDuty.Name = "lblMinDuty"
        Me.lblMinDuty.Size = New System.Drawing.Size(46, 13)
        Me.lblMinDuty.TabIndex = 47
        Me.lblMinDuty.Text = "Min Duty:"
        '
        'lblPitchMode
        '
        Me.lblPitchMode.Location = New System.Drawing.Point(497, 35)
        Me.lblPitchMode.Name = "lblPitchMode"
        Me.lblPitchMode.Size = New System.Drawing.Size(27, 13)
        Me.lblPitchMode.TabIndex = 56
        Me.lblPitchMode.Text = "Pitch:"
        Me.lblPitchMode.Visible = False
        '
        'cmbPitchMode
        '
        Me.cmbPitchMode.EditValue = "Above 100%"
        Me.cmbPitchMode.Location = New System.Drawing.Point(497, 54)
        Me.cmbPitchMode.MenuManager = Me.BarManager1
        Me.cmbPitchMode.Name = "cmbPitchMode"
        Me.cmbPitchMode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPitchMode.Properties.Items.AddRange(New Object() {"Above 100%", "Below 100%"})
        Me.cmbPitchMode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbPitchMode.Size = New System.Drawing.Size(106, 20)
        Me.cmbPitchMode.TabIndex = 55
        Me.cmbPitchMode.Visible = False
        '
        'chkShowDebug
        '
        Me.chkShowDebug.Location = New System.Drawing.Point(10, 25)
        Me.chkShowDebug.MenuManager = Me.BarManager1
        Me.chkShowDebug.Name = "chkShowDebug"
        Me.chkShowDebug.Properties.Caption = "Show Selection Debug"
        Me.chkShowDebug.Size = New System.Drawing.Size(173, 19)
        Me.chkShowDebug.TabIndex = 54
        '
        'CustomPanel4
        '
        Me.CustomPanel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CustomPanel4.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CustomPanel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.CustomPanel4.GradientMode = CustomPanel.LinearGradientMode.Vertical
        Me.CustomPanel4.Location = New System.Drawing.Point(0, 0)
        Me.CustomPanel4.Name = "CustomPanel4"
        Me.CustomPanel4.Size = New System.Drawing.Size(971, 1)
        Me.CustomPanel4.TabIndex = 57
        '
        'grpProgramUpdates
        '
        Me.grpProgramUpdates.Controls.Add(Me.cmbUpdateMode)
        Me.grpProgramUpdates.Controls.Add(Me.lblUpdateMode)
        Me.grpProgramUpdates.Location = New System.Drawing.Point(683, 278)
        Me.grpProgramUpdates.Name = "grpProgramUpdates"
        Me.grpProgramUpdates.Size = New System.Drawing.Size(284, 90)
        Me.grpProgramUpdates.TabIndex = 4
        Me.grpProgramUpdates.Text = "Program Updates"
        '
        'cmbUpdateMode
        '
        Me.cmbUpdateMode.EditValue = ""
        Me.cmbUpdateMode.Location = New System.Drawing.Point(14, 54)
        Me.cmbUpdateMode.Name = "cmbUpdateMode"
        Me.cmbUpdateMode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbUpdateMode.Properties.Items.AddRange(New Object() {"Program Startup", "Once Per Day", "Once Per Week", "Once Per Month", "Manually"})
        Me.cmbUpdateMode.Properties.LookAndFeel.SkinName = "Office 2007 Black"
        Me.cmbUpdateMode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbUpdateMode.Size = New System.Drawing.Size(177, 20)
        Me.cmbUpdateMode.TabIndex = 48
        '
        'lblUpdateMode
        '
        Me.lblUpdateMode.Location = New System.Drawing.Point(14, 32)
        Me.lblUpdateMode.Name = "lblUpdateMode"
        Me.lblUpdateMode.Size = New System.Drawing.Size(95, 13)
        Me.lblUpdateMode.TabIndex = 22
        Me.lblUpdateMode.Text = "Check For Updates:"
        '
        'grpDebug
        '
        Me.grpDebug.Controls.Add(Me.lblPitchMode)
        Me.grpDebug.Controls.Add(Me.btnImportLanguage)
        Me.grpDebug.Controls.Add(Me.cmbPitchMode)
        Me.grpDebug.Controls.Add(Me.btnExportLanguages)
        Me.grpDebug.Controls.Add(Me.chkShowDebug)
        Me.grpDebug.Location = New System.Drawing.Point(295, 374)
        Me.grpDebug.Name = "grpDebug"
        Me.grpDebug.Size = New System.Drawing.Size(672, 111)
        Me.grpDebug.TabIndex = 5
        Me.grpDebug.Text = "Debug Options"
        '
        'btnImportLanguage
        '
        Me.btnImportLanguage.Location = New System.Drawing.Point(176, 50)
        Me.btnImportLanguage.Name = "btnImportLanguage"
        Me.btnImportLanguage.Size = New System.Drawing.Size(161, 23)
        Me.btnImportLanguage.TabIndex = 60
        Me.btnImportLanguage.Text = "Import Language"
        '
        'btnExportLanguages
        '
        Me.btnExportLanguages.Location = New System.Drawing.Point(9, 50)
        Me.btnExportLanguages.Name = "btnExportLanguages"
        Me.btnExportLanguages.Size = New System.Drawing.Size(161, 23)
        Me.btnExportLanguages.TabIndex = 58
        Me.btnExportLanguages.Text = "Export Language"
        '
        'grpEnergyDefaults
        '
        Me.grpEnergyDefaults.Controls.Add(Me.lblDaysYear)
        Me.grpEnergyDefaults.Controls.Add(Me.lblHoursDay)
        Me.grpEnergyDefaults.Controls.Add(Me.lblEurosHour)
        Me.grpEnergyDefaults.Controls.Add(Me.txtWorkingDays)
        Me.grpEnergyDefaults.Controls.Add(Me.lblWorkingDays)
        Me.grpEnergyDefaults.Controls.Add(Me.txtWorkingHours)
        Me.grpEnergyDefaults.Controls.Add(Me.lblWorkingHours)
        Me.grpEnergyDefaults.Controls.Add(Me.txtEnergyCost)
        Me.grpEnergyDefaults.Controls.Add(Me.lblEnergyCost)
        Me.grpEnergyDefaults.Location = New System.Drawing.Point(3, 374)
        Me.grpEnergyDefaults.Name = "grpEnergyDefaults"
        Me.grpEnergyDefaults.Size = New System.Drawing.Size(286, 111)
        Me.grpEnergyDefaults.TabIndex = 62
        Me.grpEnergyDefaults.Text = "Energy Costs"
        '
        'lblDaysYear
        '
        Me.lblDaysYear.Location = New System.Drawing.Point(221, 83)
        Me.lblDaysYear.Name = "lblDaysYear"
        Me.lblDaysYear.Size = New System.Drawing.Size(37, 13)
        Me.lblDaysYear.TabIndex = 17
        Me.lblDaysYear.Text = "days/yr"
        '
        'lblHoursDay
        '
        Me.lblHoursDay.Location = New System.Drawing.Point(221, 57)
        Me.lblHoursDay.Name = "lblHoursDay"
        Me.lblHoursDay.Size = New System.Drawing.Size(32, 13)
        Me.lblHoursDay.TabIndex = 16
        Me.lblHoursDay.Text = "hr/day"
        '
        'lblEurosHour
        '
        Me.lblEurosHour.Location = New System.Drawing.Point(221, 31)
        Me.lblEurosHour.Name = "lblEurosHour"
        Me.lblEurosHour.Size = New System.Drawing.Size(31, 13)
        Me.lblEurosHour.TabIndex = 15
        Me.lblEurosHour.Text = "€/kWh"
        '
        'txtWorkingDays
        '
        Me.txtWorkingDays.EditValue = "250"
        Me.txtWorkingDays.Location = New System.Drawing.Point(170, 80)
        Me.txtWorkingDays.MenuManager = Me.BarManager1
        Me.txtWorkingDays.Name = "txtWorkingDays"
        Me.txtWorkingDays.Size = New System.Drawing.Size(39, 20)
        Me.txtWorkingDays.TabIndex = 14
        '
        'lblWorkingDays
        '
        Me.lblWorkingDays.Location = New System.Drawing.Point(15, 83)
        Me.lblWorkingDays.Name = "lblWorkingDays"
        Me.lblWorkingDays.Size = New System.Drawing.Size(91, 13)
        Me.lblWorkingDays.TabIndex = 13
        Me.lblWorkingDays.Text = "Working days/year"
        '
        'txtWorkingHours
        '
        Me.txtWorkingHours.EditValue = "8"
        Me.txtWorkingHours.Location = New System.Drawing.Point(170, 54)
        Me.txtWorkingHours.MenuManager = Me.BarManager1
        Me.txtWorkingHours.Name = "txtWorkingHours"
        Me.txtWorkingHours.Size = New System.Drawing.Size(39, 20)
        Me.txtWorkingHours.TabIndex = 12
        '
        'lblWorkingHours
        '
        Me.lblWorkingHours.Location = New System.Drawing.Point(15, 57)
        Me.lblWorkingHours.Name = "lblWorkingHours"
        Me.lblWorkingHours.Size = New System.Drawing.Size(91, 13)
        Me.lblWorkingHours.TabIndex = 11
        Me.lblWorkingHours.Text = "Working hours/day"
        '
        'txtEnergyCost
        '
        Me.txtEnergyCost.EditValue = "0.120"
        Me.txtEnergyCost.Location = New System.Drawing.Point(170, 28)
        Me.txtEnergyCost.MenuManager = Me.BarManager1
        Me.txtEnergyCost.Name = "txtEnergyCost"
        Me.txtEnergyCost.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtEnergyCost.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtEnergyCost.Size = New System.Drawing.Size(39, 20)
        Me.txtEnergyCost.TabIndex = 10
        '
        'lblEnergyCost
        '
        Me.lblEnergyCost.Location = New System.Drawing.Point(15, 31)
        Me.lblEnergyCost.Name = "lblEnergyCost"
        Me.lblEnergyCost.Size = New System.Drawing.Size(57, 13)
        Me.lblEnergyCost.TabIndex = 9
        Me.lblEnergyCost.Text = "Energy cost"
        '
        'frmConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(971, 488)
        Me.Controls.Add(Me.grpEnergyDefaults)
        Me.Controls.Add(Me.grpDebug)
        Me.Controls.Add(Me.grpProgramUpdates)
        Me.Controls.Add(Me.StandaloneBarDockControl1)
        Me.Controls.Add(Me.CustomPanel4)
        Me.Controls.Add(Me.grpFanSelection)
        Me.Controls.Add(Me.grpSound)
        Me.Controls.Add(Me.grpDefaultUnits)
        Me.Controls.Add(Me.grpUserDetails)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpUserDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpUserDetails.ResumeLayout(False)
        Me.grpUserDetails.PerformLayout()
        CType(Me.cmbLanguage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWebsite.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPostcode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCounty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPosition.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFullName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTelephone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCompany.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpDefaultUnits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDefaultUnits.ResumeLayout(False)
        Me.grpDefaultUnits.PerformLayout()
        CType(Me.cmbPressureType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDensityUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbTemperatureUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAltitudeUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbVelocityUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPowerUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPressureUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbUnitPreset.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbVolumeUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpSound, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSound.ResumeLayout(False)
        Me.grpSound.PerformLayout()
        CType(Me.calSoundDistance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpFanSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFanSelection.ResumeLayout(False)
        Me.grpFanSelection.PerformLayout()
        CType(Me.calMaxDuty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.calMinDuty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPitchMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowDebug.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpProgramUpdates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProgramUpdates.ResumeLayout(False)
        Me.grpProgramUpdates.PerformLayout()
        CType(Me.cmbUpdateMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpDebug, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDebug.ResumeLayout(False)
        Me.grpDebug.PerformLayout()
        CType(Me.grpEnergyDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEnergyDefaults.ResumeLayout(False)
        Me.grpEnergyDefaults.PerformLayout()
        CType(Me.txtWorkingDays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWorkingHours.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEnergyCost.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents btnClose As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSave As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents grpUserDetails As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmbLanguage As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents txtTelephone As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblTelephone As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCompany As DevExpress.XtraEditors.TextEdit
    Friend WithEvents grpDefaultUnits As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblPreset As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPressureUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblVolumeUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbPressureUnit As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbVolumeUnit As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblDistance As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTempUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbUnitPreset As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents grpSound As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblSoundDistance As DevExpress.XtraEditors.LabelControl
    Friend WithEvents calSoundDistance As DevExpress.XtraEditors.CalcEdit
    Friend WithEvents lblSoundDistanceUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpFanSelection As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblPressureType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbPowerUnit As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblPowerUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbVelocityUnit As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblVelocityUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMaxDutyUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents calMaxDuty As DevExpress.XtraEditors.CalcEdit
    Friend WithEvents lblMaxDuty As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMinDutyUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents calMinDuty As DevExpress.XtraEditors.CalcEdit
    Friend WithEvents lblMinDuty As DevExpress.XtraEditors.LabelControl
    Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents CustomPanel4 As CustomPanel.CustomPanel
    Friend WithEvents chkShowDebug As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents grpProgramUpdates As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmbUpdateMode As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblUpdateMode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPitchMode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbPitchMode As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents grpDebug As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnExportLanguages As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnImportLanguage As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblCompany As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDensityUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbPressureType As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbDensityUnit As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbTemperatureUnit As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbAltitudeUnit As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblLanguage As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtWebsite As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblWebsite As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPostcode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPostcode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCounty As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCounty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCity As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCity As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblAddress As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPosition As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPosition As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblFullName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtFullName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents grpEnergyDefaults As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblDaysYear As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblHoursDay As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblEurosHour As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtWorkingDays As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblWorkingDays As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtWorkingHours As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblWorkingHours As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtEnergyCost As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblEnergyCost As DevExpress.XtraEditors.LabelControl
End Class
