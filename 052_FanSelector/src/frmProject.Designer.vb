<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProject
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProject))
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.btnClearSelected = New DevExpress.XtraBars.BarButtonItem()
        Me.btnClearAll = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.btnClose = New DevExpress.XtraBars.BarButtonItem()
        Me.btnOpen = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSave = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPDF = New DevExpress.XtraBars.BarButtonItem()
        Me.btnViewTechnical = New DevExpress.XtraBars.BarButtonItem()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.btnPrintTest = New DevExpress.XtraBars.BarButtonItem()
        Me.tlProject = New DevExpress.XtraTreeList.TreeList()
        Me.colDescription = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colCRMCode = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colSpeed = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colReference = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colQuantity = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.spnQuantity = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.colPrice = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTotalPrice = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colPower = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colHoursDay = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colDaysYear = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colHoursYear = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colAnnualEnergy = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colAnnualEnergyCost = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.dlgXMLOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgXMLSave = New System.Windows.Forms.SaveFileDialog()
        Me.lblCustomerContact = New DevExpress.XtraEditors.LabelControl()
        Me.lblDate = New DevExpress.XtraEditors.LabelControl()
        Me.lblDesigner = New DevExpress.XtraEditors.LabelControl()
        Me.txtCustomer = New DevExpress.XtraEditors.TextEdit()
        Me.txtDate = New DevExpress.XtraEditors.DateEdit()
        Me.lblProjectName = New DevExpress.XtraEditors.LabelControl()
        Me.txtProjectName = New DevExpress.XtraEditors.TextEdit()
        Me.txtDesigner = New DevExpress.XtraEditors.TextEdit()
        Me.grpProjectAndCustomerInformation = New DevExpress.XtraEditors.GroupControl()
        Me.txtQuoteNumber = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtElteDorContact = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.CustomPanel4 = New CustomPanel.CustomPanel()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tlProject, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProjectName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDesigner.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpProjectAndCustomerInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProjectAndCustomerInformation.SuspendLayout()
        CType(Me.txtQuoteNumber.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtElteDorContact.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowMoveBarOnToolbar = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.AllowShowToolbarsPopup = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1, Me.Bar2})
        Me.BarManager1.Controller = Me.BarAndDockingController1
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnClose, Me.btnOpen, Me.btnSave, Me.btnViewTechnical, Me.btnPrint, Me.btnClearSelected, Me.btnClearAll, Me.BarButtonItem1, Me.btnPrintTest, Me.btnPDF})
        Me.BarManager1.MaxItemId = 11
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnClearSelected), New DevExpress.XtraBars.LinkPersistInfo(Me.btnClearAll, True)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DisableClose = True
        Me.Bar1.OptionsBar.DisableCustomization = True
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Tools"
        '
        'btnClearSelected
        '
        Me.btnClearSelected.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.btnClearSelected.Caption = "Clear selected"
        Me.btnClearSelected.Glyph = CType(resources.GetObject("btnClearSelected.Glyph"), System.Drawing.Image)
        Me.btnClearSelected.Id = 6
        Me.btnClearSelected.Name = "btnClearSelected"
        Me.btnClearSelected.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnClearAll
        '
        Me.btnClearAll.Caption = "Clear all"
        Me.btnClearAll.Glyph = CType(resources.GetObject("btnClearAll.Glyph"), System.Drawing.Image)
        Me.btnClearAll.Id = 7
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'Bar2
        '
        Me.Bar2.BarItemVertIndent = 0
        Me.Bar2.BarName = "Main menu"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarButtonItem1, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnClose), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOpen), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSave), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPrint, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPDF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnViewTechnical, True)})
        Me.Bar2.OptionsBar.AllowQuickCustomization = False
        Me.Bar2.OptionsBar.DisableClose = True
        Me.Bar2.OptionsBar.DisableCustomization = True
        Me.Bar2.OptionsBar.DrawDragBorder = False
        Me.Bar2.OptionsBar.MultiLine = True
        Me.Bar2.OptionsBar.UseWholeRow = True
        Me.Bar2.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        Me.Bar2.Text = "Main menu"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Back"
        Me.BarButtonItem1.Glyph = My.Resources.Resources.arrow_180_small
        Me.BarButtonItem1.Id = 8
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'btnClose
        '
        Me.btnClose.Caption = "Close"
        Me.btnClose.Glyph = CType(resources.GetObject("btnClose.Glyph"), System.Drawing.Image)
        Me.btnClose.Id = 0
        Me.btnClose.Name = "btnClose"
        Me.btnClose.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnOpen
        '
        Me.btnOpen.Caption = "Open"
        Me.btnOpen.Glyph = CType(resources.GetObject("btnOpen.Glyph"), System.Drawing.Image)
        Me.btnOpen.Id = 1
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnSave
        '
        Me.btnSave.Caption = "Save"
        Me.btnSave.Glyph = CType(resources.GetObject("btnSave.Glyph"), System.Drawing.Image)
        Me.btnSave.Id = 2
        Me.btnSave.Name = "btnSave"
        Me.btnSave.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnPrint
        '
        Me.btnPrint.Caption = "Print Preview"
        Me.btnPrint.Glyph = CType(resources.GetObject("btnPrint.Glyph"), System.Drawing.Image)
        Me.btnPrint.Id = 5
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnPDF
        '
        Me.btnPDF.Caption = "Create PDF"
        Me.btnPDF.Glyph = My.Resources.Resources.document_pdf
        Me.btnPDF.Id = 10
        Me.btnPDF.Name = "btnPDF"
        Me.btnPDF.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnViewTechnical
        '
        Me.btnViewTechnical.Caption = "View Technical Information"
        Me.btnViewTechnical.Glyph = CType(resources.GetObject("btnViewTechnical.Glyph"), System.Drawing.Image)
        Me.btnViewTechnical.Id = 4
        Me.btnViewTechnical.Name = "btnViewTechnical"
        Me.btnViewTechnical.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.CausesValidation = False
        Me.StandaloneBarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.StandaloneBarDockControl1.Location = New System.Drawing.Point(0, 1)
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        Me.StandaloneBarDockControl1.Size = New System.Drawing.Size(1253, 25)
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
        Me.barDockControlTop.Size = New System.Drawing.Size(1253, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 599)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1253, 31)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 599)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1253, 0)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 599)
        '
        'btnPrintTest
        '
        Me.btnPrintTest.Caption = "Print test"
        Me.btnPrintTest.Id = 9
        Me.btnPrintTest.Name = "btnPrintTest"
        '
        'tlProject
        '
        Me.tlProject.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tlProject.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colDescription, Me.colCRMCode, Me.colSpeed, Me.colReference, Me.colQuantity, Me.colPrice, Me.colTotalPrice, Me.colID, Me.colPower, Me.colHoursDay, Me.colDaysYear, Me.colHoursYear, Me.colAnnualEnergy, Me.colAnnualEnergyCost})
        Me.tlProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlProject.Location = New System.Drawing.Point(0, 143)
        Me.tlProject.LookAndFeel.SkinName = "McSkin"
        Me.tlProject.Name = "tlProject"
        Me.tlProject.OptionsView.ShowSummaryFooter = True
        Me.tlProject.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.spnQuantity})
        Me.tlProject.Size = New System.Drawing.Size(1253, 456)
        Me.tlProject.TabIndex = 25
        '
        'colDescription
        '
        Me.colDescription.Caption = "Model"
        Me.colDescription.FieldName = "Description"
        Me.colDescription.Name = "colDescription"
        Me.colDescription.OptionsColumn.AllowEdit = False
        Me.colDescription.OptionsColumn.AllowFocus = False
        Me.colDescription.Visible = True
        Me.colDescription.VisibleIndex = 2
        Me.colDescription.Width = 227
        '
        'colCRMCode
        '
        Me.colCRMCode.Caption = "CRM Code"
        Me.colCRMCode.FieldName = "CRMCode"
        Me.colCRMCode.Name = "colCRMCode"
        Me.colCRMCode.OptionsColumn.AllowEdit = False
        Me.colCRMCode.OptionsColumn.AllowFocus = False
        Me.colCRMCode.Visible = True
        Me.colCRMCode.VisibleIndex = 3
        Me.colCRMCode.Width = 117
        '
        'colSpeed
        '
        Me.colSpeed.Caption = "Speed"
        Me.colSpeed.FieldName = "Speed"
        Me.colSpeed.Name = "colSpeed"
        Me.colSpeed.OptionsColumn.AllowEdit = False
        Me.colSpeed.OptionsColumn.AllowFocus = False
        Me.colSpeed.Visible = True
        Me.colSpeed.VisibleIndex = 4
        Me.colSpeed.Width = 80
        '
        'colReference
        '
        Me.colReference.Caption = "Reference"
        Me.colReference.FieldName = "Reference"
        Me.colReference.Name = "colReference"
        Me.colReference.Visible = True
        Me.colReference.VisibleIndex = 0
        Me.colReference.Width = 84
        '
        'colQuantity
        '
        Me.colQuantity.AppearanceCell.Options.UseTextOptions = True
        Me.colQuantity.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colQuantity.AppearanceHeader.Options.UseTextOptions = True
        Me.colQuantity.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.colQuantity.Caption = "Qty"
        Me.colQuantity.ColumnEdit = Me.spnQuantity
        Me.colQuantity.FieldName = "Quantity"
        Me.colQuantity.Name = "colQuantity"
        Me.colQuantity.Visible = True
        Me.colQuantity.VisibleIndex = 1
        Me.colQuantity.Width = 52
        '
        'spnQuantity
        '
        Me.spnQuantity.Appearance.Options.UseTextOptions = True
        Me.spnQuantity.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.spnQuantity.AutoHeight = False
        Me.spnQuantity.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spnQuantity.IsFloatValue = False
        Me.spnQuantity.Mask.EditMask = "N00"
        Me.spnQuantity.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spnQuantity.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnQuantity.Name = "spnQuantity"
        '
        'colPrice
        '
        Me.colPrice.AllNodesSummary = True
        Me.colPrice.AppearanceCell.Options.UseTextOptions = True
        Me.colPrice.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.colPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colPrice.Caption = "Price"
        Me.colPrice.FieldName = "Price"
        Me.colPrice.Format.FormatString = "N2"
        Me.colPrice.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colPrice.Name = "colPrice"
        Me.colPrice.OptionsColumn.AllowEdit = False
        Me.colPrice.OptionsColumn.AllowFocus = False
        Me.colPrice.SummaryFooter = DevExpress.XtraTreeList.SummaryItemType.Sum
        Me.colPrice.SummaryFooterStrFormat = "{0:N2}"
        Me.colPrice.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.Decimal
        Me.colPrice.Visible = True
        Me.colPrice.VisibleIndex = 5
        Me.colPrice.Width = 99
        '
        'colTotalPrice
        '
        Me.colTotalPrice.AllNodesSummary = True
        Me.colTotalPrice.AppearanceCell.Options.UseTextOptions = True
        Me.colTotalPrice.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colTotalPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.colTotalPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colTotalPrice.Caption = "Total Price"
        Me.colTotalPrice.FieldName = "Total Price"
        Me.colTotalPrice.Format.FormatString = "N2"
        Me.colTotalPrice.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colTotalPrice.Name = "colTotalPrice"
        Me.colTotalPrice.OptionsColumn.AllowEdit = False
        Me.colTotalPrice.OptionsColumn.AllowFocus = False
        Me.colTotalPrice.SummaryFooter = DevExpress.XtraTreeList.SummaryItemType.Sum
        Me.colTotalPrice.SummaryFooterStrFormat = "{0:N2}"
        Me.colTotalPrice.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.Decimal
        Me.colTotalPrice.Visible = True
        Me.colTotalPrice.VisibleIndex = 6
        Me.colTotalPrice.Width = 94
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.FieldName = "ID"
        Me.colID.Name = "colID"
        '
        'colPower
        '
        Me.colPower.Caption = "Input Power"
        Me.colPower.FieldName = "Power"
        Me.colPower.Name = "colPower"
        Me.colPower.OptionsColumn.AllowEdit = False
        Me.colPower.OptionsColumn.AllowFocus = False
        Me.colPower.SummaryFooter = DevExpress.XtraTreeList.SummaryItemType.Custom
        Me.colPower.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.Decimal
        Me.colPower.Visible = True
        Me.colPower.VisibleIndex = 7
        '
        'colHoursDay
        '
        Me.colHoursDay.Caption = "Hours / Day"
        Me.colHoursDay.FieldName = "HoursDay"
        Me.colHoursDay.Name = "colHoursDay"
        Me.colHoursDay.OptionsColumn.AllowEdit = False
        Me.colHoursDay.OptionsColumn.AllowFocus = False
        Me.colHoursDay.Visible = True
        Me.colHoursDay.VisibleIndex = 8
        '
        'colDaysYear
        '
        Me.colDaysYear.Caption = "Days / Year"
        Me.colDaysYear.FieldName = "DaysYear"
        Me.colDaysYear.Name = "colDaysYear"
        Me.colDaysYear.OptionsColumn.AllowEdit = False
        Me.colDaysYear.OptionsColumn.AllowFocus = False
        Me.colDaysYear.Visible = True
        Me.colDaysYear.VisibleIndex = 9
        '
        'colHoursYear
        '
        Me.colHoursYear.Caption = "Hours / Year"
        Me.colHoursYear.FieldName = "HoursYear"
        Me.colHoursYear.Name = "colHoursYear"
        Me.colHoursYear.Visible = True
        Me.colHoursYear.VisibleIndex = 10
        '
        'colAnnualEnergy
        '
        Me.colAnnualEnergy.Caption = "Annual Energy"
        Me.colAnnualEnergy.FieldName = "AnnualEnergy"
        Me.colAnnualEnergy.Name = "colAnnualEnergy"
        Me.colAnnualEnergy.OptionsColumn.AllowEdit = False
        Me.colAnnualEnergy.OptionsColumn.AllowFocus = False
        Me.colAnnualEnergy.Visible = True
        Me.colAnnualEnergy.VisibleIndex = 11
        '
        'colAnnualEnergyCost
        '
        Me.colAnnualEnergyCost.Caption = "Annual Energy Cost"
        Me.colAnnualEnergyCost.FieldName = "AnnualEnergyCost"
        Me.colAnnualEnergyCost.Name = "colAnnualEnergyCost"
        Me.colAnnualEnergyCost.OptionsColumn.AllowEdit = False
        Me.colAnnualEnergyCost.OptionsColumn.AllowFocus = False
        Me.colAnnualEnergyCost.Visible = True
        Me.colAnnualEnergyCost.VisibleIndex = 12
        '
        'dlgXMLOpen
        '
        Me.dlgXMLOpen.FileName = "OpenFileDialog1"
        '
        'lblCustomerContact
        '
        Me.lblCustomerContact.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerContact.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustomerContact.Location = New System.Drawing.Point(13, 85)
        Me.lblCustomerContact.Name = "lblCustomerContact"
        Me.lblCustomerContact.Size = New System.Drawing.Size(46, 13)
        Me.lblCustomerContact.TabIndex = 44
        Me.lblCustomerContact.Text = "Customer"
        '
        'lblDate
        '
        Me.lblDate.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDate.Location = New System.Drawing.Point(449, 85)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(23, 13)
        Me.lblDate.TabIndex = 35
        Me.lblDate.Text = "Date"
        '
        'lblDesigner
        '
        Me.lblDesigner.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesigner.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDesigner.Location = New System.Drawing.Point(13, 59)
        Me.lblDesigner.Name = "lblDesigner"
        Me.lblDesigner.Size = New System.Drawing.Size(42, 13)
        Me.lblDesigner.TabIndex = 33
        Me.lblDesigner.Text = "Designer"
        '
        'txtCustomer
        '
        Me.txtCustomer.Location = New System.Drawing.Point(147, 82)
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.Size = New System.Drawing.Size(287, 20)
        Me.txtCustomer.TabIndex = 3
        '
        'txtDate
        '
        Me.txtDate.EditValue = Nothing
        Me.txtDate.Location = New System.Drawing.Point(601, 82)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtDate.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.txtDate.Size = New System.Drawing.Size(287, 20)
        Me.txtDate.TabIndex = 6
        '
        'lblProjectName
        '
        Me.lblProjectName.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectName.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProjectName.Location = New System.Drawing.Point(13, 33)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(64, 13)
        Me.lblProjectName.TabIndex = 32
        Me.lblProjectName.Text = "Project Name"
        '
        'txtProjectName
        '
        Me.txtProjectName.Location = New System.Drawing.Point(147, 30)
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(287, 20)
        Me.txtProjectName.TabIndex = 1
        '
        'txtDesigner
        '
        Me.txtDesigner.Location = New System.Drawing.Point(147, 56)
        Me.txtDesigner.Name = "txtDesigner"
        Me.txtDesigner.Size = New System.Drawing.Size(287, 20)
        Me.txtDesigner.TabIndex = 2
        '
        'grpProjectAndCustomerInformation
        '
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.txtQuoteNumber)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.LabelControl2)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.txtElteDorContact)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.LabelControl1)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.lblProjectName)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.txtDate)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.txtProjectName)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.txtCustomer)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.lblCustomerContact)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.txtDesigner)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.lblDesigner)
        Me.grpProjectAndCustomerInformation.Controls.Add(Me.lblDate)
        Me.grpProjectAndCustomerInformation.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpProjectAndCustomerInformation.Location = New System.Drawing.Point(0, 26)
        Me.grpProjectAndCustomerInformation.Name = "grpProjectAndCustomerInformation"
        Me.grpProjectAndCustomerInformation.Size = New System.Drawing.Size(1253, 117)
        Me.grpProjectAndCustomerInformation.TabIndex = 49
        Me.grpProjectAndCustomerInformation.Text = "Project && Customer Information"
        '
        'txtQuoteNumber
        '
        Me.txtQuoteNumber.Location = New System.Drawing.Point(601, 56)
        Me.txtQuoteNumber.Name = "txtQuoteNumber"
        Me.txtQuoteNumber.Size = New System.Drawing.Size(287, 20)
        Me.txtQuoteNumber.TabIndex = 5
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelControl2.Location = New System.Drawing.Point(449, 59)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(87, 13)
        Me.LabelControl2.TabIndex = 54
        Me.LabelControl2.Text = "Quotation number"
        '
        'txtElteDorContact
        '
        Me.txtElteDorContact.Location = New System.Drawing.Point(601, 30)
        Me.txtElteDorContact.Name = "txtElteDorContact"
        Me.txtElteDorContact.Size = New System.Drawing.Size(287, 20)
        Me.txtElteDorContact.TabIndex = 4
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelControl1.Location = New System.Drawing.Point(449, 33)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(88, 13)
        Me.LabelControl1.TabIndex = 52
        Me.LabelControl1.Text = "Eltedor contact"
        '
        'CustomPanel4
        '
        Me.CustomPanel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CustomPanel4.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CustomPanel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.CustomPanel4.GradientMode = CustomPanel.LinearGradientMode.Vertical
        Me.CustomPanel4.Location = New System.Drawing.Point(0, 0)
        Me.CustomPanel4.Name = "CustomPanel4"
        Me.CustomPanel4.Size = New System.Drawing.Size(1253, 1)
        Me.CustomPanel4.TabIndex = 55
        '
        'frmProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1253, 630)
        Me.Controls.Add(Me.tlProject)
        Me.Controls.Add(Me.grpProjectAndCustomerInformation)
        Me.Controls.Add(Me.StandaloneBarDockControl1)
        Me.Controls.Add(Me.CustomPanel4)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "frmProject"
        Me.Text = "Project"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tlProject, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProjectName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDesigner.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpProjectAndCustomerInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProjectAndCustomerInformation.ResumeLayout(False)
        Me.grpProjectAndCustomerInformation.PerformLayout()
        CType(Me.txtQuoteNumber.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtElteDorContact.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents tlProject As DevExpress.XtraTreeList.TreeList
    Friend WithEvents colDescription As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colCRMCode As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colSpeed As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colReference As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colQuantity As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents spnQuantity As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents colPrice As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colTotalPrice As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents btnClose As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnOpen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSave As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnViewTechnical As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnClearSelected As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnClearAll As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents dlgXMLOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgXMLSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtProjectName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCustomerContact As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtDesigner As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblDate As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDesigner As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCustomer As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lblProjectName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpProjectAndCustomerInformation As DevExpress.XtraEditors.GroupControl
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents CustomPanel4 As CustomPanel.CustomPanel
    Friend WithEvents btnPrintTest As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents txtQuoteNumber As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtElteDorContact As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents colPower As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colHoursDay As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colDaysYear As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colHoursYear As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colAnnualEnergy As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colAnnualEnergyCost As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents btnPDF As DevExpress.XtraBars.BarButtonItem
End Class
