<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccessories
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccessories))
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar
        Me.btnCancel = New DevExpress.XtraBars.BarButtonItem
        Me.btnSave = New DevExpress.XtraBars.BarButtonItem
        Me.btnRecommendedAccessories = New DevExpress.XtraBars.BarButtonItem
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.gcFeatures = New DevExpress.XtraGrid.GridControl
        Me.gvFeatures = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.colAccessoryID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colCode = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colDescription = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
        Me.imgAccessory = New DevExpress.XtraEditors.PictureEdit
        Me.txtAccessoryText = New DevExpress.XtraEditors.MemoEdit
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcFeatures, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvFeatures, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAccessory.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAccessoryText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnCancel, Me.btnSave, Me.btnRecommendedAccessories})
        Me.BarManager1.MaxItemId = 3
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnCancel, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnSave, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnRecommendedAccessories, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DisableClose = True
        Me.Bar1.OptionsBar.DisableCustomization = True
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Tools"
        '
        'btnCancel
        '
        Me.btnCancel.Caption = "Cancel"
        Me.btnCancel.Glyph = My.Resources.Resources.cancel
        Me.btnCancel.Id = 0
        Me.btnCancel.Name = "btnCancel"
        '
        'btnSave
        '
        Me.btnSave.Caption = "Save"
        Me.btnSave.Glyph = My.Resources.Resources.disk
        Me.btnSave.Id = 1
        Me.btnSave.Name = "btnSave"
        '
        'btnRecommendedAccessories
        '
        Me.btnRecommendedAccessories.Caption = "Recommended Accessories"
        Me.btnRecommendedAccessories.Glyph = My.Resources.Resources.magnifier
        Me.btnRecommendedAccessories.Id = 2
        Me.btnRecommendedAccessories.Name = "btnRecommendedAccessories"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(777, 31)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 538)
        Me.barDockControlBottom.Size = New System.Drawing.Size(777, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 31)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 507)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(777, 31)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 507)
        '
        'gcFeatures
        '
        Me.gcFeatures.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gcFeatures.Location = New System.Drawing.Point(1, 31)
        Me.gcFeatures.MainView = Me.gvFeatures
        Me.gcFeatures.MenuManager = Me.BarManager1
        Me.gcFeatures.Name = "gcFeatures"
        Me.gcFeatures.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemSpinEdit1})
        Me.gcFeatures.Size = New System.Drawing.Size(516, 505)
        Me.gcFeatures.TabIndex = 6
        Me.gcFeatures.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvFeatures})
        '
        'gvFeatures
        '
        Me.gvFeatures.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colAccessoryID, Me.colCode, Me.colDescription})
        Me.gvFeatures.GridControl = Me.gcFeatures
        Me.gvFeatures.Name = "gvFeatures"
        Me.gvFeatures.OptionsView.ShowGroupPanel = False
        '
        'colAccessoryID
        '
        Me.colAccessoryID.Caption = "Accessory ID"
        Me.colAccessoryID.FieldName = "fAccessoryID"
        Me.colAccessoryID.Name = "colAccessoryID"
        '
        'colCode
        '
        Me.colCode.Caption = "Code"
        Me.colCode.FieldName = "fAccessoryId"
        Me.colCode.Name = "colCode"
        Me.colCode.OptionsColumn.AllowEdit = False
        Me.colCode.OptionsColumn.AllowFocus = False
        Me.colCode.OptionsColumn.ReadOnly = True
        '
        'colDescription
        '
        Me.colDescription.Caption = "Description"
        Me.colDescription.FieldName = "fDescription"
        Me.colDescription.Name = "colDescription"
        Me.colDescription.OptionsColumn.AllowEdit = False
        Me.colDescription.OptionsColumn.AllowFocus = False
        Me.colDescription.OptionsColumn.ReadOnly = True
        Me.colDescription.Visible = True
        Me.colDescription.VisibleIndex = 0
        '
        'RepositoryItemSpinEdit1
        '
        Me.RepositoryItemSpinEdit1.AutoHeight = False
        Me.RepositoryItemSpinEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.RepositoryItemSpinEdit1.Name = "RepositoryItemSpinEdit1"
        '
        'imgAccessory
        '
        Me.imgAccessory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgAccessory.Location = New System.Drawing.Point(522, 31)
        Me.imgAccessory.MaximumSize = New System.Drawing.Size(250, 230)
        Me.imgAccessory.MenuManager = Me.BarManager1
        Me.imgAccessory.MinimumSize = New System.Drawing.Size(250, 230)
        Me.imgAccessory.Name = "imgAccessory"
        Me.imgAccessory.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.imgAccessory.Size = New System.Drawing.Size(250, 230)
        Me.imgAccessory.TabIndex = 7
        '
        'txtAccessoryText
        '
        Me.txtAccessoryText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccessoryText.EditValue = ""
        Me.txtAccessoryText.Location = New System.Drawing.Point(522, 267)
        Me.txtAccessoryText.MenuManager = Me.BarManager1
        Me.txtAccessoryText.Name = "txtAccessoryText"
        Me.txtAccessoryText.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.txtAccessoryText.Properties.Appearance.Options.UseBackColor = True
        Me.txtAccessoryText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtAccessoryText.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        Me.txtAccessoryText.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtAccessoryText.Size = New System.Drawing.Size(250, 269)
        Me.txtAccessoryText.TabIndex = 17
        '
        'frmAccessories
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(777, 538)
        Me.Controls.Add(Me.txtAccessoryText)
        Me.Controls.Add(Me.imgAccessory)
        Me.Controls.Add(Me.gcFeatures)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAccessories"
        Me.Text = "Accessories"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcFeatures, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvFeatures, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAccessory.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAccessoryText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnCancel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSave As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnRecommendedAccessories As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents txtAccessoryText As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents imgAccessory As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents gcFeatures As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvFeatures As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colAccessoryID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCode As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemSpinEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
End Class
