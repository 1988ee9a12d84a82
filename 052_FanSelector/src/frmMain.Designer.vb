<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar2 = New DevExpress.XtraBars.Bar
        Me.mnuFile = New DevExpress.XtraBars.BarSubItem
        Me.btnAccountLogin = New DevExpress.XtraBars.BarButtonItem
        Me.btnNewProject = New DevExpress.XtraBars.BarButtonItem
        Me.btnOpenProject = New DevExpress.XtraBars.BarButtonItem
        Me.btnPrint = New DevExpress.XtraBars.BarButtonItem
        Me.btnExit = New DevExpress.XtraBars.BarButtonItem
        Me.mnuPreferences = New DevExpress.XtraBars.BarSubItem
        Me.btnConfiguration = New DevExpress.XtraBars.BarButtonItem
        Me.mnuHelp = New DevExpress.XtraBars.BarSubItem
        Me.btnUpdate = New DevExpress.XtraBars.BarButtonItem
        Me.Bar3 = New DevExpress.XtraBars.Bar
        Me.lblVersion = New DevExpress.XtraBars.BarStaticItem
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem
        Me.mnuEdit = New DevExpress.XtraBars.BarSubItem
        Me.mnuEditCut = New DevExpress.XtraBars.BarButtonItem
        Me.mnuEditCopy = New DevExpress.XtraBars.BarButtonItem
        Me.munEditPaste = New DevExpress.XtraBars.BarButtonItem
        Me.mnuWindow = New DevExpress.XtraBars.BarSubItem
        Me.mnuDebug = New DevExpress.XtraBars.BarSubItem
        Me.chkShowSelectionRejections = New DevExpress.XtraBars.BarCheckItem
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem
        Me.BarToolbarsListItem1 = New DevExpress.XtraBars.BarToolbarsListItem
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem
        Me.imgLogo = New DevExpress.XtraEditors.PictureEdit
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.lblUserStatus = New DevExpress.XtraEditors.LabelControl
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLogo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Foggy"
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowMoveBarOnToolbar = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.AllowShowToolbarsPopup = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar2, Me.Bar3})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.lblVersion, Me.BarSubItem1, Me.BarSubItem2, Me.mnuFile, Me.mnuEdit, Me.mnuPreferences, Me.mnuWindow, Me.mnuHelp, Me.mnuDebug, Me.BarButtonItem1, Me.BarToolbarsListItem1, Me.BarStaticItem1, Me.btnNewProject, Me.btnOpenProject, Me.btnExit, Me.btnPrint, Me.mnuEditCut, Me.mnuEditCopy, Me.munEditPaste, Me.btnConfiguration, Me.btnUpdate, Me.chkShowSelectionRejections, Me.btnAccountLogin})
        Me.BarManager1.MainMenu = Me.Bar2
        Me.BarManager1.MaxItemId = 33
        Me.BarManager1.StatusBar = Me.Bar3
        '
        'Bar2
        '
        Me.Bar2.BarName = "Main menu"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuFile), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuPreferences), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelp)})
        Me.Bar2.OptionsBar.AllowQuickCustomization = False
        Me.Bar2.OptionsBar.DisableCustomization = True
        Me.Bar2.OptionsBar.DrawDragBorder = False
        Me.Bar2.OptionsBar.MultiLine = True
        Me.Bar2.OptionsBar.UseWholeRow = True
        Me.Bar2.Text = "Main menu"
        '
        'mnuFile
        '
        Me.mnuFile.Caption = "&File"
        Me.mnuFile.Id = 10
        Me.mnuFile.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAccountLogin, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnNewProject), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOpenProject), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPrint, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExit, True)})
        Me.mnuFile.Name = "mnuFile"
        '
        'btnAccountLogin
        '
        Me.btnAccountLogin.Caption = "User Account Login"
        Me.btnAccountLogin.Id = 30
        Me.btnAccountLogin.Name = "btnAccountLogin"
        '
        'btnNewProject
        '
        Me.btnNewProject.Caption = "&New Project"
        Me.btnNewProject.Id = 19
        Me.btnNewProject.Name = "btnNewProject"
        '
        'btnOpenProject
        '
        Me.btnOpenProject.Caption = "&Open Project"
        Me.btnOpenProject.Id = 20
        Me.btnOpenProject.Name = "btnOpenProject"
        '
        'btnPrint
        '
        Me.btnPrint.Caption = "&Print"
        Me.btnPrint.Id = 22
        Me.btnPrint.Name = "btnPrint"
        '
        'btnExit
        '
        Me.btnExit.Caption = "&Exit"
        Me.btnExit.Id = 21
        Me.btnExit.Name = "btnExit"
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Caption = "&Preferences"
        Me.mnuPreferences.Id = 12
        Me.mnuPreferences.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnConfiguration)})
        Me.mnuPreferences.Name = "mnuPreferences"
        '
        'btnConfiguration
        '
        Me.btnConfiguration.Caption = "&Account Configuration"
        Me.btnConfiguration.Id = 27
        Me.btnConfiguration.Name = "btnConfiguration"
        '
        'mnuHelp
        '
        Me.mnuHelp.Caption = "&Help"
        Me.mnuHelp.Id = 14
        Me.mnuHelp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnUpdate)})
        Me.mnuHelp.Name = "mnuHelp"
        '
        'btnUpdate
        '
        Me.btnUpdate.Caption = "Online Update"
        Me.btnUpdate.Id = 28
        Me.btnUpdate.Name = "btnUpdate"
        '
        'Bar3
        '
        Me.Bar3.BarItemHorzIndent = 0
        Me.Bar3.BarItemVertIndent = 0
        Me.Bar3.BarName = "Status bar"
        Me.Bar3.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.Bar3.DockCol = 0
        Me.Bar3.DockRow = 0
        Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.lblVersion)})
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.DisableClose = True
        Me.Bar3.OptionsBar.DisableCustomization = True
        Me.Bar3.OptionsBar.DrawDragBorder = False
        Me.Bar3.OptionsBar.UseWholeRow = True
        Me.Bar3.Text = "Status bar"
        '
        'lblVersion
        '
        Me.lblVersion.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lblVersion.Caption = "Version"
        Me.lblVersion.Id = 6
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(1264, 22)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 739)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1264, 23)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 22)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 717)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1264, 22)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 717)
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "BarSubItem1"
        Me.BarSubItem1.Id = 7
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BarSubItem2
        '
        Me.BarSubItem2.Caption = "trtry"
        Me.BarSubItem2.Id = 8
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'mnuEdit
        '
        Me.mnuEdit.Caption = "&Edit"
        Me.mnuEdit.Id = 11
        Me.mnuEdit.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuEditCut), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuEditCopy), New DevExpress.XtraBars.LinkPersistInfo(Me.munEditPaste)})
        Me.mnuEdit.Name = "mnuEdit"
        '
        'mnuEditCut
        '
        Me.mnuEditCut.Caption = "Cu&t"
        Me.mnuEditCut.Id = 23
        Me.mnuEditCut.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X)
        Me.mnuEditCut.Name = "mnuEditCut"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Caption = "&Copy"
        Me.mnuEditCopy.Id = 25
        Me.mnuEditCopy.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C)
        Me.mnuEditCopy.Name = "mnuEditCopy"
        '
        'munEditPaste
        '
        Me.munEditPaste.Caption = "&Paste"
        Me.munEditPaste.Id = 26
        Me.munEditPaste.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V)
        Me.munEditPaste.Name = "munEditPaste"
        '
        'mnuWindow
        '
        Me.mnuWindow.Caption = "&Window"
        Me.mnuWindow.Id = 13
        Me.mnuWindow.Name = "mnuWindow"
        '
        'mnuDebug
        '
        Me.mnuDebug.Caption = "&Debug"
        Me.mnuDebug.Id = 15
        Me.mnuDebug.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.chkShowSelectionRejections)})
        Me.mnuDebug.Name = "mnuDebug"
        '
        'chkShowSelectionRejections
        '
        Me.chkShowSelectionRejections.Caption = "Show Selection Rejections"
        Me.chkShowSelectionRejections.Id = 29
        Me.chkShowSelectionRejections.Name = "chkShowSelectionRejections"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "&Update Licence File"
        Me.BarButtonItem1.Id = 16
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarToolbarsListItem1
        '
        Me.BarToolbarsListItem1.Caption = "try"
        Me.BarToolbarsListItem1.Id = 17
        Me.BarToolbarsListItem1.Name = "BarToolbarsListItem1"
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.Caption = "-"
        Me.BarStaticItem1.Id = 18
        Me.BarStaticItem1.Name = "BarStaticItem1"
        Me.BarStaticItem1.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'imgLogo
        '
        Me.imgLogo.EditValue = resources.GetObject("imgLogo.EditValue")
        Me.imgLogo.Location = New System.Drawing.Point(12, 12)
        Me.imgLogo.MenuManager = Me.BarManager1
        Me.imgLogo.Name = "imgLogo"
        Me.imgLogo.Properties.AllowFocused = False
        Me.imgLogo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.imgLogo.Properties.Appearance.Options.UseBackColor = True
        Me.imgLogo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.imgLogo.Properties.PictureAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.imgLogo.Properties.ShowMenu = False
        Me.imgLogo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.imgLogo.Size = New System.Drawing.Size(257, 72)
        Me.imgLogo.TabIndex = 0
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.PanelControl1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.PanelControl1.Appearance.BorderColor = System.Drawing.Color.Transparent
        Me.PanelControl1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Appearance.Options.UseBorderColor = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.lblUserStatus)
        Me.PanelControl1.Controls.Add(Me.PanelControl2)
        Me.PanelControl1.Controls.Add(Me.imgLogo)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 22)
        Me.PanelControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(1264, 99)
        Me.PanelControl1.TabIndex = 22
        '
        'lblUserStatus
        '
        Me.lblUserStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserStatus.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserStatus.Appearance.ForeColor = System.Drawing.Color.White
        Me.lblUserStatus.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblUserStatus.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblUserStatus.Location = New System.Drawing.Point(939, 6)
        Me.lblUserStatus.Name = "lblUserStatus"
        Me.lblUserStatus.Size = New System.Drawing.Size(316, 17)
        Me.lblUserStatus.TabIndex = 2
        Me.lblUserStatus.Text = "lblUserStatus"
        '
        'PanelControl2
        '
        Me.PanelControl2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.PanelControl2.Appearance.Options.UseBackColor = True
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl2.Location = New System.Drawing.Point(0, 94)
        Me.PanelControl2.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.PanelControl2.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(1264, 5)
        Me.PanelControl2.TabIndex = 1
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 762)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MinimumSize = New System.Drawing.Size(1280, 800)
        Me.Name = "frmMain"
        Me.Text = "ElteDor Product Selector"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLogo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents lblVersion As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents mnuFile As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents mnuEdit As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuPreferences As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuWindow As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuHelp As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuDebug As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarToolbarsListItem1 As DevExpress.XtraBars.BarToolbarsListItem
    Friend WithEvents btnNewProject As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnOpenProject As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuEditCut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuEditCopy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents munEditPaste As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnConfiguration As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnUpdate As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents chkShowSelectionRejections As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents btnAccountLogin As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents imgLogo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblUserStatus As DevExpress.XtraEditors.LabelControl

End Class
