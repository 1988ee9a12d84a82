Partial Class frmFanSelection
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFanSelection))
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.btnBack = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSelect = New DevExpress.XtraBars.BarButtonItem()
        Me.btnShowTech = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAddToProject = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAccessories = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiImportPerrenoud = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.trResults = New DevExpress.XtraTreeList.TreeList()
        Me.colModel = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colDuty = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colActualConsumptionMin = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colActualConsumptionMax = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colProductNumber = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colSpeed = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colPower = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colRating = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colSoundLevel = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colSFP = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTotalEfficiency = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colStaticEfficiency = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colVelocity = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colERP = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colSize = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colPitch = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ContextMenuStripGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowErPDebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSelectDefault = New System.Windows.Forms.Button()
        Me.pnlSelectingFans = New DevExpress.XtraEditors.PanelControl()
        Me.LoadingCircle1 = New MRG.Controls.UI.LoadingCircle()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.grpDutyPoint = New DevExpress.XtraEditors.GroupControl()
        Me.btnToggleMinMax = New DevExpress.XtraEditors.SimpleButton()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.tabDutyPoint1 = New DevExpress.XtraTab.XtraTabPage()
        Me.calVolume = New DevExpress.XtraEditors.CalcEdit()
        Me.cmbPressureUnit = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbVolumeUnit = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblVolume = New DevExpress.XtraEditors.LabelControl()
        Me.cmbPressureType = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblPressure = New DevExpress.XtraEditors.LabelControl()
        Me.calPressure = New DevExpress.XtraEditors.CalcEdit()
        Me.tabDutyPoint2 = New DevExpress.XtraTab.XtraTabPage()
        Me.calVolume2 = New DevExpress.XtraEditors.CalcEdit()
        Me.cmbPressureUnit2 = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbVolumeUnit2 = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblVolume2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblPressure2 = New DevExpress.XtraEditors.LabelControl()
        Me.calPressure2 = New DevExpress.XtraEditors.CalcEdit()
        Me.cmbSelectionMethod = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.txtReference = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.btnSelect2 = New DevExpress.XtraEditors.SimpleButton()
        Me.calDensity = New DevExpress.XtraEditors.CalcEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.calAltitude = New DevExpress.XtraEditors.CalcEdit()
        Me.calTemp = New DevExpress.XtraEditors.CalcEdit()
        Me.lblAltitudeUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblAltitude = New DevExpress.XtraEditors.LabelControl()
        Me.lblTemperatureUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblTemperature = New DevExpress.XtraEditors.LabelControl()
        Me.grpMotor = New DevExpress.XtraEditors.GroupControl()
        Me.cmbSmokeVenting = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbSpeedControl = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblTwoSpeed = New DevExpress.XtraEditors.LabelControl()
        Me.cmbVoltage = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbPhase = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbHertz = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblElectricalSupply = New DevExpress.XtraEditors.LabelControl()
        Me.grpProducts = New DevExpress.XtraEditors.GroupControl()
        Me.navFanGroups = New DevExpress.XtraNavBar.NavBarControl()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.pnlInput = New System.Windows.Forms.Panel()
        Me.chkVariableDrive = New DevExpress.XtraEditors.CheckEdit()
        Me.grpConditions = New DevExpress.XtraEditors.GroupControl()
        Me.GetLanguagesTableAdapter1 = New Global.FanSelector.dsLanguagesTableAdapters.GetLanguagesTableAdapter()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripGrid.SuspendLayout()
        CType(Me.pnlSelectingFans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSelectingFans.SuspendLayout()
        CType(Me.grpDutyPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDutyPoint.SuspendLayout()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.tabDutyPoint1.SuspendLayout()
        CType(Me.calVolume.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPressureUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbVolumeUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPressureType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.calPressure.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDutyPoint2.SuspendLayout()
        CType(Me.calVolume2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPressureUnit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbVolumeUnit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.calPressure2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSelectionMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReference.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.calDensity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.calAltitude.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.calTemp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpMotor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMotor.SuspendLayout()
        CType(Me.cmbSmokeVenting.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSpeedControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbVoltage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbPhase.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbHertz.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpProducts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProducts.SuspendLayout()
        CType(Me.navFanGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInput.SuspendLayout()
        CType(Me.chkVariableDrive.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpConditions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpConditions.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnBack, Me.btnSelect, Me.btnShowTech, Me.btnAddToProject, Me.btnAccessories, Me.bbiImportPerrenoud})
        Me.BarManager1.MaxItemId = 6
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnBack, DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnSelect, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnShowTech, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnAddToProject, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAccessories, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiImportPerrenoud, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DisableClose = True
        Me.Bar1.OptionsBar.DisableCustomization = True
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Tools"
        '
        'btnBack
        '
        Me.btnBack.Caption = "Back"
        Me.btnBack.Glyph = My.Resources.Resources.arrow_180_small
        Me.btnBack.Id = 0
        Me.btnBack.Name = "btnBack"
        '
        'btnSelect
        '
        Me.btnSelect.Caption = "Select"
        Me.btnSelect.Glyph = My.Resources.Resources.magnifier_left
        Me.btnSelect.Id = 1
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'btnShowTech
        '
        Me.btnShowTech.Caption = "Show Technical Information"
        Me.btnShowTech.Glyph = My.Resources.Resources.chart_curve
        Me.btnShowTech.Id = 2
        Me.btnShowTech.Name = "btnShowTech"
        '
        'btnAddToProject
        '
        Me.btnAddToProject.Caption = "Add to project"
        Me.btnAddToProject.Glyph = My.Resources.Resources.add
        Me.btnAddToProject.Id = 3
        Me.btnAddToProject.Name = "btnAddToProject"
        '
        'btnAccessories
        '
        Me.btnAccessories.Caption = "Accessories"
        Me.btnAccessories.Id = 4
        Me.btnAccessories.Name = "btnAccessories"
        Me.btnAccessories.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'bbiImportPerrenoud
        '
        Me.bbiImportPerrenoud.Caption = "Import RT 2012"
        Me.bbiImportPerrenoud.Glyph = My.Resources.Resources.article
        Me.bbiImportPerrenoud.Id = 5
        Me.bbiImportPerrenoud.Name = "bbiImportPerrenoud"
        Me.bbiImportPerrenoud.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(1348, 31)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 620)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1348, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 31)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 589)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1348, 31)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 589)
        '
        'trResults
        '
        Me.trResults.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(88, Byte), Integer))
        Me.trResults.Appearance.FocusedRow.ForeColor = System.Drawing.Color.White
        Me.trResults.Appearance.FocusedRow.Options.UseBackColor = True
        Me.trResults.Appearance.FocusedRow.Options.UseForeColor = True
        Me.trResults.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colModel, Me.colDuty, Me.colActualConsumptionMin, Me.colActualConsumptionMax, Me.colProductNumber, Me.colSpeed, Me.colPower, Me.colRating, Me.colSoundLevel, Me.colSFP, Me.colTotalEfficiency, Me.colStaticEfficiency, Me.colVelocity, Me.colERP, Me.colSize, Me.colPitch})
        Me.trResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trResults.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.trResults.Location = New System.Drawing.Point(0, 211)
        Me.trResults.Name = "trResults"
        Me.trResults.OptionsBehavior.Editable = False
        Me.trResults.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.trResults.OptionsView.AutoWidth = False
        Me.trResults.OptionsView.ShowFocusedFrame = False
        Me.trResults.Size = New System.Drawing.Size(1348, 409)
        Me.trResults.TabIndex = 29
        '
        'colModel
        '
        Me.colModel.Caption = "Model"
        Me.colModel.FieldName = "colModel"
        Me.colModel.Name = "colModel"
        Me.colModel.Visible = True
        Me.colModel.VisibleIndex = 0
        Me.colModel.Width = 95
        '
        'colDuty
        '
        Me.colDuty.Caption = "Duty"
        Me.colDuty.FieldName = "colDuty"
        Me.colDuty.Name = "colDuty"
        Me.colDuty.Visible = True
        Me.colDuty.VisibleIndex = 1
        Me.colDuty.Width = 102
        '
        'colActualConsumptionMin
        '
        Me.colActualConsumptionMin.AppearanceCell.Options.UseTextOptions = True
        Me.colActualConsumptionMin.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.colActualConsumptionMin.Caption = "Min Point Actual Consumption"
        Me.colActualConsumptionMin.FieldName = "Min Point Actual Consumption"
        Me.colActualConsumptionMin.MinWidth = 190
        Me.colActualConsumptionMin.Name = "colActualConsumptionMin"
        Me.colActualConsumptionMin.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.[Decimal]
        Me.colActualConsumptionMin.Width = 190
        '
        'colActualConsumptionMax
        '
        Me.colActualConsumptionMax.AppearanceCell.Options.UseTextOptions = True
        Me.colActualConsumptionMax.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.colActualConsumptionMax.Caption = "Max Point Actual Consumption"
        Me.colActualConsumptionMax.FieldName = "Max Point Actual Consumption"
        Me.colActualConsumptionMax.MinWidth = 190
        Me.colActualConsumptionMax.Name = "colActualConsumptionMax"
        Me.colActualConsumptionMax.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.[Decimal]
        Me.colActualConsumptionMax.Width = 190
        '
        'colProductNumber
        '
        Me.colProductNumber.Caption = "Product Number"
        Me.colProductNumber.FieldName = "colProductNumber"
        Me.colProductNumber.Name = "colProductNumber"
        Me.colProductNumber.Visible = True
        Me.colProductNumber.VisibleIndex = 2
        Me.colProductNumber.Width = 120
        '
        'colSpeed
        '
        Me.colSpeed.Caption = "Speed"
        Me.colSpeed.FieldName = "colSpeed"
        Me.colSpeed.Name = "colSpeed"
        Me.colSpeed.Visible = True
        Me.colSpeed.VisibleIndex = 3
        Me.colSpeed.Width = 99
        '
        'colPower
        '
        Me.colPower.Caption = "Power"
        Me.colPower.FieldName = "colPower"
        Me.colPower.Name = "colPower"
        Me.colPower.Visible = True
        Me.colPower.VisibleIndex = 4
        Me.colPower.Width = 99
        '
        'colRating
        '
        Me.colRating.Caption = "Rating"
        Me.colRating.FieldName = "colRating"
        Me.colRating.Name = "colRating"
        Me.colRating.Visible = True
        Me.colRating.VisibleIndex = 5
        Me.colRating.Width = 100
        '
        'colSoundLevel
        '
        Me.colSoundLevel.Caption = "Lw dB"
        Me.colSoundLevel.FieldName = "colSoundLevel"
        Me.colSoundLevel.Name = "colSoundLevel"
        Me.colSoundLevel.Visible = True
        Me.colSoundLevel.VisibleIndex = 6
        Me.colSoundLevel.Width = 100
        '
        'colSFP
        '
        Me.colSFP.Caption = "SFP"
        Me.colSFP.FieldName = "colSFP"
        Me.colSFP.Name = "colSFP"
        Me.colSFP.Visible = True
        Me.colSFP.VisibleIndex = 7
        Me.colSFP.Width = 100
        '
        'colTotalEfficiency
        '
        Me.colTotalEfficiency.Caption = "Total Efficiency"
        Me.colTotalEfficiency.FieldName = "colTotalEfficiency"
        Me.colTotalEfficiency.Name = "colTotalEfficiency"
        Me.colTotalEfficiency.Visible = True
        Me.colTotalEfficiency.VisibleIndex = 8
        Me.colTotalEfficiency.Width = 120
        '
        'colStaticEfficiency
        '
        Me.colStaticEfficiency.Caption = "Static Efficiency"
        Me.colStaticEfficiency.FieldName = "colStaticEfficiency"
        Me.colStaticEfficiency.Name = "colStaticEfficiency"
        Me.colStaticEfficiency.Visible = True
        Me.colStaticEfficiency.VisibleIndex = 9
        Me.colStaticEfficiency.Width = 121
        '
        'colVelocity
        '
        Me.colVelocity.Caption = "Velocity"
        Me.colVelocity.FieldName = "colVelocity"
        Me.colVelocity.Name = "colVelocity"
        Me.colVelocity.Visible = True
        Me.colVelocity.VisibleIndex = 10
        Me.colVelocity.Width = 76
        '
        'colERP
        '
        Me.colERP.Caption = "ERP Compliance"
        Me.colERP.FieldName = "ERP"
        Me.colERP.Name = "colERP"
        Me.colERP.Width = 101
        '
        'colSize
        '
        Me.colSize.Caption = "Size"
        Me.colSize.FieldName = "colSize"
        Me.colSize.Name = "colSize"
        '
        'colPitch
        '
        Me.colPitch.Caption = "Pitch °"
        Me.colPitch.FieldName = "colPitch"
        Me.colPitch.Name = "colPitch"
        '
        'ContextMenuStripGrid
        '
        Me.ContextMenuStripGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowErPDebugToolStripMenuItem})
        Me.ContextMenuStripGrid.Name = "ContextMenuStripGrid"
        Me.ContextMenuStripGrid.Size = New System.Drawing.Size(162, 26)
        '
        'ShowErPDebugToolStripMenuItem
        '
        Me.ShowErPDebugToolStripMenuItem.Name = "ShowErPDebugToolStripMenuItem"
        Me.ShowErPDebugToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ShowErPDebugToolStripMenuItem.Text = "Show ErP Debug"
        '
        'btnSelectDefault
        '
        Me.btnSelectDefault.Location = New System.Drawing.Point(1, 1)
        Me.btnSelectDefault.Name = "btnSelectDefault"
        Me.btnSelectDefault.Size = New System.Drawing.Size(1, 1)
        Me.btnSelectDefault.TabIndex = 34
        Me.btnSelectDefault.Text = "btnSelectDefault"
        Me.btnSelectDefault.UseVisualStyleBackColor = True
        '
        'pnlSelectingFans
        '
        Me.pnlSelectingFans.Controls.Add(Me.LoadingCircle1)
        Me.pnlSelectingFans.Controls.Add(Me.LabelControl7)
        Me.pnlSelectingFans.Controls.Add(Me.LabelControl1)
        Me.pnlSelectingFans.Location = New System.Drawing.Point(10, 530)
        Me.pnlSelectingFans.Name = "pnlSelectingFans"
        Me.pnlSelectingFans.Size = New System.Drawing.Size(314, 78)
        Me.pnlSelectingFans.TabIndex = 39
        Me.pnlSelectingFans.Visible = False
        '
        'LoadingCircle1
        '
        Me.LoadingCircle1.Active = True
        Me.LoadingCircle1.Color = System.Drawing.Color.DarkGray
        Me.LoadingCircle1.InnerCircleRadius = 5
        Me.LoadingCircle1.Location = New System.Drawing.Point(120, 5)
        Me.LoadingCircle1.Name = "LoadingCircle1"
        Me.LoadingCircle1.NumberSpoke = 12
        Me.LoadingCircle1.OuterCircleRadius = 11
        Me.LoadingCircle1.RotationSpeed = 100
        Me.LoadingCircle1.Size = New System.Drawing.Size(75, 33)
        Me.LoadingCircle1.SpokeThickness = 2
        Me.LoadingCircle1.StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.MacOSX
        Me.LoadingCircle1.TabIndex = 3
        Me.LoadingCircle1.Text = "LoadingCircle1"
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(77, 57)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(159, 13)
        Me.LabelControl7.TabIndex = 1
        Me.LabelControl7.Text = "(Please press ""Escape"" to cancel)"
        Me.LabelControl7.Visible = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl1.Location = New System.Drawing.Point(129, 38)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(56, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Searching"
        '
        'grpDutyPoint
        '
        Me.grpDutyPoint.Controls.Add(Me.btnToggleMinMax)
        Me.grpDutyPoint.Controls.Add(Me.XtraTabControl1)
        Me.grpDutyPoint.Controls.Add(Me.cmbSelectionMethod)
        Me.grpDutyPoint.Controls.Add(Me.LabelControl5)
        Me.grpDutyPoint.Controls.Add(Me.txtReference)
        Me.grpDutyPoint.Controls.Add(Me.LabelControl3)
        Me.grpDutyPoint.Controls.Add(Me.btnSelect2)
        Me.grpDutyPoint.Location = New System.Drawing.Point(1, 0)
        Me.grpDutyPoint.Name = "grpDutyPoint"
        Me.grpDutyPoint.Size = New System.Drawing.Size(354, 174)
        Me.grpDutyPoint.TabIndex = 1
        Me.grpDutyPoint.Text = "Duty Point"
        '
        'btnToggleMinMax
        '
        Me.btnToggleMinMax.Location = New System.Drawing.Point(189, 23)
        Me.btnToggleMinMax.Name = "btnToggleMinMax"
        Me.btnToggleMinMax.Size = New System.Drawing.Size(156, 20)
        Me.btnToggleMinMax.TabIndex = 38
        Me.btnToggleMinMax.Text = "Toggle Min/Max Points"
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Location = New System.Drawing.Point(5, 25)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.tabDutyPoint1
        Me.XtraTabControl1.Size = New System.Drawing.Size(344, 94)
        Me.XtraTabControl1.TabIndex = 11
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabDutyPoint1, Me.tabDutyPoint2})
        '
        'tabDutyPoint1
        '
        Me.tabDutyPoint1.Controls.Add(Me.calVolume)
        Me.tabDutyPoint1.Controls.Add(Me.cmbPressureUnit)
        Me.tabDutyPoint1.Controls.Add(Me.cmbVolumeUnit)
        Me.tabDutyPoint1.Controls.Add(Me.lblVolume)
        Me.tabDutyPoint1.Controls.Add(Me.cmbPressureType)
        Me.tabDutyPoint1.Controls.Add(Me.lblPressure)
        Me.tabDutyPoint1.Controls.Add(Me.calPressure)
        Me.tabDutyPoint1.Name = "tabDutyPoint1"
        Me.tabDutyPoint1.Size = New System.Drawing.Size(338, 68)
        Me.tabDutyPoint1.Text = "Duty Point"
        '
        'calVolume
        '
        Me.calVolume.EnterMoveNextControl = True
        Me.calVolume.Location = New System.Drawing.Point(89, 9)
        Me.calVolume.MenuManager = Me.BarManager1
        Me.calVolume.Name = "calVolume"
        Me.calVolume.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("calVolume.Properties.Buttons"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.calVolume.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.calVolume.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.calVolume.Size = New System.Drawing.Size(75, 22)
        Me.calVolume.TabIndex = 1
        '
        'cmbPressureUnit
        '
        Me.cmbPressureUnit.EditValue = "Pa"
        Me.cmbPressureUnit.Location = New System.Drawing.Point(170, 36)
        Me.cmbPressureUnit.MenuManager = Me.BarManager1
        Me.cmbPressureUnit.Name = "cmbPressureUnit"
        Me.cmbPressureUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPressureUnit.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbPressureUnit.Properties.NullText = ""
        Me.cmbPressureUnit.Properties.PopupSizeable = False
        Me.cmbPressureUnit.Size = New System.Drawing.Size(58, 20)
        Me.cmbPressureUnit.TabIndex = 4
        '
        'cmbVolumeUnit
        '
        Me.cmbVolumeUnit.EditValue = "M3/s"
        Me.cmbVolumeUnit.Location = New System.Drawing.Point(170, 10)
        Me.cmbVolumeUnit.MenuManager = Me.BarManager1
        Me.cmbVolumeUnit.Name = "cmbVolumeUnit"
        Me.cmbVolumeUnit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbVolumeUnit.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbVolumeUnit.Properties.NullText = ""
        Me.cmbVolumeUnit.Properties.PopupSizeable = False
        Me.cmbVolumeUnit.Size = New System.Drawing.Size(58, 20)
        Me.cmbVolumeUnit.TabIndex = 3
        '
        'lblVolume
        '
        Me.lblVolume.Location = New System.Drawing.Point(14, 15)
        Me.lblVolume.Name = "lblVolume"
        Me.lblVolume.Size = New System.Drawing.Size(34, 13)
        Me.lblVolume.TabIndex = 30
        Me.lblVolume.Text = "Volume"
        '
        'cmbPressureType
        '
        Me.cmbPressureType.EditValue = "Pa"
        Me.cmbPressureType.Location = New System.Drawing.Point(234, 36)
        Me.cmbPressureType.MenuManager = Me.BarManager1
        Me.cmbPressureType.Name = "cmbPressureType"
        Me.cmbPressureType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPressureType.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbPressureType.Properties.NullText = ""
        Me.cmbPressureType.Properties.PopupSizeable = False
        Me.cmbPressureType.Size = New System.Drawing.Size(75, 20)
        Me.cmbPressureType.TabIndex = 38
        '
        'lblPressure
        '
        Me.lblPressure.Location = New System.Drawing.Point(14, 39)
        Me.lblPressure.Name = "lblPressure"
        Me.lblPressure.Size = New System.Drawing.Size(42, 13)
        Me.lblPressure.TabIndex = 31
        Me.lblPressure.Text = "Pressure"
        '
        'calPressure
        '
        Me.calPressure.Location = New System.Drawing.Point(89, 35)
        Me.calPressure.MenuManager = Me.BarManager1
        Me.calPressure.Name = "calPressure"
        Me.calPressure.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("calPressure.Properties.Buttons"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.calPressure.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.calPressure.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.calPressure.Size = New System.Drawing.Size(75, 22)
        Me.calPressure.TabIndex = 2
        '
        'tabDutyPoint2
        '
        Me.tabDutyPoint2.Controls.Add(Me.calVolume2)
        Me.tabDutyPoint2.Controls.Add(Me.cmbPressureUnit2)
        Me.tabDutyPoint2.Controls.Add(Me.cmbVolumeUnit2)
        Me.tabDutyPoint2.Controls.Add(Me.lblVolume2)
        Me.tabDutyPoint2.Controls.Add(Me.lblPressure2)
        Me.tabDutyPoint2.Controls.Add(Me.calPressure2)
        Me.tabDutyPoint2.Name = "tabDutyPoint2"
        Me.tabDutyPoint2.PageVisible = False
        Me.tabDutyPoint2.Size = New System.Drawing.Size(338, 68)
        Me.tabDutyPoint2.Text = "Min Point"
        '
        'calVolume2
        '
        Me.calVolume2.EnterMoveNextControl = True
        Me.calVolume2.Location = New System.Drawing.Point(89, 9)
        Me.calVolume2.MenuManager = Me.BarManager1
        Me.calVolume2.Name = "calVolume2"
        Me.calVolume2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("calVolume2.Properties.Buttons"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.calVolume2.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.calVolume2.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.calVolume2.Size = New System.Drawing.Size(75, 22)
        Me.calVolume2.TabIndex = 39
        '
        'cmbPressureUnit2
        '
        Me.cmbPressureUnit2.EditValue = "Pa"
        Me.cmbPressureUnit2.Location = New System.Drawing.Point(170, 36)
        Me.cmbPressureUnit2.MenuManager = Me.BarManager1
        Me.cmbPressureUnit2.Name = "cmbPressureUnit2"
        Me.cmbPressureUnit2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPressureUnit2.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbPressureUnit2.Properties.NullText = ""
        Me.cmbPressureUnit2.Properties.PopupSizeable = False
        Me.cmbPressureUnit2.Size = New System.Drawing.Size(58, 20)
        Me.cmbPressureUnit2.TabIndex = 42
        '
        'cmbVolumeUnit2
        '
        Me.cmbVolumeUnit2.EditValue = "M3/s"
        Me.cmbVolumeUnit2.Location = New System.Drawing.Point(170, 10)
        Me.cmbVolumeUnit2.MenuManager = Me.BarManager1
        Me.cmbVolumeUnit2.Name = "cmbVolumeUnit2"
        Me.cmbVolumeUnit2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbVolumeUnit2.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbVolumeUnit2.Properties.NullText = ""
        Me.cmbVolumeUnit2.Properties.PopupSizeable = False
        Me.cmbVolumeUnit2.Size = New System.Drawing.Size(58, 20)
        Me.cmbVolumeUnit2.TabIndex = 41
        '
        'lblVolume2
        '
        Me.lblVolume2.Location = New System.Drawing.Point(14, 15)
        Me.lblVolume2.Name = "lblVolume2"
        Me.lblVolume2.Size = New System.Drawing.Size(34, 13)
        Me.lblVolume2.TabIndex = 43
        Me.lblVolume2.Text = "Volume"
        '
        'lblPressure2
        '
        Me.lblPressure2.Location = New System.Drawing.Point(14, 39)
        Me.lblPressure2.Name = "lblPressure2"
        Me.lblPressure2.Size = New System.Drawing.Size(42, 13)
        Me.lblPressure2.TabIndex = 44
        Me.lblPressure2.Text = "Pressure"
        '
        'calPressure2
        '
        Me.calPressure2.Location = New System.Drawing.Point(89, 35)
        Me.calPressure2.MenuManager = Me.BarManager1
        Me.calPressure2.Name = "calPressure2"
        Me.calPressure2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("calPressure2.Properties.Buttons"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject4, "", Nothing, Nothing, True)})
        Me.calPressure2.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.calPressure2.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.calPressure2.Size = New System.Drawing.Size(75, 22)
        Me.calPressure2.TabIndex = 40
        '
        'cmbSelectionMethod
        '
        Me.cmbSelectionMethod.EditValue = ""
        Me.cmbSelectionMethod.Enabled = False
        Me.cmbSelectionMethod.Location = New System.Drawing.Point(98, 125)
        Me.cmbSelectionMethod.MenuManager = Me.BarManager1
        Me.cmbSelectionMethod.Name = "cmbSelectionMethod"
        Me.cmbSelectionMethod.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbSelectionMethod.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbSelectionMethod.Properties.NullText = ""
        Me.cmbSelectionMethod.Properties.PopupSizeable = False
        Me.cmbSelectionMethod.Size = New System.Drawing.Size(220, 20)
        Me.cmbSelectionMethod.TabIndex = 41
        '
        'LabelControl5
        '
        Me.LabelControl5.Enabled = False
        Me.LabelControl5.Location = New System.Drawing.Point(10, 129)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(82, 13)
        Me.LabelControl5.TabIndex = 39
        Me.LabelControl5.Text = "Selection Method"
        '
        'txtReference
        '
        Me.txtReference.Location = New System.Drawing.Point(98, 149)
        Me.txtReference.MenuManager = Me.BarManager1
        Me.txtReference.Name = "txtReference"
        Me.txtReference.Size = New System.Drawing.Size(139, 20)
        Me.txtReference.TabIndex = 40
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(10, 152)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(75, 13)
        Me.LabelControl3.TabIndex = 39
        Me.LabelControl3.Text = "Item Reference"
        '
        'btnSelect2
        '
        Me.btnSelect2.Location = New System.Drawing.Point(243, 149)
        Me.btnSelect2.Name = "btnSelect2"
        Me.btnSelect2.Size = New System.Drawing.Size(75, 20)
        Me.btnSelect2.TabIndex = 37
        Me.btnSelect2.Text = "Select"
        '
        'calDensity
        '
        Me.calDensity.Location = New System.Drawing.Point(97, 86)
        Me.calDensity.MenuManager = Me.BarManager1
        Me.calDensity.Name = "calDensity"
        Me.calDensity.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("calDensity.Properties.Buttons"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, "", Nothing, Nothing, True)})
        Me.calDensity.Properties.DisplayFormat.FormatString = "F2"
        Me.calDensity.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.calDensity.Properties.EditFormat.FormatString = "F3"
        Me.calDensity.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.calDensity.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.calDensity.Size = New System.Drawing.Size(80, 22)
        Me.calDensity.TabIndex = 36
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(14, 90)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(36, 13)
        Me.LabelControl4.TabIndex = 35
        Me.LabelControl4.Text = "Density"
        '
        'calAltitude
        '
        Me.calAltitude.Location = New System.Drawing.Point(97, 58)
        Me.calAltitude.MenuManager = Me.BarManager1
        Me.calAltitude.Name = "calAltitude"
        Me.calAltitude.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("calAltitude.Properties.Buttons"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject6, "", Nothing, Nothing, True)})
        Me.calAltitude.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.calAltitude.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.calAltitude.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.calAltitude.Size = New System.Drawing.Size(80, 22)
        Me.calAltitude.TabIndex = 7
        '
        'calTemp
        '
        Me.calTemp.Location = New System.Drawing.Point(97, 30)
        Me.calTemp.MenuManager = Me.BarManager1
        Me.calTemp.Name = "calTemp"
        Me.calTemp.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.calTemp.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, CType(resources.GetObject("calTemp.Properties.Buttons"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject7, "", Nothing, Nothing, True)})
        Me.calTemp.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.calTemp.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.calTemp.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.calTemp.Size = New System.Drawing.Size(80, 22)
        Me.calTemp.TabIndex = 6
        '
        'lblAltitudeUnit
        '
        Me.lblAltitudeUnit.Location = New System.Drawing.Point(187, 62)
        Me.lblAltitudeUnit.Name = "lblAltitudeUnit"
        Me.lblAltitudeUnit.Size = New System.Drawing.Size(8, 13)
        Me.lblAltitudeUnit.TabIndex = 20
        Me.lblAltitudeUnit.Text = "m"
        '
        'lblAltitude
        '
        Me.lblAltitude.Location = New System.Drawing.Point(14, 62)
        Me.lblAltitude.Name = "lblAltitude"
        Me.lblAltitude.Size = New System.Drawing.Size(37, 13)
        Me.lblAltitude.TabIndex = 18
        Me.lblAltitude.Text = "Altitude"
        '
        'lblTemperatureUnit
        '
        Me.lblTemperatureUnit.Location = New System.Drawing.Point(183, 34)
        Me.lblTemperatureUnit.Name = "lblTemperatureUnit"
        Me.lblTemperatureUnit.Size = New System.Drawing.Size(12, 13)
        Me.lblTemperatureUnit.TabIndex = 14
        Me.lblTemperatureUnit.Text = "°C"
        '
        'lblTemperature
        '
        Me.lblTemperature.Location = New System.Drawing.Point(14, 34)
        Me.lblTemperature.Name = "lblTemperature"
        Me.lblTemperature.Size = New System.Drawing.Size(62, 13)
        Me.lblTemperature.TabIndex = 11
        Me.lblTemperature.Text = "Temperature"
        '
        'grpMotor
        '
        Me.grpMotor.Controls.Add(Me.cmbSmokeVenting)
        Me.grpMotor.Controls.Add(Me.cmbSpeedControl)
        Me.grpMotor.Controls.Add(Me.LabelControl2)
        Me.grpMotor.Controls.Add(Me.lblTwoSpeed)
        Me.grpMotor.Controls.Add(Me.cmbVoltage)
        Me.grpMotor.Controls.Add(Me.cmbPhase)
        Me.grpMotor.Controls.Add(Me.cmbHertz)
        Me.grpMotor.Controls.Add(Me.lblElectricalSupply)
        Me.grpMotor.Location = New System.Drawing.Point(576, 0)
        Me.grpMotor.Name = "grpMotor"
        Me.grpMotor.Size = New System.Drawing.Size(327, 174)
        Me.grpMotor.TabIndex = 7
        Me.grpMotor.Text = "Motor "
        '
        'cmbSmokeVenting
        '
        Me.cmbSmokeVenting.EditValue = ""
        Me.cmbSmokeVenting.Location = New System.Drawing.Point(132, 86)
        Me.cmbSmokeVenting.MenuManager = Me.BarManager1
        Me.cmbSmokeVenting.Name = "cmbSmokeVenting"
        Me.cmbSmokeVenting.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbSmokeVenting.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbSmokeVenting.Properties.NullText = ""
        Me.cmbSmokeVenting.Properties.PopupSizeable = False
        Me.cmbSmokeVenting.Size = New System.Drawing.Size(190, 20)
        Me.cmbSmokeVenting.TabIndex = 31
        '
        'cmbSpeedControl
        '
        Me.cmbSpeedControl.EditValue = "M3/s"
        Me.cmbSpeedControl.Location = New System.Drawing.Point(132, 60)
        Me.cmbSpeedControl.MenuManager = Me.BarManager1
        Me.cmbSpeedControl.Name = "cmbSpeedControl"
        Me.cmbSpeedControl.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbSpeedControl.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbSpeedControl.Properties.NullText = ""
        Me.cmbSpeedControl.Properties.PopupSizeable = False
        Me.cmbSpeedControl.Size = New System.Drawing.Size(190, 20)
        Me.cmbSpeedControl.TabIndex = 30
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(13, 89)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(70, 13)
        Me.LabelControl2.TabIndex = 28
        Me.LabelControl2.Text = "Smoke Venting"
        '
        'lblTwoSpeed
        '
        Me.lblTwoSpeed.Location = New System.Drawing.Point(13, 63)
        Me.lblTwoSpeed.Name = "lblTwoSpeed"
        Me.lblTwoSpeed.Size = New System.Drawing.Size(53, 13)
        Me.lblTwoSpeed.TabIndex = 26
        Me.lblTwoSpeed.Text = "Two Speed"
        '
        'cmbVoltage
        '
        Me.cmbVoltage.EditValue = "Any"
        Me.cmbVoltage.Location = New System.Drawing.Point(251, 31)
        Me.cmbVoltage.MenuManager = Me.BarManager1
        Me.cmbVoltage.Name = "cmbVoltage"
        Me.cmbVoltage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbVoltage.Properties.Items.AddRange(New Object() {"Any", "230 Volts", "400 Volts"})
        Me.cmbVoltage.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbVoltage.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbVoltage.Size = New System.Drawing.Size(71, 20)
        Me.cmbVoltage.TabIndex = 25
        '
        'cmbPhase
        '
        Me.cmbPhase.EditValue = "Any"
        Me.cmbPhase.Location = New System.Drawing.Point(188, 31)
        Me.cmbPhase.MenuManager = Me.BarManager1
        Me.cmbPhase.Name = "cmbPhase"
        Me.cmbPhase.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbPhase.Properties.Items.AddRange(New Object() {"Any", "1 Phase", "3 Phase"})
        Me.cmbPhase.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbPhase.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbPhase.Size = New System.Drawing.Size(57, 20)
        Me.cmbPhase.TabIndex = 24
        '
        'cmbHertz
        '
        Me.cmbHertz.EditValue = "50 Hz"
        Me.cmbHertz.Location = New System.Drawing.Point(132, 32)
        Me.cmbHertz.MenuManager = Me.BarManager1
        Me.cmbHertz.Name = "cmbHertz"
        Me.cmbHertz.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbHertz.Properties.Items.AddRange(New Object() {"50 Hz"})
        Me.cmbHertz.Properties.LookAndFeel.SkinName = "Seven Classic"
        Me.cmbHertz.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbHertz.Size = New System.Drawing.Size(50, 20)
        Me.cmbHertz.TabIndex = 22
        '
        'lblElectricalSupply
        '
        Me.lblElectricalSupply.Location = New System.Drawing.Point(13, 34)
        Me.lblElectricalSupply.Name = "lblElectricalSupply"
        Me.lblElectricalSupply.Size = New System.Drawing.Size(77, 13)
        Me.lblElectricalSupply.TabIndex = 23
        Me.lblElectricalSupply.Text = "Electrical Supply"
        '
        'grpProducts
        '
        Me.grpProducts.Controls.Add(Me.navFanGroups)
        Me.grpProducts.Location = New System.Drawing.Point(1285, 6)
        Me.grpProducts.Name = "grpProducts"
        Me.grpProducts.Size = New System.Drawing.Size(108, 47)
        Me.grpProducts.TabIndex = 8
        Me.grpProducts.Text = "Products"
        Me.grpProducts.Visible = False
        '
        'navFanGroups
        '
        Me.navFanGroups.ActiveGroup = Nothing
        Me.navFanGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navFanGroups.ExplorerBarGroupInterval = 0
        Me.navFanGroups.ExplorerBarGroupOuterIndent = 0
        Me.navFanGroups.LinkInterval = 0
        Me.navFanGroups.Location = New System.Drawing.Point(2, 22)
        Me.navFanGroups.Name = "navFanGroups"
        Me.navFanGroups.OptionsNavPane.ExpandedWidth = 219
        Me.navFanGroups.Size = New System.Drawing.Size(104, 23)
        Me.navFanGroups.SkinExplorerBarViewScrollStyle = DevExpress.XtraNavBar.SkinExplorerBarViewScrollStyle.ScrollButtons
        Me.navFanGroups.SmallImages = Me.ImageCollection1
        Me.navFanGroups.TabIndex = 0
        Me.navFanGroups.Text = "NavBarControl1"
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "delete-icon.png")
        Me.ImageCollection1.Images.SetKeyName(1, "tick-icon.png")
        '
        'pnlInput
        '
        Me.pnlInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.pnlInput.Controls.Add(Me.chkVariableDrive)
        Me.pnlInput.Controls.Add(Me.grpConditions)
        Me.pnlInput.Controls.Add(Me.grpDutyPoint)
        Me.pnlInput.Controls.Add(Me.grpProducts)
        Me.pnlInput.Controls.Add(Me.grpMotor)
        Me.pnlInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInput.Location = New System.Drawing.Point(0, 31)
        Me.pnlInput.Name = "pnlInput"
        Me.pnlInput.Size = New System.Drawing.Size(1348, 180)
        Me.pnlInput.TabIndex = 44
        '
        'chkVariableDrive
        '
        Me.chkVariableDrive.Location = New System.Drawing.Point(909, 31)
        Me.chkVariableDrive.MenuManager = Me.BarManager1
        Me.chkVariableDrive.Name = "chkVariableDrive"
        Me.chkVariableDrive.Properties.AutoWidth = True
        Me.chkVariableDrive.Properties.Caption = "Variable Drive"
        Me.chkVariableDrive.Size = New System.Drawing.Size(89, 19)
        Me.chkVariableDrive.TabIndex = 10
        Me.chkVariableDrive.Visible = False
        '
        'grpConditions
        '
        Me.grpConditions.Controls.Add(Me.calTemp)
        Me.grpConditions.Controls.Add(Me.lblTemperature)
        Me.grpConditions.Controls.Add(Me.calDensity)
        Me.grpConditions.Controls.Add(Me.lblTemperatureUnit)
        Me.grpConditions.Controls.Add(Me.LabelControl4)
        Me.grpConditions.Controls.Add(Me.calAltitude)
        Me.grpConditions.Controls.Add(Me.lblAltitudeUnit)
        Me.grpConditions.Controls.Add(Me.lblAltitude)
        Me.grpConditions.Location = New System.Drawing.Point(361, 0)
        Me.grpConditions.Name = "grpConditions"
        Me.grpConditions.Size = New System.Drawing.Size(209, 174)
        Me.grpConditions.TabIndex = 9
        Me.grpConditions.Text = "Conditions"
        '
        'GetLanguagesTableAdapter1
        '
        Me.GetLanguagesTableAdapter1.ClearBeforeFill = True
        '
        'frmFanSelection
        '
        Me.AcceptButton = Me.btnSelect2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1348, 620)
        Me.Controls.Add(Me.pnlSelectingFans)
        Me.Controls.Add(Me.trResults)
        Me.Controls.Add(Me.pnlInput)
        Me.Controls.Add(Me.btnSelectDefault)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "frmFanSelection"
        Me.Text = "Fan Selection"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripGrid.ResumeLayout(False)
        CType(Me.pnlSelectingFans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSelectingFans.ResumeLayout(False)
        Me.pnlSelectingFans.PerformLayout()
        CType(Me.grpDutyPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDutyPoint.ResumeLayout(False)
        Me.grpDutyPoint.PerformLayout()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.tabDutyPoint1.ResumeLayout(False)
        Me.tabDutyPoint1.PerformLayout()
        CType(Me.calVolume.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPressureUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbVolumeUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPressureType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.calPressure.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDutyPoint2.ResumeLayout(False)
        Me.tabDutyPoint2.PerformLayout()
        CType(Me.calVolume2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPressureUnit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbVolumeUnit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.calPressure2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSelectionMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReference.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.calDensity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.calAltitude.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.calTemp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpMotor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMotor.ResumeLayout(False)
        Me.grpMotor.PerformLayout()
        CType(Me.cmbSmokeVenting.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSpeedControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbVoltage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbPhase.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbHertz.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpProducts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProducts.ResumeLayout(False)
        CType(Me.navFanGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInput.ResumeLayout(False)
        Me.pnlInput.PerformLayout()
        CType(Me.chkVariableDrive.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpConditions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpConditions.ResumeLayout(False)
        Me.grpConditions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
