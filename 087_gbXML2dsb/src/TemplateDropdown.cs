using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using SKETCHLib;
using System.Drawing;

namespace gbXML2dsb {
    /// <summary>
    /// Represents an instance of a template that is displayed in a dropdown tree.
    /// </summary>
    class TemplateDropdown {
        private readonly DropdownTree _ddt;
        private readonly string _attributeName;
        private readonly bool _isLocationDd;
        private readonly Point _closedLocation;

        /// <summary>
        /// Gets the dropdown tree.
        /// </summary>
        public DropdownTree Dropdown {
            get { return _ddt; }
        }

        /// <summary>
        /// Gets a boolean value indicating if this dropdown contains location 
        /// </summary>
        public bool IsLocationNode {
            get { return _isLocationDd; }
        }

        /// <summary>
        /// Gets the name of the attribute that this dropdown represents.
        /// </summary>
        public string AttributeName {
            get { return _attributeName; }
        }

        /// <summary>
        /// Gets or sets the location of the dropdown tree when it's open.
        /// </summary>
        public Point TreeviewLocation { get; set; }
           

        /// <summary>
        /// Initializes a new instance of the TemplateDropdown class.
        /// </summary>
        /// <param name="ddt">A reference to a DropdownTree control instance.</param>
        /// <param name="templateRoot">The template attribute e.g. Zone, Assembly, Location</param>
        /// <param name="icons">The images for the tree</param>
        /// <param name="site">An ISketchDSite object.</param>
        /// <param name="categories">The localised categories</param>
        public TemplateDropdown(DropdownTree ddt, string templateRoot, ImageList icons, ISketchDSite site, LocalisedCategories categories) {
            // The template table name is the root plus "s", and the DSB attribute holding the
            // chosen template is the root plus "Id".
            _isLocationDd = templateRoot == "LocationTemplate";
            _attributeName = templateRoot + "Id";
            string tableName = templateRoot + "s";

            ddt.Nodes = CreateTemplateTree(site, tableName, categories);

            // Saved before any opening so Close can put the tree back where the designer placed
            // it.
            _closedLocation = ddt.Location;
            _ddt = ddt;
            ddt.Tag = this;
            ddt.Icons = icons;
            ddt.AutoScroll = false;
            ddt.AutoSize = true;
            ddt.AutoSizeMode = AutoSizeMode.GrowAndShrink;
        }

        /// <summary>
        /// Sets the selected node of the dropdown tree based on an attribute value
        /// inside a DSB file.
        /// </summary>
        /// <param name="node">Information about the current node.</param>
        public void SetSelectedNode(SiteTreeNode node) {
            _ddt.SetSelectedNode(node.GetAttributeId(AttributeName));
        }

        /// <summary>
        /// Opens the dropdown tree so that it is drawn to the front and takes up
        /// the whole application space.
        /// </summary>
        /// <param name="containerWidth">The width of the app in pixels.</param>
        /// <param name="containerHeight">The height of the app in pixels.</param>
        public void Open(int containerWidth, int containerHeight) {
            _ddt.AutoSize = false;

            _ddt.Location = TreeviewLocation;
            // Fills the rest of the container, leaving a 2-pixel margin on the right and bottom.
            _ddt.Size = new Size(containerWidth - TreeviewLocation.X - 2, containerHeight - TreeviewLocation.Y - 2);
            _ddt.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            _ddt.BringToFront();
        }

        /// <summary>
        /// Closes the dropdown tree so that it is drawn in the left hand corner.
        /// </summary>
        public void Close() {
            _ddt.Location = _closedLocation;
            _ddt.Anchor = AnchorStyles.Top | AnchorStyles.Left;
            _ddt.AutoSize = true;
            _ddt.AutoSizeMode = AutoSizeMode.GrowAndShrink;
        }

        /// <summary>
        /// Creates a tree of nodes that represent the items in a template table (such as an Assembly
        /// of Zone table).
        /// </summary>
        /// <param name="site">An ISketchDSite object.</param>
        /// <param name="templateName">The name of the table requested.</param>
        /// <param name="categories">The localised categories</param>
        /// <returns>An array of subtrees that contains the table's items.</returns>
        /// <exception cref="Exception">Thrown when an invalid category Id is found in the table.</exception>
        private TreeNode[] CreateTemplateTree(ISketchDSite site, string templateName, LocalisedCategories categories) {
            ISketchDTable template = (ISketchDTable)site.GetTable(templateName);

            IList<CategoryNode> categoryNodeList = new List<CategoryNode>();
            int numCategories = template.GetNumberOfCategories();
            // Category positions run from 1; records find their parent by this position, not by
            // the category ID.
            for (int i = 1; i <= numCategories; i++) {
                string categoryIndexStr = template.GetCategoryFromIndex(i);
                int categoryIndex;
                if (Int32.TryParse(categoryIndexStr, out categoryIndex)) {
                    // category index with an integer value
                    String categoryStr = categories.CatList[categoryIndex];
                    // Categories whose text starts with "_" are dropped, and their items are
                    // silently left out of the tree below.
                    if (!categoryStr.StartsWith("_")) {
                        // don't include massless material templates
                        categoryNodeList.Add(new CategoryNode(categoryStr, categoryIndex, i));
                    }
                } else {
                    // A non-numeric category is shown by its raw text, with ID 0 since the failed
                    // parse sets it to zero.
                    categoryNodeList.Add(new CategoryNode(categoryIndexStr, categoryIndex, i));
                }
            }

            int recordCount = template.GetNumberOfRecords();
            for (int i = 0; i < recordCount; i++) {
                SKETCHLib.ISketchDRecord record = (SKETCHLib.ISketchDRecord)template.GetRecordFromIndex(i);
                string templateId = record.GetDataByIndex(0);
                string templateText = record.GetDataByIndex(1);
                string categoryIdStr = record.GetDataByIndex(2);
                int categoryIndex;
                bool isValidInt = Int32.TryParse(categoryIdStr, out categoryIndex);
                // Category 0 or a non-number in a record aborts the whole tree; a valid number
                // with no matching category drops the record.
                if (isValidInt && categoryIndex > 0) {
                    CategoryNode parentCategory = categoryNodeList.FirstOrDefault(n => n.CategoryIndex == categoryIndex);
                    if (parentCategory != null) {
                        parentCategory.Nodes.Add(new ItemNode(templateText, templateId));
                    }
                } else {
                    String iDStr = templateId;
                    String iText = templateText;
                    throw new Exception("Invalid category Id in Sketch Record Id = " + iDStr
                        + ", text = " + iText + ", value=" + categoryIdStr);
                }
            }

            return categoryNodeList.ToArray();
        }
    }
}
