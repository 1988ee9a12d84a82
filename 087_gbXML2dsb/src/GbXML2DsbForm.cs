/*
 * Loads a gbXML file into the embedded sketch control, shows the imported building as a tree of
 * building, perimeter blocks and zones, and lets the user assign templates to the selected node,
 * view or save reports, and export the model. When the form is first shown, the handler reads the
 * install folder from the registry and loads localised categories. PopulateControls then runs
 * LoadBuilding, PopulateBuildingTree and PopulateTemplateDropdowns in that order, because the tree
 * and the dropdowns read the site that the import fills. Selection is kept in step both ways:
 * picking a tree node updates the sketch and the dropdowns, and a decomposition-level change in
 * the sketch selects the matching tree node. _started makes tree selection handling wait until
 * population has finished.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;
using gbXML2dsb.Properties;
using SKETCHLib;

namespace gbXML2dsb
{
    /// <summary>
    /// Main form for the gbXML2dsb converter
    /// </summary>
    public class GbXML2DsbForm : Form
    {
        private IContainer components;
        private TreeView BuildingTreeView;
        private ImageList buildingImageList;
        private MenuStrip menuStrip1;
        private ToolStripMenuItem fileToolStripMenuItem;
        private ToolStripMenuItem viewToolStripMenuItem;
        private ToolStripMenuItem saveASSyraTixToolStripMenuItem;
        private ToolStripMenuItem exitToolStripMenuItem;
        private ToolStripMenuItem fitToolStripMenuItem;
        private ToolStripMenuItem zoomWindowToolStripMenuItem;
        private ToolStripMenuItem dynamicWindowToolStripMenuItem;
        private ToolStripMenuItem orbitToolStripMenuItem;
        private ToolStripMenuItem panToolStripMenuItem;
        private ToolStrip toolStrip1;
        private ToolStripButton toolStripButtonSelect;
        private ToolStripButton toolStripButtonOrbit;
        private SaveFileDialog saveDBFileDialog;
        private ToolStripMenuItem selectToolStripMenuItem;
        private ToolStripButton toolStripButtonDynamicZoom;
        private ToolStripButton toolStripButtonFit;
        private ToolStripButton toolStripButtonPan;
        private ToolStripButton toolStripButtonZoom;
        private Button B_SummaryReport;
        private Button B_SurfaceReport;
        private DropdownTree locationDropdownTree;
        private DropdownTree activityDropdownTree;
        private DropdownTree constructionDropdownTree;
        private DropdownTree HVACDropdownTree;
        private DropdownTree glazingDropdownTree;
        private DropdownTree lightingDropdownTree;
        private Button CloseButton;
        private Button StartDBButton;
        private CheckBox checkBox1;
        private ImageList locationImageList;
        private ImageList activityImageList;
        private ImageList ConstructionImageList;
        private ImageList GlazingImageList;
        private ImageList HVACImageList;
        private ImageList LightingImageList;
        private Panel templatesPanel;
        private Label label1;
        private ToolStripMenuItem saveAsGBXMLToolStripMenuItem;
        private ToolStripMenuItem saveReportsToolStripMenuItem;
        private SaveFileDialog saveReportsFileDialog;
        private SaveFileDialog saveGBXMLFileDialog;
        private AxSKETCHLib.AxSketch sketchControl;
        private SplitContainer splitContainer1;
        private SplitContainer splitContainer2;
        private Panel sketchPanel;
        private Button B_ModelReport;
        private ToolStripMenuItem reportsToolStripMenuItem;
        private ToolStripMenuItem modelImportToolStripMenuItem;
        private ToolStripMenuItem surfaceSummaryToolStripMenuItem;
        private ToolStripMenuItem surfaceDetailToolStripMenuItem;
        /// <summary>
        /// Install folder read from the registry when the form is shown; the template document, the
        /// Data folder and the executable are all resolved under it.
        /// </summary>
        private string _dbProgramFolder;
        private string _dbDataFolder;
        /// <summary>
        /// Tree node most recently selected; template picks from every dropdown except location
        /// write their attribute IDs to this node.
        /// </summary>
        private SiteTreeNode _selectedSiteNode;
        /// <summary>
        /// Root node of the tree; location templates are always applied to it, whatever node is
        /// selected.
        /// </summary>
        private BuildingNode _building;
        /// <summary>
        /// Stays false until PopulateControls has filled the tree and the dropdowns; AfterSelect
        /// ignores any selection raised before then.
        /// </summary>
        private bool _started;
        /// <summary>
        /// Input file name without its extension; it is the default name in the save dialogs and
        /// the name of the temporary export file.
        /// </summary>
        private string _projectName;
        private readonly string _gbXMLFile;
        private readonly bool _calledByRevit;
        /// <summary>
        /// When true, the input gbXML file is deleted right after import, so a later Save as GBXML
        /// finds no source file and only shows a warning.
        /// </summary>
        private readonly bool _removegbXMLAfterLoad;
        private LocalisedCategories _categories;

        public static bool WizardSuccess { get; set; }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Several menu items and toolbar buttons share one handler each, and the Reports menu
        /// items reuse the report button handlers; StartDBButton starts disabled and only checkBox1
        /// enables it.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GbXML2DsbForm));
            this.BuildingTreeView = new System.Windows.Forms.TreeView();
            this.buildingImageList = new System.Windows.Forms.ImageList(this.components);
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveASSyraTixToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveAsGBXMLToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveReportsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.viewToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.selectToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.orbitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.dynamicWindowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.fitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.zoomWindowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.toolStripButtonSelect = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonOrbit = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonDynamicZoom = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonFit = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonPan = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonZoom = new System.Windows.Forms.ToolStripButton();
            this.saveDBFileDialog = new System.Windows.Forms.SaveFileDialog();
            this.sketchControl = new AxSKETCHLib.AxSketch();
            this.B_SummaryReport = new System.Windows.Forms.Button();
            this.B_SurfaceReport = new System.Windows.Forms.Button();
            this.CloseButton = new System.Windows.Forms.Button();
            this.StartDBButton = new System.Windows.Forms.Button();
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.locationImageList = new System.Windows.Forms.ImageList(this.components);
            this.activityImageList = new System.Windows.Forms.ImageList(this.components);
            this.ConstructionImageList = new System.Windows.Forms.ImageList(this.components);
            this.GlazingImageList = new System.Windows.Forms.ImageList(this.components);
            this.HVACImageList = new System.Windows.Forms.ImageList(this.components);
            this.LightingImageList = new System.Windows.Forms.ImageList(this.components);
            this.templatesPanel = new System.Windows.Forms.Panel();
            this.constructionDropdownTree = new DropdownTree();
            this.label1 = new System.Windows.Forms.Label();
            this.lightingDropdownTree = new DropdownTree();
            this.locationDropdownTree = new DropdownTree();
            this.activityDropdownTree = new DropdownTree();
            this.HVACDropdownTree = new DropdownTree();
            this.glazingDropdownTree = new DropdownTree();
            this.saveReportsFileDialog = new System.Windows.Forms.SaveFileDialog();
            this.saveGBXMLFileDialog = new System.Windows.Forms.SaveFileDialog();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.sketchPanel = new System.Windows.Forms.Panel();
            this.B_ModelReport = new System.Windows.Forms.Button();
            this.reportsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.modelImportToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.surfaceSummaryToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.surfaceDetailToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.menuStrip1.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sketchControl)).BeginInit();
            this.templatesPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.sketchPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // BuildingTreeView
            // 
            this.BuildingTreeView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.BuildingTreeView.HideSelection = false;
            this.BuildingTreeView.ImageIndex = 0;
            this.BuildingTreeView.ImageList = this.buildingImageList;
            this.BuildingTreeView.Location = new System.Drawing.Point(0, 0);
            this.BuildingTreeView.Margin = new System.Windows.Forms.Padding(2);
            this.BuildingTreeView.Name = "BuildingTreeView";
            this.BuildingTreeView.SelectedImageIndex = 0;
            this.BuildingTreeView.Size = new System.Drawing.Size(164, 433);
            this.BuildingTreeView.TabIndex = 0;
            this.BuildingTreeView.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.BuildingTreeView_AfterSelect);
            // 
            // buildingImageList
            // 
            this.buildingImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("buildingImageList.ImageStream")));
            this.buildingImageList.TransparentColor = System.Drawing.Color.Magenta;
            this.buildingImageList.Images.SetKeyName(0, "Building.bmp");
            this.buildingImageList.Images.SetKeyName(1, "PerimeterBlock.bmp");
            this.buildingImageList.Images.SetKeyName(2, "Zone.bmp");
            // 
            // menuStrip1
            // 
            this.menuStrip1.BackColor = System.Drawing.SystemColors.ControlLight;
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem,
            this.viewToolStripMenuItem,
            this.reportsToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Padding = new System.Windows.Forms.Padding(4, 2, 0, 2);
            this.menuStrip1.Size = new System.Drawing.Size(982, 24);
            this.menuStrip1.TabIndex = 23;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.saveASSyraTixToolStripMenuItem,
            this.saveAsGBXMLToolStripMenuItem,
            this.saveReportsToolStripMenuItem,
            this.exitToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
            this.fileToolStripMenuItem.Text = "File";
            // 
            // saveASSyraTixToolStripMenuItem
            // 
            this.saveASSyraTixToolStripMenuItem.Name = "saveASSyraTixToolStripMenuItem";
            this.saveASSyraTixToolStripMenuItem.Size = new System.Drawing.Size(188, 22);
            this.saveASSyraTixToolStripMenuItem.Text = "Save as SyraTix";
            this.saveASSyraTixToolStripMenuItem.Click += new System.EventHandler(this.saveDBToolStripMenuItem_Click);
            // 
            // saveAsGBXMLToolStripMenuItem
            // 
            this.saveAsGBXMLToolStripMenuItem.Name = "saveAsGBXMLToolStripMenuItem";
            this.saveAsGBXMLToolStripMenuItem.Size = new System.Drawing.Size(188, 22);
            this.saveAsGBXMLToolStripMenuItem.Text = "Save as GBXML";
            this.saveAsGBXMLToolStripMenuItem.Click += new System.EventHandler(this.saveAsGBXMLToolStripMenuItem_Click);
            // 
            // saveReportsToolStripMenuItem
            // 
            this.saveReportsToolStripMenuItem.Name = "saveReportsToolStripMenuItem";
            this.saveReportsToolStripMenuItem.Size = new System.Drawing.Size(188, 22);
            this.saveReportsToolStripMenuItem.Text = "Save Reports";
            this.saveReportsToolStripMenuItem.Click += new System.EventHandler(this.saveReportsToolStripMenuItem_Click);
            // 
            // exitToolStripMenuItem
            // 
            this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            this.exitToolStripMenuItem.Size = new System.Drawing.Size(188, 22);
            this.exitToolStripMenuItem.Text = "Exit";
            this.exitToolStripMenuItem.Click += new System.EventHandler(this.exitToolStripMenuItem_Click);
            // 
            // viewToolStripMenuItem
            // 
            this.viewToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.selectToolStripMenuItem,
            this.orbitToolStripMenuItem,
            this.dynamicWindowToolStripMenuItem,
            this.fitToolStripMenuItem,
            this.panToolStripMenuItem,
            this.zoomWindowToolStripMenuItem});
            this.viewToolStripMenuItem.Name = "viewToolStripMenuItem";
            this.viewToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            this.viewToolStripMenuItem.Text = "View";
            // 
            // selectToolStripMenuItem
            // 
            this.selectToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("selectToolStripMenuItem.Image")));
            this.selectToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.selectToolStripMenuItem.Name = "selectToolStripMenuItem";
            this.selectToolStripMenuItem.Size = new System.Drawing.Size(156, 22);
            this.selectToolStripMenuItem.Text = "Select";
            this.selectToolStripMenuItem.Click += new System.EventHandler(this.selectToolStripMenuItem_Click);
            // 
            // orbitToolStripMenuItem
            // 
            this.orbitToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("orbitToolStripMenuItem.Image")));
            this.orbitToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.orbitToolStripMenuItem.Name = "orbitToolStripMenuItem";
            this.orbitToolStripMenuItem.Size = new System.Drawing.Size(156, 22);
            this.orbitToolStripMenuItem.Text = "Orbit";
            this.orbitToolStripMenuItem.Click += new System.EventHandler(this.orbitToolStripMenuItem_Click);
            // 
            // dynamicWindowToolStripMenuItem
            // 
            this.dynamicWindowToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("dynamicWindowToolStripMenuItem.Image")));
            this.dynamicWindowToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.dynamicWindowToolStripMenuItem.Name = "dynamicWindowToolStripMenuItem";
            this.dynamicWindowToolStripMenuItem.Size = new System.Drawing.Size(156, 22);
            this.dynamicWindowToolStripMenuItem.Text = "Zoom Dynamic";
            this.dynamicWindowToolStripMenuItem.Click += new System.EventHandler(this.dynamicWindowToolStripMenuItem_Click);
            // 
            // fitToolStripMenuItem
            // 
            this.fitToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("fitToolStripMenuItem.Image")));
            this.fitToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.fitToolStripMenuItem.Name = "fitToolStripMenuItem";
            this.fitToolStripMenuItem.Size = new System.Drawing.Size(156, 22);
            this.fitToolStripMenuItem.Text = "Fit";
            this.fitToolStripMenuItem.Click += new System.EventHandler(this.fitToolStripMenuItem_Click);
            // 
            // panToolStripMenuItem
            // 
            this.panToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("panToolStripMenuItem.Image")));
            this.panToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.panToolStripMenuItem.Name = "panToolStripMenuItem";
            this.panToolStripMenuItem.Size = new System.Drawing.Size(156, 22);
            this.panToolStripMenuItem.Text = "Pan";
            this.panToolStripMenuItem.Click += new System.EventHandler(this.panToolStripMenuItem_Click);
            // 
            // zoomWindowToolStripMenuItem
            // 
            this.zoomWindowToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("zoomWindowToolStripMenuItem.Image")));
            this.zoomWindowToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.zoomWindowToolStripMenuItem.Name = "zoomWindowToolStripMenuItem";
            this.zoomWindowToolStripMenuItem.Size = new System.Drawing.Size(156, 22);
            this.zoomWindowToolStripMenuItem.Text = "Zoom Window";
            this.zoomWindowToolStripMenuItem.Click += new System.EventHandler(this.zoomWindowToolStripMenuItem_Click);
            // 
            // toolStrip1
            // 
            this.toolStrip1.BackColor = System.Drawing.SystemColors.ControlLight;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButtonSelect,
            this.toolStripButtonOrbit,
            this.toolStripButtonDynamicZoom,
            this.toolStripButtonFit,
            this.toolStripButtonPan,
            this.toolStripButtonZoom});
            this.toolStrip1.Location = new System.Drawing.Point(0, 24);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(982, 31);
            this.toolStrip1.TabIndex = 24;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // toolStripButtonSelect
            // 
            this.toolStripButtonSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonSelect.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonSelect.Image")));
            this.toolStripButtonSelect.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonSelect.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonSelect.Margin = new System.Windows.Forms.Padding(0, 1, 10, 2);
            this.toolStripButtonSelect.Name = "toolStripButtonSelect";
            this.toolStripButtonSelect.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonSelect.Text = "Select";
            this.toolStripButtonSelect.Click += new System.EventHandler(this.selectToolStripMenuItem_Click);
            // 
            // toolStripButtonOrbit
            // 
            this.toolStripButtonOrbit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonOrbit.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonOrbit.Image")));
            this.toolStripButtonOrbit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonOrbit.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonOrbit.Margin = new System.Windows.Forms.Padding(0, 1, 10, 2);
            this.toolStripButtonOrbit.Name = "toolStripButtonOrbit";
            this.toolStripButtonOrbit.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonOrbit.Text = "Dynamic orbit";
            this.toolStripButtonOrbit.Click += new System.EventHandler(this.orbitToolStripMenuItem_Click);
            // 
            // toolStripButtonDynamicZoom
            // 
            this.toolStripButtonDynamicZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonDynamicZoom.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonDynamicZoom.Image")));
            this.toolStripButtonDynamicZoom.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonDynamicZoom.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonDynamicZoom.Margin = new System.Windows.Forms.Padding(0, 1, 10, 2);
            this.toolStripButtonDynamicZoom.Name = "toolStripButtonDynamicZoom";
            this.toolStripButtonDynamicZoom.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonDynamicZoom.Text = "Zoom in out using mouse";
            this.toolStripButtonDynamicZoom.Click += new System.EventHandler(this.dynamicWindowToolStripMenuItem_Click);
            // 
            // toolStripButtonFit
            // 
            this.toolStripButtonFit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonFit.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonFit.Image")));
            this.toolStripButtonFit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonFit.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonFit.Margin = new System.Windows.Forms.Padding(0, 1, 10, 2);
            this.toolStripButtonFit.Name = "toolStripButtonFit";
            this.toolStripButtonFit.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonFit.Text = "Fit to screen";
            this.toolStripButtonFit.Click += new System.EventHandler(this.fitToolStripMenuItem_Click);
            // 
            // toolStripButtonPan
            // 
            this.toolStripButtonPan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonPan.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonPan.Image")));
            this.toolStripButtonPan.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonPan.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonPan.Margin = new System.Windows.Forms.Padding(0, 1, 10, 2);
            this.toolStripButtonPan.Name = "toolStripButtonPan";
            this.toolStripButtonPan.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonPan.Text = "Pan window";
            this.toolStripButtonPan.Click += new System.EventHandler(this.panToolStripMenuItem_Click);
            // 
            // toolStripButtonZoom
            // 
            this.toolStripButtonZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonZoom.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonZoom.Image")));
            this.toolStripButtonZoom.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonZoom.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonZoom.Margin = new System.Windows.Forms.Padding(0, 1, 10, 2);
            this.toolStripButtonZoom.Name = "toolStripButtonZoom";
            this.toolStripButtonZoom.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonZoom.Text = "Zoom window";
            this.toolStripButtonZoom.Click += new System.EventHandler(this.zoomWindowToolStripMenuItem_Click);
            // 
            // sketchControl
            // 
            this.sketchControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sketchControl.Enabled = true;
            this.sketchControl.Location = new System.Drawing.Point(0, 0);
            this.sketchControl.Margin = new System.Windows.Forms.Padding(2);
            this.sketchControl.Name = "sketchControl";
            this.sketchControl.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("sketchControl.OcxState")));
            this.sketchControl.Size = new System.Drawing.Size(559, 431);
            this.sketchControl.TabIndex = 0;
            this.sketchControl.ChangedDecompositionLevel += new AxSKETCHLib._DSketchEvents_ChangedDecompositionLevelEventHandler(this.axSketch1_ChangedDecompositionLevel);
            // 
            // B_SummaryReport
            // 
            this.B_SummaryReport.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.B_SummaryReport.Location = new System.Drawing.Point(126, 527);
            this.B_SummaryReport.Margin = new System.Windows.Forms.Padding(2);
            this.B_SummaryReport.Name = "B_SummaryReport";
            this.B_SummaryReport.Size = new System.Drawing.Size(101, 23);
            this.B_SummaryReport.TabIndex = 33;
            this.B_SummaryReport.Text = "Summary Report";
            this.B_SummaryReport.UseVisualStyleBackColor = true;
            this.B_SummaryReport.Click += new System.EventHandler(this.B_SummaryReport_Click);
            // 
            // B_SurfaceReport
            // 
            this.B_SurfaceReport.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.B_SurfaceReport.Location = new System.Drawing.Point(241, 527);
            this.B_SurfaceReport.Margin = new System.Windows.Forms.Padding(2);
            this.B_SurfaceReport.Name = "B_SurfaceReport";
            this.B_SurfaceReport.Size = new System.Drawing.Size(101, 23);
            this.B_SurfaceReport.TabIndex = 34;
            this.B_SurfaceReport.Text = "Surface Report";
            this.B_SurfaceReport.UseVisualStyleBackColor = true;
            this.B_SurfaceReport.Click += new System.EventHandler(this.B_SurfaceReport_Click);
            // 
            // CloseButton
            // 
            this.CloseButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CloseButton.Location = new System.Drawing.Point(832, 527);
            this.CloseButton.Margin = new System.Windows.Forms.Padding(2);
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new System.Drawing.Size(56, 23);
            this.CloseButton.TabIndex = 36;
            this.CloseButton.Text = "Close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new System.EventHandler(this.CloseButton_Click);
            // 
            // StartDBButton
            // 
            this.StartDBButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.StartDBButton.Enabled = false;
            this.StartDBButton.Location = new System.Drawing.Point(442, 527);
            this.StartDBButton.Margin = new System.Windows.Forms.Padding(2);
            this.StartDBButton.Name = "StartDBButton";
            this.StartDBButton.Size = new System.Drawing.Size(115, 23);
            this.StartDBButton.TabIndex = 37;
            this.StartDBButton.Text = "Start SyraTix";
            this.StartDBButton.UseVisualStyleBackColor = true;
            this.StartDBButton.Click += new System.EventHandler(this.StartDBButton_Click);
            // 
            // checkBox1
            // 
            this.checkBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.checkBox1.AutoSize = true;
            this.checkBox1.Location = new System.Drawing.Point(442, 506);
            this.checkBox1.Margin = new System.Windows.Forms.Padding(2);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new System.Drawing.Size(193, 17);
            this.checkBox1.TabIndex = 38;
            this.checkBox1.Text = "I have checked the summary report";
            this.checkBox1.UseVisualStyleBackColor = true;
            this.checkBox1.CheckStateChanged += new System.EventHandler(this.checkBox1_CheckStateChanged);
            // 
            // locationImageList
            // 
            this.locationImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("locationImageList.ImageStream")));
            this.locationImageList.TransparentColor = System.Drawing.Color.Magenta;
            this.locationImageList.Images.SetKeyName(0, "Category.bmp");
            this.locationImageList.Images.SetKeyName(1, "LocationTemplates.bmp");
            // 
            // activityImageList
            // 
            this.activityImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("activityImageList.ImageStream")));
            this.activityImageList.TransparentColor = System.Drawing.Color.Magenta;
            this.activityImageList.Images.SetKeyName(0, "Category.bmp");
            this.activityImageList.Images.SetKeyName(1, "ActivityTemplates.bmp");
            // 
            // ConstructionImageList
            // 
            this.ConstructionImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ConstructionImageList.ImageStream")));
            this.ConstructionImageList.TransparentColor = System.Drawing.Color.Magenta;
            this.ConstructionImageList.Images.SetKeyName(0, "Category.bmp");
            this.ConstructionImageList.Images.SetKeyName(1, "ConstructionTemplates 4.bmp");
            // 
            // GlazingImageList
            // 
            this.GlazingImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("GlazingImageList.ImageStream")));
            this.GlazingImageList.TransparentColor = System.Drawing.Color.Magenta;
            this.GlazingImageList.Images.SetKeyName(0, "Category.bmp");
            this.GlazingImageList.Images.SetKeyName(1, "GlazingTemplates 2.bmp");
            // 
            // HVACImageList
            // 
            this.HVACImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("HVACImageList.ImageStream")));
            this.HVACImageList.TransparentColor = System.Drawing.Color.Magenta;
            this.HVACImageList.Images.SetKeyName(0, "Category.bmp");
            this.HVACImageList.Images.SetKeyName(1, "HVACTemplates.bmp");
            // 
            // LightingImageList
            // 
            this.LightingImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("LightingImageList.ImageStream")));
            this.LightingImageList.TransparentColor = System.Drawing.Color.Magenta;
            this.LightingImageList.Images.SetKeyName(0, "Category.bmp");
            this.LightingImageList.Images.SetKeyName(1, "LightingTemplates.bmp");
            // 
            // templatesPanel
            // 
            this.templatesPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.templatesPanel.Controls.Add(this.constructionDropdownTree);
            this.templatesPanel.Controls.Add(this.label1);
            this.templatesPanel.Controls.Add(this.lightingDropdownTree);
            this.templatesPanel.Controls.Add(this.locationDropdownTree);
            this.templatesPanel.Controls.Add(this.activityDropdownTree);
            this.templatesPanel.Controls.Add(this.HVACDropdownTree);
            this.templatesPanel.Controls.Add(this.glazingDropdownTree);
            this.templatesPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.templatesPanel.Location = new System.Drawing.Point(0, 0);
            this.templatesPanel.Margin = new System.Windows.Forms.Padding(2);
            this.templatesPanel.Name = "templatesPanel";
            this.templatesPanel.Size = new System.Drawing.Size(228, 433);
            this.templatesPanel.TabIndex = 39;
            // 
            // constructionDropdownTree
            // 
            this.constructionDropdownTree.AutoScroll = true;
            this.constructionDropdownTree.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.constructionDropdownTree.Location = new System.Drawing.Point(13, 122);
            this.constructionDropdownTree.Margin = new System.Windows.Forms.Padding(2);
            this.constructionDropdownTree.Name = "constructionDropdownTree";
            this.constructionDropdownTree.NameLabel = "Construction:";
            this.constructionDropdownTree.SelectedItemText = "     ";
            this.constructionDropdownTree.Size = new System.Drawing.Size(134, 28);
            this.constructionDropdownTree.TabIndex = 3;
            this.constructionDropdownTree.Selected += new System.EventHandler(this.dropdownTree_Selected);
            this.constructionDropdownTree.DeSelected += new System.EventHandler(this.dropdownTree_DeSelected);
            this.constructionDropdownTree.NodeSelected += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.dropdownTree_NodeSelected);
            // 
            // label1
            // 
            this.label1.Dock = System.Windows.Forms.DockStyle.Top;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
            this.label1.Location = new System.Drawing.Point(0, 0);
            this.label1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(226, 28);
            this.label1.TabIndex = 7;
            this.label1.Text = "Templates";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lightingDropdownTree
            // 
            this.lightingDropdownTree.AutoScroll = true;
            this.lightingDropdownTree.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.lightingDropdownTree.Location = new System.Drawing.Point(13, 244);
            this.lightingDropdownTree.Margin = new System.Windows.Forms.Padding(2);
            this.lightingDropdownTree.Name = "lightingDropdownTree";
            this.lightingDropdownTree.NameLabel = "Lighting:";
            this.lightingDropdownTree.SelectedItemText = "     ";
            this.lightingDropdownTree.Size = new System.Drawing.Size(134, 28);
            this.lightingDropdownTree.TabIndex = 6;
            this.lightingDropdownTree.Selected += new System.EventHandler(this.dropdownTree_Selected);
            this.lightingDropdownTree.DeSelected += new System.EventHandler(this.dropdownTree_DeSelected);
            this.lightingDropdownTree.NodeSelected += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.dropdownTree_NodeSelected);
            // 
            // locationDropdownTree
            // 
            this.locationDropdownTree.AutoScroll = true;
            this.locationDropdownTree.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.locationDropdownTree.Location = new System.Drawing.Point(13, 41);
            this.locationDropdownTree.Margin = new System.Windows.Forms.Padding(2);
            this.locationDropdownTree.Name = "locationDropdownTree";
            this.locationDropdownTree.NameLabel = "Location:";
            this.locationDropdownTree.SelectedItemText = " ";
            this.locationDropdownTree.Size = new System.Drawing.Size(134, 28);
            this.locationDropdownTree.TabIndex = 1;
            this.locationDropdownTree.Selected += new System.EventHandler(this.dropdownTree_Selected);
            this.locationDropdownTree.DeSelected += new System.EventHandler(this.dropdownTree_DeSelected);
            this.locationDropdownTree.NodeSelected += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.dropdownTree_NodeSelected);
            // 
            // activityDropdownTree
            // 
            this.activityDropdownTree.AutoScroll = true;
            this.activityDropdownTree.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.activityDropdownTree.Location = new System.Drawing.Point(13, 81);
            this.activityDropdownTree.Margin = new System.Windows.Forms.Padding(2);
            this.activityDropdownTree.Name = "activityDropdownTree";
            this.activityDropdownTree.NameLabel = "Activity: ";
            this.activityDropdownTree.SelectedItemText = "     ";
            this.activityDropdownTree.Size = new System.Drawing.Size(134, 28);
            this.activityDropdownTree.TabIndex = 2;
            this.activityDropdownTree.Selected += new System.EventHandler(this.dropdownTree_Selected);
            this.activityDropdownTree.DeSelected += new System.EventHandler(this.dropdownTree_DeSelected);
            this.activityDropdownTree.NodeSelected += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.dropdownTree_NodeSelected);
            // 
            // HVACDropdownTree
            // 
            this.HVACDropdownTree.AutoScroll = true;
            this.HVACDropdownTree.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.HVACDropdownTree.Location = new System.Drawing.Point(13, 203);
            this.HVACDropdownTree.Margin = new System.Windows.Forms.Padding(2);
            this.HVACDropdownTree.Name = "HVACDropdownTree";
            this.HVACDropdownTree.NameLabel = "HVAC:";
            this.HVACDropdownTree.SelectedItemText = "     ";
            this.HVACDropdownTree.Size = new System.Drawing.Size(134, 28);
            this.HVACDropdownTree.TabIndex = 5;
            this.HVACDropdownTree.Selected += new System.EventHandler(this.dropdownTree_Selected);
            this.HVACDropdownTree.DeSelected += new System.EventHandler(this.dropdownTree_DeSelected);
            this.HVACDropdownTree.NodeSelected += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.dropdownTree_NodeSelected);
            // 
            // glazingDropdownTree
            // 
            this.glazingDropdownTree.AutoScroll = true;
            this.glazingDropdownTree.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.glazingDropdownTree.Location = new System.Drawing.Point(13, 162);
            this.glazingDropdownTree.Margin = new System.Windows.Forms.Padding(2);
            this.glazingDropdownTree.Name = "glazingDropdownTree";
            this.glazingDropdownTree.NameLabel = "Glazing: ";
            this.glazingDropdownTree.SelectedItemText = "     ";
            this.glazingDropdownTree.Size = new System.Drawing.Size(134, 28);
            this.glazingDropdownTree.TabIndex = 4;
            this.glazingDropdownTree.Selected += new System.EventHandler(this.dropdownTree_Selected);
            this.glazingDropdownTree.DeSelected += new System.EventHandler(this.dropdownTree_DeSelected);
            this.glazingDropdownTree.NodeSelected += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.dropdownTree_NodeSelected);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer1.Location = new System.Drawing.Point(9, 58);
            this.splitContainer1.Margin = new System.Windows.Forms.Padding(2);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.BuildingTreeView);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.splitContainer2);
            this.splitContainer1.Size = new System.Drawing.Size(959, 433);
            this.splitContainer1.SplitterDistance = 164;
            this.splitContainer1.SplitterWidth = 3;
            this.splitContainer1.TabIndex = 41;
            // 
            // splitContainer2
            // 
            this.splitContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer2.Location = new System.Drawing.Point(0, 0);
            this.splitContainer2.Margin = new System.Windows.Forms.Padding(2);
            this.splitContainer2.Name = "splitContainer2";
            // 
            // splitContainer2.Panel1
            // 
            this.splitContainer2.Panel1.Controls.Add(this.sketchPanel);
            // 
            // splitContainer2.Panel2
            // 
            this.splitContainer2.Panel2.Controls.Add(this.templatesPanel);
            this.splitContainer2.Size = new System.Drawing.Size(792, 433);
            this.splitContainer2.SplitterDistance = 561;
            this.splitContainer2.SplitterWidth = 3;
            this.splitContainer2.TabIndex = 0;
            // 
            // sketchPanel
            // 
            this.sketchPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.sketchPanel.Controls.Add(this.sketchControl);
            this.sketchPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sketchPanel.Location = new System.Drawing.Point(0, 0);
            this.sketchPanel.Margin = new System.Windows.Forms.Padding(2);
            this.sketchPanel.Name = "sketchPanel";
            this.sketchPanel.Size = new System.Drawing.Size(561, 433);
            this.sketchPanel.TabIndex = 1;
            // 
            // B_ModelReport
            // 
            this.B_ModelReport.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.B_ModelReport.Location = new System.Drawing.Point(11, 527);
            this.B_ModelReport.Margin = new System.Windows.Forms.Padding(2);
            this.B_ModelReport.Name = "B_ModelReport";
            this.B_ModelReport.Size = new System.Drawing.Size(101, 23);
            this.B_ModelReport.TabIndex = 42;
            this.B_ModelReport.Text = "Model Report";
            this.B_ModelReport.UseVisualStyleBackColor = true;
            this.B_ModelReport.Click += new System.EventHandler(this.B_ModelReport_Click);
            // 
            // reportsToolStripMenuItem
            // 
            this.reportsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.modelImportToolStripMenuItem,
            this.surfaceSummaryToolStripMenuItem,
            this.surfaceDetailToolStripMenuItem});
            this.reportsToolStripMenuItem.Name = "reportsToolStripMenuItem";
            this.reportsToolStripMenuItem.Size = new System.Drawing.Size(59, 20);
            this.reportsToolStripMenuItem.Text = "Reports";
            // 
            // modelImportToolStripMenuItem
            // 
            this.modelImportToolStripMenuItem.Name = "modelImportToolStripMenuItem";
            this.modelImportToolStripMenuItem.Size = new System.Drawing.Size(167, 22);
            this.modelImportToolStripMenuItem.Text = "Model Import";
            this.modelImportToolStripMenuItem.Click += new System.EventHandler(this.B_ModelReport_Click);
            // 
            // surfaceSummaryToolStripMenuItem
            // 
            this.surfaceSummaryToolStripMenuItem.Name = "surfaceSummaryToolStripMenuItem";
            this.surfaceSummaryToolStripMenuItem.Size = new System.Drawing.Size(167, 22);
            this.surfaceSummaryToolStripMenuItem.Text = "Surface Summary";
            this.surfaceSummaryToolStripMenuItem.Click += new System.EventHandler(this.B_SummaryReport_Click);
            // 
            // surfaceDetailToolStripMenuItem
            // 
            this.surfaceDetailToolStripMenuItem.Name = "surfaceDetailToolStripMenuItem";
            this.surfaceDetailToolStripMenuItem.Size = new System.Drawing.Size(167, 22);
            this.surfaceDetailToolStripMenuItem.Text = "Surface Detail";
            this.surfaceDetailToolStripMenuItem.Click += new System.EventHandler(this.B_SurfaceReport_Click);
            // 
            // GbXML2DsbForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.SystemColors.ControlLight;
            this.ClientSize = new System.Drawing.Size(982, 561);
            this.Controls.Add(this.B_ModelReport);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.checkBox1);
            this.Controls.Add(this.StartDBButton);
            this.Controls.Add(this.CloseButton);
            this.Controls.Add(this.B_SurfaceReport);
            this.Controls.Add(this.B_SummaryReport);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(this.menuStrip1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.menuStrip1;
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "GbXML2DsbForm";
            this.Text = "SyraTix Export";
            this.Shown += new System.EventHandler(this.gbXML2dsbForm_Shown);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sketchControl)).EndInit();
            this.templatesPanel.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).EndInit();
            this.splitContainer2.ResumeLayout(false);
            this.sketchPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// Filled once in PopulateTemplateDropdowns in a fixed order: location first, then
        /// activity, construction, glazing, HVAC and lighting; the first entry's position is used
        /// as the tree location for all six.
        /// </summary>
        private readonly System.Collections.Generic.List<TemplateDropdown> _templateDDs = new System.Collections.Generic.List<TemplateDropdown>();
        /// <summary>
        /// Set to false after the first handled tree selection, so the template panel width is
        /// computed only once.
        /// </summary>
        private bool _firstBuildingCall = true;

        public AxSKETCHLib.AxSketch SketchControl
        {
            get { return sketchControl; }
        }

        /// <summary>
        /// Set by LoadBuilding from the post-processor and still null before the model is loaded;
        /// the Model Report button and menu item read it.
        /// </summary>
        public ReportModel ModelReport { get; set; }

        /// <summary>
        /// Only stores the arguments and builds the controls; all file and registry access is left
        /// until the form is shown.
        /// </summary>
        public GbXML2DsbForm(string gbXMLFile, bool calledByRevit, bool removegbXMLAfterLoad)
        {
            _started = false;
            _gbXMLFile = gbXMLFile;
            _calledByRevit = calledByRevit;
            _removegbXMLAfterLoad = removegbXMLAfterLoad;
            InitializeComponent();
            templatesPanel.AutoScroll = false;
        }
        /// <summary>
        /// show a warning messageBox
        /// </summary>
        /// <param name="message">text to display</param>
        public static void Warning(String message)
        {
            MessageBox.Show(message, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// show a Failure messageBox
        /// </summary>
        /// <param name="message">text to display</param>
        public static void Failed(string message)
        {
            MessageBox.Show(message, "Failed", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Reads the Path value under HKLM\Software\SyraTix\Init and throws if the key is missing;
        /// if the key exists without a Path value, GetValue returns null.
        /// </summary>
        public static string GetDBProgramFolder()
        {
            RegistryKey path = Registry.LocalMachine.OpenSubKey("Software\\SyraTix\\Init");
            if (path == null)
            {
                throw new Exception("Couldn't locate SyraTix install folder - SyraTix has not been installed or installation is corrupt");
            }
            return (String)path.GetValue("Path");
        }
        /// <summary>
        /// setup sketch control and fill tree view of building elements
        /// fill dropdown trees
        /// </summary>
        private void PopulateControls()
        {
            // The building has to be imported before the tree and the dropdowns are built, because
            // both read the sketch site that the import fills.
            LoadBuilding();
            PopulateBuildingTree();
            PopulateTemplateDropdowns();
            _started = true;
            // Runs after _started is set so that AfterSelect handles this selection: it updates
            // the sketch, points every dropdown at the building and sizes the template panel.
            BuildingTreeView.SelectedNode = BuildingTreeView.Nodes[0];
        }

        private void LoadBuilding()
        {
            // GL is initialised before any document is opened in the control.
            sketchControl.InitialiseGL();
            string template = "gbXML2dsb";
            // Opens the bundled gbXML2dsb.skh document from the Templates folder as the base
            // model; a return value of 0 means failure and stops the load.
            if (sketchControl.OpenDocumentFile(template, _dbProgramFolder + "\\Templates\\") == 0)
            {
                throw new Exception("couldn't open " + _dbProgramFolder + "\\Templates\\" + template + ".skh");
            }
            ISketchDSite site = (ISketchDSite)sketchControl.GetSite();
            // These site attributes are taken from user settings and set before the gbXML load and
            // import below; boolean settings are passed as the strings "1" and "0".
            site.SetAttribute("AdjacencySeparationTolerance", Settings.Default.AdjacencySeparationTolerance);
            site.SetAttribute("AdjacencyAngularTolerance", Settings.Default.AdjacencyAngularTolerance);
            site.SetAttribute("CombineBlocksInStoreys", Settings.Default.CreateStoreyBlocks ? "1" : "0");
            site.SetAttribute("ImportGBXMLThermalProperties", Settings.Default.GbXMLThermalProperties ? "1" : "0");
            site.SetAttribute("AllowOpenManifoldBuildingBlocks", Settings.Default.AllowOpenManifoldBlocks ? "1" : "0");
            site.SetAttribute("ImportGBXMLBlockMode", Settings.Default.ImportAsBuildingBlocks ? "1" : "0");
            site.SetAttribute("ImportGBXMLShadeSurfaces", Settings.Default.ImportShadeSurfaces ? "1" : "0");
            site.SetAttribute("MergeCoPlanarGBXMLShadeSurfaces", Settings.Default.MergeCoplanarSurfaces ? "1" : "0");
            if (sketchControl.GotoBuilding(0) == 0)
            {
                throw new Exception("sketchControl.GotoBuilding returned an error");
            }
            var gbXMLFile = (SketchDGBXMLFile)sketchControl.GetGBXMLFile();
            // LoadFile signals success with 1, so any other value is treated as failure, whereas
            // the other sketch calls here use 0 as failure.
            if (gbXMLFile.LoadFile(_gbXMLFile) != 1)
            {
                throw new Exception("Sketch couldn't load gbXML file '" + _gbXMLFile + "'");
            }
            if (gbXMLFile.ImportModel() == 0)
            {
                throw new Exception("Sketch couldn't import GBXML model");
            }
            // Deletion happens only after a successful import; only an IOException is turned into
            // a warning, and any other exception type propagates.
            if (_removegbXMLAfterLoad)
            {
                try
                {
                    File.Delete(_gbXMLFile);
                }
                catch (IOException)
                {
                    Warning("couldn't delete gbXML file '" + _gbXMLFile + "'");
                }
            }
            if (_calledByRevit)
            {
                sketchControl.SetRevitFlag(1);
            }
            // Building index 0 is the single building that PopulateBuildingTree and ShowReport
            // also read; the tolerances are written again at building level.
            ISketchDBuilding building = (ISketchDBuilding)((ISketchDSite)sketchControl.GetSite()).GetBuildingFromIndex(0, -1);
            building.SetAttribute("AdjacencySeparationTolerance", Settings.Default.AdjacencySeparationTolerance);
            building.SetAttribute("AdjacencyAngularTolerance", Settings.Default.AdjacencyAngularTolerance);
            ((ISketchDSite)sketchControl.GetSite()).AddAttribute("SourceApplication", "Revit");
            // The post-processor receives the loaded file, its path, the site and the building;
            // its report is kept for the Model Report actions.
            var postProcessor = new PostProcessor(gbXMLFile, _gbXMLFile, site, building);
            postProcessor.Process();
            ModelReport = postProcessor.ModelReport;
            sketchControl.FitWindow();
            // Fits the imported model in view and starts in orbit mode; failing to set the command
            // throws.
            if (sketchControl.SetCommand("ORBITVIEW") == 0)
            {
                throw new Exception("Sketch couldn't set orbit view");
            }
            
        }

        /// <summary>
        /// Add building, blocks and zones to tree
        /// </summary>
        private void PopulateBuildingTree()
        {
            ISketchDSite site = (ISketchDSite)sketchControl.GetSite();
            // The tree mirrors sketch indices: the building is root 0, block i is child i and zone
            // j of block i is its child j. For example, zone 3 of block 2 is
            // Nodes[0].Nodes[2].Nodes[3], which axSketch1_ChangedDecompositionLevel relies on.
            BuildingTreeView.Nodes.Clear();
            _building = new BuildingNode((ISketchDBuilding)site.GetBuildingFromIndex(0, -1));
            BuildingTreeView.Nodes.Add(_building);
            for (int i = 0; i < _building.PerimeterBlockCount; i++)
            {
                var block = new PerimiterBlockNode(_building, i);
                _building.Nodes.Add(block);
                for (int j = 0; j < block.ZoneCount; j++)
                {
                    block.Nodes.Add(new ZoneNode(block.GetZoneFromIndex(j), i, j));
                }
            }

            BuildingTreeView.ExpandAll();
        }

        /// <summary>
        /// Setup the template dropdort arrays
        /// </summary>
        private void PopulateTemplateDropdowns()
        {
            // Each dropdown is paired with its image list and with the attribute name it writes on
            // the selected node.
            ISketchDSite site = (ISketchDSite)sketchControl.GetSite();
            _templateDDs.Add(new TemplateDropdown(locationDropdownTree, "LocationTemplate", locationImageList, site, _categories));
            _templateDDs.Add(new TemplateDropdown(activityDropdownTree, "ActivityTemplate", activityImageList, site, _categories));
            _templateDDs.Add(new TemplateDropdown(constructionDropdownTree, "ConstructionTemplate", ConstructionImageList, site, _categories));
            _templateDDs.Add(new TemplateDropdown(glazingDropdownTree, "GlazingTemplate", GlazingImageList, site, _categories));
            _templateDDs.Add(new TemplateDropdown(HVACDropdownTree, "HVACTemplate", HVACImageList, site, _categories));
            _templateDDs.Add(new TemplateDropdown(lightingDropdownTree, "LightingTemplate", LightingImageList, site, _categories));

            // All dropdowns open their tree at the location dropdown's position, and BringToFront
            // keeps each dropdown header above any tree that has been opened.
            foreach (TemplateDropdown template in _templateDDs)
            {
                template.TreeviewLocation = _templateDDs[0].Dropdown.Location;
                template.Dropdown.BringToFront();
            }
        }

        /// <summary>
        /// Finds the widest dropdown and its X position, then moves the splitter so the template
        /// pane fits it plus 5 pixels. For example, a 792-pixel container whose widest dropdown is
        /// 134 wide at X 13 gets 792 - (134 + 13 + 5) = 640.
        /// </summary>
        private void SetTemplatePanelWidth()
        {
            int iWidth = 0;
            int iLocation = 0;
            foreach(TemplateDropdown template in _templateDDs)
            {
                DropdownTree dd = template.Dropdown;
                if(dd.Width > iWidth)
                {
                    iWidth = dd.Width;
                    iLocation = dd.Location.X;
                }
                    
            }
            splitContainer2.SplitterDistance = splitContainer2.Width - (iWidth + iLocation + 5);
        }

        /// <summary>
        ///  Setup dialog for saving html report
        /// </summary>
        /// <param name="title"></param>
        /// <param name="fileName"></param>
        /// <returns>false if user canceled</returns>
        private bool SetupSaveReportFileDialog(string title, string fileName, string html)
        {
            saveReportsFileDialog.DefaultExt = "html";
            saveReportsFileDialog.Filter = "HTML|*.html";
            saveReportsFileDialog.Title = title;
            saveReportsFileDialog.RestoreDirectory = true;
            saveReportsFileDialog.FileName = fileName;
            if (saveReportsFileDialog.ShowDialog() != DialogResult.OK)
            {
                return false;
            }

            try
            {
                using (TextWriter textWriter = new StreamWriter(saveReportsFileDialog.FileName))
                {
                    textWriter.Write(html);
                }
            }
            catch (Exception e)
            {
                Warning("Couldn't write report file '" + saveReportsFileDialog.FileName + "': " + e.Message);
            }

            return true;
        }

        /// <summary>
        /// display html report in a browser window
        /// </summary>
        /// <param name="who">which report</param>
        private void ShowReport(string who)
        {
            // Builds the reports again from the current building on every call, so template
            // changes made since the last call are included.
            ISketchDBuilding building = (ISketchDBuilding)((ISketchDSite)sketchControl.GetSite()).GetBuildingFromIndex(0, -1);
            var report = new BuildingReport(building);
            string[] reports = report.GetSurfaceReports();

            // Index 0 is the summary report; any other value of who selects the surface report at
            // index 1.
            string html = who == "summary" ? reports[0] : reports[1];
            Browser b = new Browser();
            // The HTML is shown in a separate, non-modal Browser window.
            b.SetUrl("about:blank", html);
            b.Show();
        }

        /// <summary>
        /// Get information from registry and initialise controls
        /// </summary>
        private void gbXML2dsbForm_Shown(object sender, EventArgs e)
        {
            // The form stays disabled while it is being populated, so no input reaches half-built
            // controls.
            Enabled = false;
            _projectName = Path.GetFileNameWithoutExtension(_gbXMLFile);
            _dbProgramFolder = GetDBProgramFolder();
            _dbDataFolder = _dbProgramFolder + "\\Data";
            // The categories must be loaded before PopulateControls, because
            // PopulateTemplateDropdowns passes them to every TemplateDropdown.
            _categories = new LocalisedCategories(_dbDataFolder + "\\LocalisedCategories_1.txt");
            PopulateControls();
           
            Enabled = true;
        }

        private void BuildingTreeView_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if (!_started)
            {
                return;
            }
            // Every node in the tree comes from PopulateBuildingTree and is cast to SiteTreeNode
            // here; UpdateSketch moves the sketch to the chosen building, block or zone.
            _selectedSiteNode = (SiteTreeNode)e.Node;
            _selectedSiteNode.UpdateSketch(sketchControl);
            foreach (TemplateDropdown dd in _templateDDs)
            {
                // The location dropdown always targets the building node; the others target the
                // node just selected.
                dd.SetSelectedNode(dd.IsLocationNode ? _building : _selectedSiteNode);
            }
            // Runs on the first handled selection, after the dropdowns have been created and
            // filled.
            if (_firstBuildingCall)
            {
               
                SetTemplatePanelWidth();
                _firstBuildingCall = false;
            }
        }

        private void exitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void saveDBToolStripMenuItem_Click(object sender, EventArgs e)
        {
            saveDBFileDialog.DefaultExt = "skh";
            saveDBFileDialog.Filter = "SyraTix|*.skh";
            saveDBFileDialog.Title = "Save in SyraTix format";
            saveDBFileDialog.RestoreDirectory = true;
            saveDBFileDialog.FileName = _projectName;
            if (saveDBFileDialog.ShowDialog() != DialogResult.OK)
            {
                return;
            }
            // DocumentFileSaveAs takes the folder, with a trailing backslash, and the bare name
            // separately, as OpenDocumentFile does.
            string directory = Path.GetDirectoryName(saveDBFileDialog.FileName) + "\\";
            string file = Path.GetFileNameWithoutExtension(saveDBFileDialog.FileName);
            if (sketchControl.DocumentFileSaveAs(file, directory) == 0)
            {
                Warning("Couldn't save SyraTix file: " + directory + file);
            }
        }

        private void saveReportsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ISketchDBuilding building = (ISketchDBuilding)((ISketchDSite)sketchControl.GetSite()).GetBuildingFromIndex(0, -1);
            var report = new BuildingReport(building);
            string[] reports = report.GetSurfaceReports();
            // The surface report dialog appears only if the summary dialog was not cancelled.
            if (SetupSaveReportFileDialog("Save Summary Report", _projectName + "_Summary", reports[0]))
            {
                SetupSaveReportFileDialog("Save Surface Report", _projectName + "_Surface", reports[1]);
            }
        }

        private void saveAsGBXMLToolStripMenuItem_Click(object sender, EventArgs e)
        {
            saveGBXMLFileDialog.DefaultExt = "xml";
            saveGBXMLFileDialog.Filter = "GBXML|*.xml";
            saveGBXMLFileDialog.Title = "Save as GBXML";
            saveGBXMLFileDialog.RestoreDirectory = true;
            saveGBXMLFileDialog.FileName = _projectName;
            if (saveGBXMLFileDialog.ShowDialog() != DialogResult.OK)
            {
                return;
            }
         
            // Copies the input file unchanged, overwriting any existing target; edits made in the
            // sketch are not part of this copy.
            if (File.Exists(_gbXMLFile))
            {
                File.Copy(_gbXMLFile, saveGBXMLFileDialog.FileName, true);
                return;
            }
            Warning("Source file '" + _gbXMLFile + "' does not exist");
        }

        private void fitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            sketchControl.FitWindow();
        }

        private void panToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Each view handler is shared by the View menu item and the toolbar button, and
            // switches the sketch control's interactive command.
            sketchControl.SetCommand("PanView");
        }

        private void zoomWindowToolStripMenuItem_Click(object sender, EventArgs e)
        {
            sketchControl.SetCommand("ZoomView");
        }

        private void dynamicWindowToolStripMenuItem_Click(object sender, EventArgs e)
        {
            sketchControl.SetCommand("DynamicZoom");
        }

        private void orbitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            sketchControl.SetCommand("OrbitView");
        }

        private void selectToolStripMenuItem_Click(object sender, EventArgs e)
        {
            sketchControl.SetCommand("SelectItem");
        }

        private void B_ModelReport_Click(object sender, EventArgs e)
        {
           // ModelReport is set by LoadBuilding once the model is loaded.
           ModelReport.View();
        }

        private void B_SummaryReport_Click(object sender, EventArgs e)
        {
            ShowReport("summary");
        }

        private void B_SurfaceReport_Click(object sender, EventArgs e)
        {
            // Any value other than "summary" makes ShowReport choose the surface report.
            ShowReport("");
        }



        private void dropdownTree_Selected(object sender, EventArgs e)
        {
            // The building tree is disabled while a dropdown is open, so the node that will
            // receive the template cannot change before a choice is made.
            BuildingTreeView.Enabled = false;
            DropdownTree DDT = sender as DropdownTree;
            if (DDT != null)
            {
                // Each dropdown's Tag holds its TemplateDropdown wrapper; without it, the click
                // only disables the tree.
                TemplateDropdown TD = DDT.Tag as TemplateDropdown;
                if (TD != null)
                {
                    TD.Open(templatesPanel.Width, templatesPanel.Height);
                }
            }
        }

        private void dropdownTree_DeSelected(object sender, EventArgs e)
        {
            DropdownTree DDT = sender as DropdownTree;
            if (DDT != null)
            {
                TemplateDropdown TD = DDT.Tag as TemplateDropdown;
                if (TD != null)
                {
                    TD.Close();
                }
            }
            // Headers are brought to the front again after closing, so no dropdown header stays
            // hidden behind another dropdown's tree.
            foreach (TemplateDropdown template in _templateDDs)
            {
                template.Dropdown.BringToFront();
            }
            BuildingTreeView.Enabled = true;
        }

        private void dropdownTree_NodeSelected(object sender, TreeNodeMouseClickEventArgs e)
        {
            // Category nodes only group items; clicking one leaves the dropdown open and assigns
            // nothing.
            if (e.Node is CategoryNode)
            {
                return;
            }
            // Any node that is not a category is cast to ItemNode, which carries the template ID
            // to assign.
            ItemNode INode = (ItemNode)e.Node;

            DropdownTree DDT = sender as DropdownTree;
            if (DDT != null)
            {
                TemplateDropdown TD = DDT.Tag as TemplateDropdown;
                if (TD != null)
                {
                    TD.Dropdown.SelectedItemText = INode.Text;
                    // Closes the dropdown and re-enables the tree through the DeSelected handler
                    // before writing the attribute, passing null as the event arguments.
                    dropdownTree_DeSelected(sender, null);
                    _selectedSiteNode.SetAttributeId(TD.AttributeName, INode.ItemID);
                }
            }
        }

        private void CloseButton_Click(object sender, EventArgs e)
        {
           Close();
        }

        private void StartDBButton_Click(object sender, EventArgs e)
        {
            // Saves the current model under the project name in the temp folder, then launches the
            // executable from the install folder with the quoted path of that file.
            string tempFile = Path.GetTempPath() + _projectName + ".skh";
            if (sketchControl.DocumentFileSaveAs(_projectName, Path.GetTempPath()) == 0)
            {
                Failed("Couldn't export gbXML to SyraTix format '" + tempFile + "'");
            }
            try
            {
                Process.Start(_dbProgramFolder + "\\SyraTix.exe", "\"" + tempFile + "\"");
            }
            catch (Exception ex)
            {
                Failed("Couldn't start SyraTix, the following message was returned: " + ex.Message);
            }
        }

        private void checkBox1_CheckStateChanged(object sender, EventArgs e)
        {
            // Export and launch stay disabled until the user confirms having checked the summary
            // report.
            StartDBButton.Enabled = checkBox1.Checked;
        }

        /// <summary>
        /// Maps a level change in the sketch to the matching tree node by index. Setting
        /// SelectedNode raises AfterSelect, which updates the sketch and the dropdowns.
        /// </summary>
        private void axSketch1_ChangedDecompositionLevel(object sender, AxSKETCHLib._DSketchEvents_ChangedDecompositionLevelEvent e)
        {
            Int32 buildingIndex = sketchControl.GetCurrentBuildingIndex();
            Int32 blockIndex;
            switch (e.newLevel)
            {
                case (Int32)DecompositionLevel.BUILDING:
                    BuildingTreeView.SelectedNode = BuildingTreeView.Nodes[buildingIndex];
                    break;
                case (Int32)DecompositionLevel.BLOCK:
                    // A block-level change selects a tree node only when the current object is a
                    // BUILDINGBLOCK; for other object types the tree selection stays as it was.
                    if (sketchControl.GetCurrentObjectType() == "BUILDINGBLOCK")
                    {
                        blockIndex = sketchControl.GetCurrentPerimeterBlockIndex();
                        BuildingTreeView.SelectedNode = BuildingTreeView.Nodes[buildingIndex].Nodes[blockIndex];
                    }
                    break;
                case (Int32)DecompositionLevel.ZONE:
                    // A zone-level change selects zone z of block b under the current building
                    // only when the current object is a ZONE; for example, block 1 and zone 0
                    // select Nodes[buildingIndex].Nodes[1].Nodes[0].
                    blockIndex = sketchControl.GetCurrentPerimeterBlockIndex();
                    string type = sketchControl.GetCurrentObjectType();
                    if (type == "ZONE")
                    {
                        Int32 zoneIndex = sketchControl.GetCurrentZoneIndex();
                        BuildingTreeView.SelectedNode = BuildingTreeView.Nodes[buildingIndex].Nodes[blockIndex].Nodes[zoneIndex];
                    }
                    break;
            }
        }
    }



}
