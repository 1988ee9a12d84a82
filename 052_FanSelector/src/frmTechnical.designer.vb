Partial Class frmTechnical
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.btnBack = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAddToProject = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCopyToClipboard = New DevExpress.XtraBars.BarButtonItem()
        Me.popCopyToClipboard = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnCopyTechnical = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCopyChart = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCopyDrawing = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCopyDrawingDXF = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCopyDimensions = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCopyPerformancePoints = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCopySpectrum = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTechnical = New DevExpress.XtraBars.BarButtonItem()
        Me.btnDrawing = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSpecification = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiExportRt = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.tcTechScreen = New DevExpress.XtraTab.XtraTabControl()
        Me.tpTechInfo = New DevExpress.XtraTab.XtraTabPage()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.grpTechInfo = New DevExpress.XtraEditors.GroupControl()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.tblTechInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFanSelection = New DevExpress.XtraEditors.LabelControl()
        Me.lblFanModel = New DevExpress.XtraEditors.LabelControl()
        Me.lblFanModelValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblCRMCode = New DevExpress.XtraEditors.LabelControl()
        Me.lblCRMCodeValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblItemLocation = New DevExpress.XtraEditors.LabelControl()
        Me.lblOperatingConditions = New DevExpress.XtraEditors.LabelControl()
        Me.lblItemLocationValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblOperatingConditionsValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurveCertification = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurveCertificationValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblERP = New DevExpress.XtraEditors.LabelControl()
        Me.lblERPValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblSmokeVenting = New DevExpress.XtraEditors.LabelControl()
        Me.lblSmokeVentingValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblMotorEnclosure = New DevExpress.XtraEditors.LabelControl()
        Me.lblMotorEnclosureValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblMotorWinding = New DevExpress.XtraEditors.LabelControl()
        Me.lblMotorWindingValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblStartType = New DevExpress.XtraEditors.LabelControl()
        Me.lblStartTypeValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblElectricalSupply = New DevExpress.XtraEditors.LabelControl()
        Me.lblElectricalSupplyValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblFLC = New DevExpress.XtraEditors.LabelControl()
        Me.lblFLCValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblMaxMotorConsumption = New DevExpress.XtraEditors.LabelControl()
        Me.lblMaxMotorConsumptionValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblMotorSelection = New DevExpress.XtraEditors.LabelControl()
        Me.lblSecondActualConsumption = New DevExpress.XtraEditors.LabelControl()
        Me.lblSecondSfp = New DevExpress.XtraEditors.LabelControl()
        Me.lblSecondActDuty = New DevExpress.XtraEditors.LabelControl()
        Me.lblSecondReqDuty = New DevExpress.XtraEditors.LabelControl()
        Me.lblSecondActualConsumptionValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblSecondSfpValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblSecondActDutyValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblSecondReqDutyValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblDutyPoint2Title = New DevExpress.XtraEditors.LabelControl()
        Me.lblKFactorLoss = New DevExpress.XtraEditors.LabelControl()
        Me.lblKFactorLossValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblMotorConsumption = New DevExpress.XtraEditors.LabelControl()
        Me.lblMotorConsumptionValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblSFP = New DevExpress.XtraEditors.LabelControl()
        Me.lblSFPValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblOutletDynamicPressure = New DevExpress.XtraEditors.LabelControl()
        Me.lblOutletDynamicPressureValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblActualDuty = New DevExpress.XtraEditors.LabelControl()
        Me.lblActualDutyValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblRequestedDuty = New DevExpress.XtraEditors.LabelControl()
        Me.lblRequestedDutyValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblOutletVelocity = New DevExpress.XtraEditors.LabelControl()
        Me.lblOutletVelocityValue = New DevExpress.XtraEditors.LabelControl()
        Me.lblDutyPoint1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblFanSpeed = New DevExpress.XtraEditors.LabelControl()
        Me.lblFanSpeedValue = New DevExpress.XtraEditors.LabelControl()
        Me.grpPerformanceChart = New DevExpress.XtraEditors.GroupControl()
        Me.cmbChartScale = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbChartType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.chtPerformance = New ZedGraph.ZedGraphControl()
        Me.grpSoundInfo = New DevExpress.XtraEditors.GroupControl()
        Me.tblSoundInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.laySoundInfo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.tpSpecification = New DevExpress.XtraTab.XtraTabPage()
        Me.webSpecification = New System.Windows.Forms.WebBrowser()
        Me.tpDrawing = New DevExpress.XtraTab.XtraTabPage()
        Me.imgDrawing = New System.Windows.Forms.PictureBox()
        Me.lstDimensions = New System.Windows.Forms.ListView()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popCopyToClipboard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcTechScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcTechScreen.SuspendLayout()
        Me.tpTechInfo.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.grpTechInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTechInfo.SuspendLayout()
        Me.XtraScrollableControl1.SuspendLayout()
        Me.tblTechInfo.SuspendLayout()
        CType(Me.grpPerformanceChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPerformanceChart.SuspendLayout()
        CType(Me.cmbChartScale.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbChartType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpSoundInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSoundInfo.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.laySoundInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpSpecification.SuspendLayout()
        Me.tpDrawing.SuspendLayout()
        CType(Me.imgDrawing, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnBack, Me.btnAddToProject, Me.btnPrint, Me.btnTechnical, Me.btnSpecification, Me.btnDrawing, Me.btnCopyToClipboard, Me.btnCopyTechnical, Me.btnCopyChart, Me.btnCopyDrawing, Me.btnCopyPerformancePoints, Me.btnCopyDimensions, Me.btnCopySpectrum, Me.btnCopyDrawingDXF, Me.bbiExportRt})
        Me.BarManager1.MaxItemId = 19
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnBack, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnAddToProject, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnPrint, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnCopyToClipboard, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnTechnical, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnDrawing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnSpecification, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bbiExportRt, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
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
        'btnAddToProject
        '
        Me.btnAddToProject.Caption = "Add to Project"
        Me.btnAddToProject.Glyph = My.Resources.Resources.add
        Me.btnAddToProject.Id = 1
        Me.btnAddToProject.Name = "btnAddToProject"
        '
        'btnPrint
        '
        Me.btnPrint.Caption = "Print"
        Me.btnPrint.Glyph = My.Resources.Resources.printer
        Me.btnPrint.Id = 2
        Me.btnPrint.Name = "btnPrint"
        '
        'btnCopyToClipboard
        '
        Me.btnCopyToClipboard.ActAsDropDown = True
        Me.btnCopyToClipboard.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnCopyToClipboard.Caption = "Copy to clipboard"
        Me.btnCopyToClipboard.DropDownControl = Me.popCopyToClipboard
        Me.btnCopyToClipboard.Glyph = My.Resources.Resources.clipboard
        Me.btnCopyToClipboard.Id = 9
        Me.btnCopyToClipboard.Name = "btnCopyToClipboard"
        '
        'popCopyToClipboard
        '
        Me.popCopyToClipboard.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnCopyTechnical), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCopyChart), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCopyDrawing), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCopyDrawingDXF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCopyDimensions), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCopyPerformancePoints), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCopySpectrum)})
        Me.popCopyToClipboard.Manager = Me.BarManager1
        Me.popCopyToClipboard.Name = "popCopyToClipboard"
        '
        'btnCopyTechnical
        '
        Me.btnCopyTechnical.Caption = "Technical Information"
        Me.btnCopyTechnical.Id = 10
        Me.btnCopyTechnical.Name = "btnCopyTechnical"
        '
        'btnCopyChart
        '
        Me.btnCopyChart.Caption = "Chart (Image)"
        Me.btnCopyChart.Id = 11
        Me.btnCopyChart.Name = "btnCopyChart"
        '
        'btnCopyDrawing
        '
        Me.btnCopyDrawing.Caption = "Drawing (Image)"
        Me.btnCopyDrawing.Id = 12
        Me.btnCopyDrawing.Name = "btnCopyDrawing"
        '
        'btnCopyDrawingDXF
        '
        Me.btnCopyDrawingDXF.Caption = "Drawing (DXF)"
        Me.btnCopyDrawingDXF.Id = 16
        Me.btnCopyDrawingDXF.Name = "btnCopyDrawingDXF"
        '
        'btnCopyDimensions
        '
        Me.btnCopyDimensions.Caption = "Dimensions"
        Me.btnCopyDimensions.Id = 14
        Me.btnCopyDimensions.Name = "btnCopyDimensions"
        '
        'btnCopyPerformancePoints
        '
        Me.btnCopyPerformancePoints.Caption = "Performance Points"
        Me.btnCopyPerformancePoints.Id = 13
        Me.btnCopyPerformancePoints.Name = "btnCopyPerformancePoints"
        '
        'btnCopySpectrum
        '
        Me.btnCopySpectrum.Caption = "Sound Spectrum"
        Me.btnCopySpectrum.Id = 15
        Me.btnCopySpectrum.Name = "btnCopySpectrum"
        '
        'btnTechnical
        '
        Me.btnTechnical.Caption = "Technical"
        Me.btnTechnical.Glyph = My.Resources.Resources.chart_curve
        Me.btnTechnical.Id = 3
        Me.btnTechnical.Name = "btnTechnical"
        '
        'btnDrawing
        '
        Me.btnDrawing.Caption = "Drawing"
        Me.btnDrawing.Glyph = My.Resources.Resources.pencil
        Me.btnDrawing.Id = 8
        Me.btnDrawing.Name = "btnDrawing"
        '
        'btnSpecification
        '
        Me.btnSpecification.Caption = "Specification"
        Me.btnSpecification.Glyph = My.Resources.Resources.application_view_list
        Me.btnSpecification.Id = 7
        Me.btnSpecification.Name = "btnSpecification"
        '
        'bbiExportRt
        '
        Me.bbiExportRt.Appearance.ForeColor = System.Drawing.Color.Red
        Me.bbiExportRt.Appearance.Options.UseForeColor = True
        Me.bbiExportRt.Caption = "Export RT 2012"
        Me.bbiExportRt.Glyph = My.Resources.Resources.article
        Me.bbiExportRt.Id = 18
        Me.bbiExportRt.Name = "bbiExportRt"
        Me.bbiExportRt.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInRuntime
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(1044, 31)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 718)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1044, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 31)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 687)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1044, 31)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 687)
        '
        'tcTechScreen
        '
        Me.tcTechScreen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcTechScreen.HeaderLocation = DevExpress.XtraTab.TabHeaderLocation.Bottom
        Me.tcTechScreen.Location = New System.Drawing.Point(0, 31)
        Me.tcTechScreen.Name = "tcTechScreen"
        Me.tcTechScreen.SelectedTabPage = Me.tpTechInfo
        Me.tcTechScreen.ShowHeaderFocus = DevExpress.Utils.DefaultBoolean.[False]
        Me.tcTechScreen.Size = New System.Drawing.Size(1044, 687)
        Me.tcTechScreen.TabIndex = 4
        Me.tcTechScreen.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpTechInfo, Me.tpSpecification, Me.tpDrawing})
        '
        'tpTechInfo
        '
        Me.tpTechInfo.Controls.Add(Me.LayoutControl1)
        Me.tpTechInfo.Name = "tpTechInfo"
        Me.tpTechInfo.Size = New System.Drawing.Size(1018, 681)
        Me.tpTechInfo.Text = "Technical Information"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.AllowCustomizationMenu = False
        Me.LayoutControl1.Controls.Add(Me.grpTechInfo)
        Me.LayoutControl1.Controls.Add(Me.grpPerformanceChart)
        Me.LayoutControl1.Controls.Add(Me.grpSoundInfo)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1290, 436, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(1018, 681)
        Me.LayoutControl1.TabIndex = 6
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'grpTechInfo
        '
        Me.grpTechInfo.Controls.Add(Me.XtraScrollableControl1)
        Me.grpTechInfo.Location = New System.Drawing.Point(4, 4)
        Me.grpTechInfo.Name = "grpTechInfo"
        Me.grpTechInfo.Size = New System.Drawing.Size(371, 573)
        Me.grpTechInfo.TabIndex = 4
        Me.grpTechInfo.Text = "Technical Information"
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.Controls.Add(Me.tblTechInfo)
        Me.XtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraScrollableControl1.Location = New System.Drawing.Point(2, 22)
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        Me.XtraScrollableControl1.Size = New System.Drawing.Size(367, 549)
        Me.XtraScrollableControl1.TabIndex = 1
        '
        'tblTechInfo
        '
        Me.tblTechInfo.AutoSize = True
        Me.tblTechInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblTechInfo.ColumnCount = 2
        Me.tblTechInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 51.22616!))
        Me.tblTechInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.77384!))
        Me.tblTechInfo.Controls.Add(Me.lblFanSelection, 0, 0)
        Me.tblTechInfo.Controls.Add(Me.lblFanModel, 0, 1)
        Me.tblTechInfo.Controls.Add(Me.lblFanModelValue, 1, 1)
        Me.tblTechInfo.Controls.Add(Me.lblCRMCode, 0, 2)
        Me.tblTechInfo.Controls.Add(Me.lblCRMCodeValue, 1, 2)
        Me.tblTechInfo.Controls.Add(Me.lblItemLocation, 0, 3)
        Me.tblTechInfo.Controls.Add(Me.lblOperatingConditions, 0, 4)
        Me.tblTechInfo.Controls.Add(Me.lblItemLocationValue, 1, 3)
        Me.tblTechInfo.Controls.Add(Me.lblOperatingConditionsValue, 1, 4)
        Me.tblTechInfo.Controls.Add(Me.lblCurveCertification, 0, 31)
        Me.tblTechInfo.Controls.Add(Me.lblCurveCertificationValue, 1, 31)
        Me.tblTechInfo.Controls.Add(Me.lblERP, 0, 30)
        Me.tblTechInfo.Controls.Add(Me.lblERPValue, 1, 30)
        Me.tblTechInfo.Controls.Add(Me.lblSmokeVenting, 0, 29)
        Me.tblTechInfo.Controls.Add(Me.lblSmokeVentingValue, 1, 29)
        Me.tblTechInfo.Controls.Add(Me.lblMotorEnclosure, 0, 28)
        Me.tblTechInfo.Controls.Add(Me.lblMotorEnclosureValue, 1, 28)
        Me.tblTechInfo.Controls.Add(Me.lblMotorWinding, 0, 27)
        Me.tblTechInfo.Controls.Add(Me.lblMotorWindingValue, 1, 27)
        Me.tblTechInfo.Controls.Add(Me.lblStartType, 0, 26)
        Me.tblTechInfo.Controls.Add(Me.lblStartTypeValue, 1, 26)
        Me.tblTechInfo.Controls.Add(Me.lblElectricalSupply, 0, 25)
        Me.tblTechInfo.Controls.Add(Me.lblElectricalSupplyValue, 1, 25)
        Me.tblTechInfo.Controls.Add(Me.lblFLC, 0, 24)
        Me.tblTechInfo.Controls.Add(Me.lblFLCValue, 1, 24)
        Me.tblTechInfo.Controls.Add(Me.lblMaxMotorConsumption, 0, 23)
        Me.tblTechInfo.Controls.Add(Me.lblMaxMotorConsumptionValue, 1, 23)
        Me.tblTechInfo.Controls.Add(Me.lblMotorSelection, 0, 22)
        Me.tblTechInfo.Controls.Add(Me.lblSecondActualConsumption, 0, 20)
        Me.tblTechInfo.Controls.Add(Me.lblSecondSfp, 0, 19)
        Me.tblTechInfo.Controls.Add(Me.lblSecondActDuty, 0, 18)
        Me.tblTechInfo.Controls.Add(Me.lblSecondReqDuty, 0, 17)
        Me.tblTechInfo.Controls.Add(Me.lblSecondActualConsumptionValue, 1, 20)
        Me.tblTechInfo.Controls.Add(Me.lblSecondSfpValue, 1, 19)
        Me.tblTechInfo.Controls.Add(Me.lblSecondActDutyValue, 1, 18)
        Me.tblTechInfo.Controls.Add(Me.lblSecondReqDutyValue, 1, 17)
        Me.tblTechInfo.Controls.Add(Me.lblDutyPoint2Title, 0, 16)
        Me.tblTechInfo.Controls.Add(Me.lblKFactorLoss, 0, 14)
        Me.tblTechInfo.Controls.Add(Me.lblKFactorLossValue, 1, 14)
        Me.tblTechInfo.Controls.Add(Me.lblMotorConsumption, 0, 13)
        Me.tblTechInfo.Controls.Add(Me.lblMotorConsumptionValue, 1, 13)
        Me.tblTechInfo.Controls.Add(Me.lblSFP, 0, 12)
        Me.tblTechInfo.Controls.Add(Me.lblSFPValue, 1, 12)
        Me.tblTechInfo.Controls.Add(Me.lblOutletDynamicPressure, 0, 11)
        Me.tblTechInfo.Controls.Add(Me.lblOutletDynamicPressureValue, 1, 11)
        Me.tblTechInfo.Controls.Add(Me.lblActualDuty, 0, 10)
        Me.tblTechInfo.Controls.Add(Me.lblActualDutyValue, 1, 10)
        Me.tblTechInfo.Controls.Add(Me.lblRequestedDuty, 0, 9)
        Me.tblTechInfo.Controls.Add(Me.lblRequestedDutyValue, 1, 9)
        Me.tblTechInfo.Controls.Add(Me.lblOutletVelocity, 0, 8)
        Me.tblTechInfo.Controls.Add(Me.lblOutletVelocityValue, 1, 8)
        Me.tblTechInfo.Controls.Add(Me.lblDutyPoint1, 0, 6)
        Me.tblTechInfo.Controls.Add(Me.lblFanSpeed, 0, 7)
        Me.tblTechInfo.Controls.Add(Me.lblFanSpeedValue, 1, 7)
        Me.tblTechInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tblTechInfo.Location = New System.Drawing.Point(0, 0)
        Me.tblTechInfo.Name = "tblTechInfo"
        Me.tblTechInfo.RowCount = 32
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblTechInfo.Size = New System.Drawing.Size(350, 704)
        Me.tblTechInfo.TabIndex = 0
        '
        'lblFanSelection
        '
        Me.lblFanSelection.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblFanSelection.Location = New System.Drawing.Point(3, 3)
        Me.lblFanSelection.Name = "lblFanSelection"
        Me.lblFanSelection.Size = New System.Drawing.Size(75, 13)
        Me.lblFanSelection.TabIndex = 0
        Me.lblFanSelection.Text = "Fan Selection"
        '
        'lblFanModel
        '
        Me.lblFanModel.Location = New System.Drawing.Point(3, 25)
        Me.lblFanModel.Name = "lblFanModel"
        Me.lblFanModel.Size = New System.Drawing.Size(49, 13)
        Me.lblFanModel.TabIndex = 1
        Me.lblFanModel.Text = "Fan Model"
        '
        'lblFanModelValue
        '
        Me.lblFanModelValue.Location = New System.Drawing.Point(182, 25)
        Me.lblFanModelValue.Name = "lblFanModelValue"
        Me.lblFanModelValue.Size = New System.Drawing.Size(82, 13)
        Me.lblFanModelValue.TabIndex = 2
        Me.lblFanModelValue.Text = "lblFanModelValue"
        '
        'lblCRMCode
        '
        Me.lblCRMCode.Location = New System.Drawing.Point(3, 47)
        Me.lblCRMCode.Name = "lblCRMCode"
        Me.lblCRMCode.Size = New System.Drawing.Size(50, 13)
        Me.lblCRMCode.TabIndex = 3
        Me.lblCRMCode.Text = "CRM Code"
        '
        'lblCRMCodeValue
        '
        Me.lblCRMCodeValue.Location = New System.Drawing.Point(182, 47)
        Me.lblCRMCodeValue.Name = "lblCRMCodeValue"
        Me.lblCRMCodeValue.Size = New System.Drawing.Size(83, 13)
        Me.lblCRMCodeValue.TabIndex = 4
        Me.lblCRMCodeValue.Text = "lblCRMCodeValue"
        '
        'lblItemLocation
        '
        Me.lblItemLocation.Location = New System.Drawing.Point(3, 69)
        Me.lblItemLocation.Name = "lblItemLocation"
        Me.lblItemLocation.Size = New System.Drawing.Size(75, 13)
        Me.lblItemLocation.TabIndex = 7
        Me.lblItemLocation.Text = "Item Reference"
        '
        'lblOperatingConditions
        '
        Me.lblOperatingConditions.Location = New System.Drawing.Point(3, 91)
        Me.lblOperatingConditions.Name = "lblOperatingConditions"
        Me.lblOperatingConditions.Size = New System.Drawing.Size(87, 13)
        Me.lblOperatingConditions.TabIndex = 5
        Me.lblOperatingConditions.Text = "Air Characteristics"
        '
        'lblItemLocationValue
        '
        Me.lblItemLocationValue.Location = New System.Drawing.Point(182, 69)
        Me.lblItemLocationValue.Name = "lblItemLocationValue"
        Me.lblItemLocationValue.Size = New System.Drawing.Size(98, 13)
        Me.lblItemLocationValue.TabIndex = 8
        Me.lblItemLocationValue.Text = "lblItemLocationValue"
        '
        'lblOperatingConditionsValue
        '
        Me.lblOperatingConditionsValue.Location = New System.Drawing.Point(182, 91)
        Me.lblOperatingConditionsValue.Name = "lblOperatingConditionsValue"
        Me.lblOperatingConditionsValue.Size = New System.Drawing.Size(134, 13)
        Me.lblOperatingConditionsValue.TabIndex = 6
        Me.lblOperatingConditionsValue.Text = "lblOperatingConditionsValue"
        '
        'lblCurveCertification
        '
        Me.lblCurveCertification.Location = New System.Drawing.Point(3, 685)
        Me.lblCurveCertification.Name = "lblCurveCertification"
        Me.lblCurveCertification.Size = New System.Drawing.Size(90, 13)
        Me.lblCurveCertification.TabIndex = 79
        Me.lblCurveCertification.Text = "Curve Certification"
        '
        'lblCurveCertificationValue
        '
        Me.lblCurveCertificationValue.Location = New System.Drawing.Point(182, 685)
        Me.lblCurveCertificationValue.Name = "lblCurveCertificationValue"
        Me.lblCurveCertificationValue.Size = New System.Drawing.Size(123, 13)
        Me.lblCurveCertificationValue.TabIndex = 85
        Me.lblCurveCertificationValue.Text = "lblCurveCertificationValue"
        '
        'lblERP
        '
        Me.lblERP.Location = New System.Drawing.Point(3, 663)
        Me.lblERP.Name = "lblERP"
        Me.lblERP.Size = New System.Drawing.Size(19, 13)
        Me.lblERP.TabIndex = 86
        Me.lblERP.Text = "ERP"
        '
        'lblERPValue
        '
        Me.lblERPValue.Location = New System.Drawing.Point(182, 663)
        Me.lblERPValue.Name = "lblERPValue"
        Me.lblERPValue.Size = New System.Drawing.Size(55, 13)
        Me.lblERPValue.TabIndex = 87
        Me.lblERPValue.Text = "lblERPValue"
        '
        'lblSmokeVenting
        '
        Me.lblSmokeVenting.Location = New System.Drawing.Point(3, 641)
        Me.lblSmokeVenting.Name = "lblSmokeVenting"
        Me.lblSmokeVenting.Size = New System.Drawing.Size(70, 13)
        Me.lblSmokeVenting.TabIndex = 78
        Me.lblSmokeVenting.Text = "Smoke Venting"
        '
        'lblSmokeVentingValue
        '
        Me.lblSmokeVentingValue.Location = New System.Drawing.Point(182, 641)
        Me.lblSmokeVentingValue.Name = "lblSmokeVentingValue"
        Me.lblSmokeVentingValue.Size = New System.Drawing.Size(103, 13)
        Me.lblSmokeVentingValue.TabIndex = 84
        Me.lblSmokeVentingValue.Text = "lblSmokeVentingValue"
        '
        'lblMotorEnclosure
        '
        Me.lblMotorEnclosure.Location = New System.Drawing.Point(3, 619)
        Me.lblMotorEnclosure.Name = "lblMotorEnclosure"
        Me.lblMotorEnclosure.Size = New System.Drawing.Size(77, 13)
        Me.lblMotorEnclosure.TabIndex = 77
        Me.lblMotorEnclosure.Text = "Motor Enclosure"
        '
        'lblMotorEnclosureValue
        '
        Me.lblMotorEnclosureValue.Location = New System.Drawing.Point(182, 619)
        Me.lblMotorEnclosureValue.Name = "lblMotorEnclosureValue"
        Me.lblMotorEnclosureValue.Size = New System.Drawing.Size(110, 13)
        Me.lblMotorEnclosureValue.TabIndex = 83
        Me.lblMotorEnclosureValue.Text = "lblMotorEnclosureValue"
        '
        'lblMotorWinding
        '
        Me.lblMotorWinding.Location = New System.Drawing.Point(3, 597)
        Me.lblMotorWinding.Name = "lblMotorWinding"
        Me.lblMotorWinding.Size = New System.Drawing.Size(69, 13)
        Me.lblMotorWinding.TabIndex = 76
        Me.lblMotorWinding.Text = "Motor Winding"
        '
        'lblMotorWindingValue
        '
        Me.lblMotorWindingValue.Location = New System.Drawing.Point(182, 597)
        Me.lblMotorWindingValue.Name = "lblMotorWindingValue"
        Me.lblMotorWindingValue.Size = New System.Drawing.Size(102, 13)
        Me.lblMotorWindingValue.TabIndex = 82
        Me.lblMotorWindingValue.Text = "lblMotorWindingValue"
        '
        'lblStartType
        '
        Me.lblStartType.Location = New System.Drawing.Point(3, 575)
        Me.lblStartType.Name = "lblStartType"
        Me.lblStartType.Size = New System.Drawing.Size(51, 13)
        Me.lblStartType.TabIndex = 75
        Me.lblStartType.Text = "Start Type"
        '
        'lblStartTypeValue
        '
        Me.lblStartTypeValue.Location = New System.Drawing.Point(182, 575)
        Me.lblStartTypeValue.Name = "lblStartTypeValue"
        Me.lblStartTypeValue.Size = New System.Drawing.Size(84, 13)
        Me.lblStartTypeValue.TabIndex = 81
        Me.lblStartTypeValue.Text = "lblStartTypeValue"
        '
        'lblElectricalSupply
        '
        Me.lblElectricalSupply.Location = New System.Drawing.Point(3, 553)
        Me.lblElectricalSupply.Name = "lblElectricalSupply"
        Me.lblElectricalSupply.Size = New System.Drawing.Size(77, 13)
        Me.lblElectricalSupply.TabIndex = 74
        Me.lblElectricalSupply.Text = "Electrical Supply"
        '
        'lblElectricalSupplyValue
        '
        Me.lblElectricalSupplyValue.Location = New System.Drawing.Point(182, 553)
        Me.lblElectricalSupplyValue.Name = "lblElectricalSupplyValue"
        Me.lblElectricalSupplyValue.Size = New System.Drawing.Size(110, 13)
        Me.lblElectricalSupplyValue.TabIndex = 80
        Me.lblElectricalSupplyValue.Text = "lblElectricalSupplyValue"
        '
        'lblFLC
        '
        Me.lblFLC.Location = New System.Drawing.Point(3, 531)
        Me.lblFLC.Name = "lblFLC"
        Me.lblFLC.Size = New System.Drawing.Size(77, 13)
        Me.lblFLC.TabIndex = 34
        Me.lblFLC.Text = "Nominal Current"
        '
        'lblFLCValue
        '
        Me.lblFLCValue.Location = New System.Drawing.Point(182, 531)
        Me.lblFLCValue.Name = "lblFLCValue"
        Me.lblFLCValue.Size = New System.Drawing.Size(54, 13)
        Me.lblFLCValue.TabIndex = 35
        Me.lblFLCValue.Text = "lblFLCValue"
        '
        'lblMaxMotorConsumption
        '
        Me.lblMaxMotorConsumption.Location = New System.Drawing.Point(3, 509)
        Me.lblMaxMotorConsumption.Name = "lblMaxMotorConsumption"
        Me.lblMaxMotorConsumption.Size = New System.Drawing.Size(70, 13)
        Me.lblMaxMotorConsumption.TabIndex = 30
        Me.lblMaxMotorConsumption.Text = "Nominal Power"
        '
        'lblMaxMotorConsumptionValue
        '
        Me.lblMaxMotorConsumptionValue.Location = New System.Drawing.Point(182, 509)
        Me.lblMaxMotorConsumptionValue.Name = "lblMaxMotorConsumptionValue"
        Me.lblMaxMotorConsumptionValue.Size = New System.Drawing.Size(146, 13)
        Me.lblMaxMotorConsumptionValue.TabIndex = 31
        Me.lblMaxMotorConsumptionValue.Text = "lblMaxMotorConsumptionValue"
        '
        'lblMotorSelection
        '
        Me.lblMotorSelection.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblMotorSelection.Location = New System.Drawing.Point(3, 487)
        Me.lblMotorSelection.Name = "lblMotorSelection"
        Me.lblMotorSelection.Size = New System.Drawing.Size(89, 13)
        Me.lblMotorSelection.TabIndex = 29
        Me.lblMotorSelection.Text = "Motor Selection"
        '
        'lblSecondActualConsumption
        '
        Me.lblSecondActualConsumption.Location = New System.Drawing.Point(3, 443)
        Me.lblSecondActualConsumption.Name = "lblSecondActualConsumption"
        Me.lblSecondActualConsumption.Size = New System.Drawing.Size(95, 13)
        Me.lblSecondActualConsumption.TabIndex = 97
        Me.lblSecondActualConsumption.Text = "Actual Consumption"
        '
        'lblSecondSfp
        '
        Me.lblSecondSfp.Location = New System.Drawing.Point(3, 421)
        Me.lblSecondSfp.Name = "lblSecondSfp"
        Me.lblSecondSfp.Size = New System.Drawing.Size(90, 13)
        Me.lblSecondSfp.TabIndex = 95
        Me.lblSecondSfp.Text = "Specific Fan Power"
        '
        'lblSecondActDuty
        '
        Me.lblSecondActDuty.Location = New System.Drawing.Point(3, 399)
        Me.lblSecondActDuty.Name = "lblSecondActDuty"
        Me.lblSecondActDuty.Size = New System.Drawing.Size(56, 13)
        Me.lblSecondActDuty.TabIndex = 93
        Me.lblSecondActDuty.Text = "Actual Duty"
        '
        'lblSecondReqDuty
        '
        Me.lblSecondReqDuty.Location = New System.Drawing.Point(3, 377)
        Me.lblSecondReqDuty.Name = "lblSecondReqDuty"
        Me.lblSecondReqDuty.Size = New System.Drawing.Size(78, 13)
        Me.lblSecondReqDuty.TabIndex = 91
        Me.lblSecondReqDuty.Text = "Requested Duty"
        '
        'lblSecondActualConsumptionValue
        '
        Me.lblSecondActualConsumptionValue.Location = New System.Drawing.Point(182, 443)
        Me.lblSecondActualConsumptionValue.Name = "lblSecondActualConsumptionValue"
        Me.lblSecondActualConsumptionValue.Size = New System.Drawing.Size(163, 13)
        Me.lblSecondActualConsumptionValue.TabIndex = 98
        Me.lblSecondActualConsumptionValue.Text = "lblSecondActualConsumptionValue"
        '
        'lblSecondSfpValue
        '
        Me.lblSecondSfpValue.Location = New System.Drawing.Point(182, 421)
        Me.lblSecondSfpValue.Name = "lblSecondSfpValue"
        Me.lblSecondSfpValue.Size = New System.Drawing.Size(87, 13)
        Me.lblSecondSfpValue.TabIndex = 96
        Me.lblSecondSfpValue.Text = "lblSecondSfpValue"
        '
        'lblSecondActDutyValue
        '
        Me.lblSecondActDutyValue.Location = New System.Drawing.Point(182, 399)
        Me.lblSecondActDutyValue.Name = "lblSecondActDutyValue"
        Me.lblSecondActDutyValue.Size = New System.Drawing.Size(110, 13)
        Me.lblSecondActDutyValue.TabIndex = 94
        Me.lblSecondActDutyValue.Text = "lblSecondActDutyValue"
        '
        'lblSecondReqDutyValue
        '
        Me.lblSecondReqDutyValue.Location = New System.Drawing.Point(182, 377)
        Me.lblSecondReqDutyValue.Name = "lblSecondReqDutyValue"
        Me.lblSecondReqDutyValue.Size = New System.Drawing.Size(113, 13)
        Me.lblSecondReqDutyValue.TabIndex = 92
        Me.lblSecondReqDutyValue.Text = "lblSecondReqDutyValue"
        '
        'lblDutyPoint2Title
        '
        Me.lblDutyPoint2Title.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDutyPoint2Title.Location = New System.Drawing.Point(3, 355)
        Me.lblDutyPoint2Title.Name = "lblDutyPoint2Title"
        Me.lblDutyPoint2Title.Size = New System.Drawing.Size(52, 13)
        Me.lblDutyPoint2Title.TabIndex = 90
        Me.lblDutyPoint2Title.Text = "Min Point"
        '
        'lblKFactorLoss
        '
        Me.lblKFactorLoss.Location = New System.Drawing.Point(3, 311)
        Me.lblKFactorLoss.Name = "lblKFactorLoss"
        Me.lblKFactorLoss.Size = New System.Drawing.Size(118, 13)
        Me.lblKFactorLoss.TabIndex = 88
        Me.lblKFactorLoss.Text = "Accessory Pressure Loss"
        '
        'lblKFactorLossValue
        '
        Me.lblKFactorLossValue.Location = New System.Drawing.Point(182, 311)
        Me.lblKFactorLossValue.Name = "lblKFactorLossValue"
        Me.lblKFactorLossValue.Size = New System.Drawing.Size(94, 13)
        Me.lblKFactorLossValue.TabIndex = 89
        Me.lblKFactorLossValue.Text = "lblKFactorLossValue"
        '
        'lblMotorConsumption
        '
        Me.lblMotorConsumption.Location = New System.Drawing.Point(3, 289)
        Me.lblMotorConsumption.Name = "lblMotorConsumption"
        Me.lblMotorConsumption.Size = New System.Drawing.Size(95, 13)
        Me.lblMotorConsumption.TabIndex = 32
        Me.lblMotorConsumption.Text = "Actual Consumption"
        '
        'lblMotorConsumptionValue
        '
        Me.lblMotorConsumptionValue.Location = New System.Drawing.Point(182, 289)
        Me.lblMotorConsumptionValue.Name = "lblMotorConsumptionValue"
        Me.lblMotorConsumptionValue.Size = New System.Drawing.Size(126, 13)
        Me.lblMotorConsumptionValue.TabIndex = 33
        Me.lblMotorConsumptionValue.Text = "lblMotorConsumptionValue"
        '
        'lblSFP
        '
        Me.lblSFP.Location = New System.Drawing.Point(3, 267)
        Me.lblSFP.Name = "lblSFP"
        Me.lblSFP.Size = New System.Drawing.Size(90, 13)
        Me.lblSFP.TabIndex = 10
        Me.lblSFP.Text = "Specific Fan Power"
        '
        'lblSFPValue
        '
        Me.lblSFPValue.Location = New System.Drawing.Point(182, 267)
        Me.lblSFPValue.Name = "lblSFPValue"
        Me.lblSFPValue.Size = New System.Drawing.Size(54, 13)
        Me.lblSFPValue.TabIndex = 20
        Me.lblSFPValue.Text = "lblSFPValue"
        '
        'lblOutletDynamicPressure
        '
        Me.lblOutletDynamicPressure.Location = New System.Drawing.Point(3, 245)
        Me.lblOutletDynamicPressure.Name = "lblOutletDynamicPressure"
        Me.lblOutletDynamicPressure.Size = New System.Drawing.Size(118, 13)
        Me.lblOutletDynamicPressure.TabIndex = 13
        Me.lblOutletDynamicPressure.Text = "Outlet Dynamic Pressure"
        '
        'lblOutletDynamicPressureValue
        '
        Me.lblOutletDynamicPressureValue.Location = New System.Drawing.Point(182, 245)
        Me.lblOutletDynamicPressureValue.Name = "lblOutletDynamicPressureValue"
        Me.lblOutletDynamicPressureValue.Size = New System.Drawing.Size(148, 13)
        Me.lblOutletDynamicPressureValue.TabIndex = 23
        Me.lblOutletDynamicPressureValue.Text = "lblOutletDynamicPressureValue"
        '
        'lblActualDuty
        '
        Me.lblActualDuty.Location = New System.Drawing.Point(3, 223)
        Me.lblActualDuty.Name = "lblActualDuty"
        Me.lblActualDuty.Size = New System.Drawing.Size(56, 13)
        Me.lblActualDuty.TabIndex = 12
        Me.lblActualDuty.Text = "Actual Duty"
        '
        'lblActualDutyValue
        '
        Me.lblActualDutyValue.Location = New System.Drawing.Point(182, 223)
        Me.lblActualDutyValue.Name = "lblActualDutyValue"
        Me.lblActualDutyValue.Size = New System.Drawing.Size(89, 13)
        Me.lblActualDutyValue.TabIndex = 22
        Me.lblActualDutyValue.Text = "lblActualDutyValue"
        '
        'lblRequestedDuty
        '
        Me.lblRequestedDuty.Location = New System.Drawing.Point(3, 201)
        Me.lblRequestedDuty.Name = "lblRequestedDuty"
        Me.lblRequestedDuty.Size = New System.Drawing.Size(78, 13)
        Me.lblRequestedDuty.TabIndex = 72
        Me.lblRequestedDuty.Text = "Requested Duty"
        '
        'lblRequestedDutyValue
        '
        Me.lblRequestedDutyValue.Location = New System.Drawing.Point(182, 201)
        Me.lblRequestedDutyValue.Name = "lblRequestedDutyValue"
        Me.lblRequestedDutyValue.Size = New System.Drawing.Size(111, 13)
        Me.lblRequestedDutyValue.TabIndex = 73
        Me.lblRequestedDutyValue.Text = "lblRequestedDutyValue"
        '
        'lblOutletVelocity
        '
        Me.lblOutletVelocity.Location = New System.Drawing.Point(3, 179)
        Me.lblOutletVelocity.Name = "lblOutletVelocity"
        Me.lblOutletVelocity.Size = New System.Drawing.Size(37, 13)
        Me.lblOutletVelocity.TabIndex = 69
        Me.lblOutletVelocity.Text = "Velocity"
        '
        'lblOutletVelocityValue
        '
        Me.lblOutletVelocityValue.Location = New System.Drawing.Point(182, 179)
        Me.lblOutletVelocityValue.Name = "lblOutletVelocityValue"
        Me.lblOutletVelocityValue.Size = New System.Drawing.Size(103, 13)
        Me.lblOutletVelocityValue.TabIndex = 70
        Me.lblOutletVelocityValue.Text = "lblOutletVelocityValue"
        '
        'lblDutyPoint1
        '
        Me.lblDutyPoint1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDutyPoint1.Location = New System.Drawing.Point(3, 135)
        Me.lblDutyPoint1.Name = "lblDutyPoint1"
        Me.lblDutyPoint1.Size = New System.Drawing.Size(56, 13)
        Me.lblDutyPoint1.TabIndex = 90
        Me.lblDutyPoint1.Text = "Max Point"
        Me.lblDutyPoint1.Visible = False
        '
        'lblFanSpeed
        '
        Me.lblFanSpeed.Location = New System.Drawing.Point(3, 157)
        Me.lblFanSpeed.Name = "lblFanSpeed"
        Me.lblFanSpeed.Size = New System.Drawing.Size(51, 13)
        Me.lblFanSpeed.TabIndex = 14
        Me.lblFanSpeed.Text = "Fan Speed"
        '
        'lblFanSpeedValue
        '
        Me.lblFanSpeedValue.Location = New System.Drawing.Point(182, 157)
        Me.lblFanSpeedValue.Name = "lblFanSpeedValue"
        Me.lblFanSpeedValue.Size = New System.Drawing.Size(84, 13)
        Me.lblFanSpeedValue.TabIndex = 24
        Me.lblFanSpeedValue.Text = "lblFanSpeedValue"
        '
        'grpPerformanceChart
        '
        Me.grpPerformanceChart.Controls.Add(Me.cmbChartScale)
        Me.grpPerformanceChart.Controls.Add(Me.cmbChartType)
        Me.grpPerformanceChart.Controls.Add(Me.chtPerformance)
        Me.grpPerformanceChart.Location = New System.Drawing.Point(379, 4)
        Me.grpPerformanceChart.Name = "grpPerformanceChart"
        Me.grpPerformanceChart.Size = New System.Drawing.Size(635, 673)
        Me.grpPerformanceChart.TabIndex = 4
        Me.grpPerformanceChart.Text = "Performance Chart"
        '
        'cmbChartScale
        '
        Me.cmbChartScale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbChartScale.EditValue = "Linear"
        Me.cmbChartScale.Location = New System.Drawing.Point(542, 0)
        Me.cmbChartScale.MenuManager = Me.BarManager1
        Me.cmbChartScale.Name = "cmbChartScale"
        Me.cmbChartScale.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbChartScale.Properties.Items.AddRange(New Object() {"Linear", "Logarithmic"})
        Me.cmbChartScale.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmbChartScale.Size = New System.Drawing.Size(91, 20)
        Me.cmbChartScale.TabIndex = 45
        Me.cmbChartScale.Visible = False
        '
        'cmbChartType
        '
        Me.cmbChartType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbChartType.EditValue = "Seperate Charts"
        Me.cmbChartType.Location = New System.Drawing.Point(386, 0)
        Me.cmbChartType.MenuManager = Me.BarManager1
        Me.cmbChartType.Name = "cmbChartType"
        Me.cmbChartType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbChartType.Properties.Items.AddRange(New Object() {"Seperate Charts", "Combined Chart", "Multi Speed Chart"})
        Me.cmbChartType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmbChartType.Size = New System.Drawing.Size(150, 20)
        Me.cmbChartType.TabIndex = 44
        Me.cmbChartType.Visible = False
        '
        'chtPerformance
        '
        Me.chtPerformance.BackColor = System.Drawing.Color.Black
        Me.chtPerformance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chtPerformance.IsEnableHPan = False
        Me.chtPerformance.IsEnableHZoom = False
        Me.chtPerformance.IsEnableVPan = False
        Me.chtPerformance.IsEnableVZoom = False
        Me.chtPerformance.IsEnableWheelZoom = False
        Me.chtPerformance.Location = New System.Drawing.Point(2, 22)
        Me.chtPerformance.Name = "chtPerformance"
        Me.chtPerformance.ScrollGrace = 0R
        Me.chtPerformance.ScrollMaxX = 0R
        Me.chtPerformance.ScrollMaxY = 0R
        Me.chtPerformance.ScrollMaxY2 = 0R
        Me.chtPerformance.ScrollMinX = 0R
        Me.chtPerformance.ScrollMinY = 0R
        Me.chtPerformance.ScrollMinY2 = 0R
        Me.chtPerformance.Size = New System.Drawing.Size(631, 649)
        Me.chtPerformance.TabIndex = 0
        '
        'grpSoundInfo
        '
        Me.grpSoundInfo.Controls.Add(Me.tblSoundInfo)
        Me.grpSoundInfo.Location = New System.Drawing.Point(4, 581)
        Me.grpSoundInfo.Name = "grpSoundInfo"
        Me.grpSoundInfo.Size = New System.Drawing.Size(371, 96)
        Me.grpSoundInfo.TabIndex = 5
        Me.grpSoundInfo.Text = "Sound Information"
        '
        'tblSoundInfo
        '
        Me.tblSoundInfo.ColumnCount = 11
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tblSoundInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tblSoundInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblSoundInfo.Location = New System.Drawing.Point(2, 22)
        Me.tblSoundInfo.Name = "tblSoundInfo"
        Me.tblSoundInfo.RowCount = 1
        Me.tblSoundInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.tblSoundInfo.Size = New System.Drawing.Size(367, 72)
        Me.tblSoundInfo.TabIndex = 0
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.laySoundInfo})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.OptionsItemText.TextToControlDistance = 2
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1018, 681)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.grpTechInfo
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(375, 0)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(375, 24)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(375, 577)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.grpPerformanceChart
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(375, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(639, 677)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'laySoundInfo
        '
        Me.laySoundInfo.Control = Me.grpSoundInfo
        Me.laySoundInfo.CustomizationFormText = "LayoutControlItem3"
        Me.laySoundInfo.Location = New System.Drawing.Point(0, 577)
        Me.laySoundInfo.MaxSize = New System.Drawing.Size(0, 100)
        Me.laySoundInfo.MinSize = New System.Drawing.Size(104, 100)
        Me.laySoundInfo.Name = "laySoundInfo"
        Me.laySoundInfo.Size = New System.Drawing.Size(375, 100)
        Me.laySoundInfo.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.laySoundInfo.Text = "laySoundInfo"
        Me.laySoundInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.laySoundInfo.TextToControlDistance = 0
        Me.laySoundInfo.TextVisible = False
        '
        'tpSpecification
        '
        Me.tpSpecification.Controls.Add(Me.webSpecification)
        Me.tpSpecification.Name = "tpSpecification"
        Me.tpSpecification.Size = New System.Drawing.Size(1018, 681)
        Me.tpSpecification.Text = "Specification"
        '
        'webSpecification
        '
        Me.webSpecification.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webSpecification.Location = New System.Drawing.Point(0, 0)
        Me.webSpecification.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webSpecification.Name = "webSpecification"
        Me.webSpecification.Size = New System.Drawing.Size(1018, 681)
        Me.webSpecification.TabIndex = 0
        '
        'tpDrawing
        '
        Me.tpDrawing.Controls.Add(Me.imgDrawing)
        Me.tpDrawing.Controls.Add(Me.lstDimensions)
        Me.tpDrawing.Name = "tpDrawing"
        Me.tpDrawing.Size = New System.Drawing.Size(1018, 681)
        Me.tpDrawing.Text = "Drawing"
        '
        'imgDrawing
        '
        Me.imgDrawing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgDrawing.Location = New System.Drawing.Point(0, 0)
        Me.imgDrawing.Name = "imgDrawing"
        Me.imgDrawing.Size = New System.Drawing.Size(1018, 610)
        Me.imgDrawing.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDrawing.TabIndex = 0
        Me.imgDrawing.TabStop = False
        '
        'lstDimensions
        '
        Me.lstDimensions.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lstDimensions.Location = New System.Drawing.Point(0, 610)
        Me.lstDimensions.Name = "lstDimensions"
        Me.lstDimensions.Size = New System.Drawing.Size(1018, 71)
        Me.lstDimensions.TabIndex = 1
        Me.lstDimensions.UseCompatibleStateImageBehavior = False
        Me.lstDimensions.View = System.Windows.Forms.View.Details
        '
        'frmTechnical
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1044, 718)
        Me.Controls.Add(Me.tcTechScreen)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "frmTechnical"
        Me.Text = "frmTechnical"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popCopyToClipboard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcTechScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcTechScreen.ResumeLayout(False)
        Me.tpTechInfo.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.grpTechInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTechInfo.ResumeLayout(False)
        Me.XtraScrollableControl1.ResumeLayout(False)
        Me.XtraScrollableControl1.PerformLayout()
        Me.tblTechInfo.ResumeLayout(False)
        Me.tblTechInfo.PerformLayout()
        CType(Me.grpPerformanceChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPerformanceChart.ResumeLayout(False)
        CType(Me.cmbChartScale.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbChartType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpSoundInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSoundInfo.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.laySoundInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpSpecification.ResumeLayout(False)
        Me.tpDrawing.ResumeLayout(False)
        CType(Me.imgDrawing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
