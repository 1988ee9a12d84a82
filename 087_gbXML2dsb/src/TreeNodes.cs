using System;
using System.Windows.Forms;

namespace gbXML2dsb
{
    /// <summary>
    /// Represents a node in a dropdown tree that represents a category.
    /// </summary>
    public class CategoryNode : TreeNode
    {
        /// <summary>
        /// Gets the unique ID of this category.
        /// </summary>
        public int CategoryID { get; private set; }

        /// <summary>
        /// Gets the index of this category.
        /// </summary>
        public int CategoryIndex {get; private set;}

        /// <summary>
        /// Initializes a new instance of the CategoryNode class.
        /// </summary>
        /// <param name="categoryText">The text for this category.</param>
        /// <param name="categoryID">Unique ID for this category.</param>
        /// <param name="categoryIndex">Index value for this category</param>
        public CategoryNode(string categoryText, int categoryID, int categoryIndex)
        {
            // Image 0 marks category nodes; item nodes use image 1, so the tree's image list needs
            // both.
            Text = categoryText;
            CategoryID = categoryID;
            CategoryIndex = categoryIndex;
            ImageIndex = 0;
            SelectedImageIndex = 0;
        }
    }

    /// <summary>
    /// Represents a node in a dropdown tree that isn't a category.
    /// </summary>
    public class ItemNode : TreeNode
    {
        /// <summary>
        /// Gets the unique ID of this node.
        /// </summary>
        public string ItemID
        {
            // Stored in TreeNode.Name so that lookup by key, such as Nodes.Find, finds items by
            // their ID.
            get { return Name; }
            private set { Name = value; }
        }

        /// <summary>
        /// Initializes a new instance of the ItemNode class.
        /// </summary>
        /// <param name="itemText">The text for this node.</param>
        /// <param name="itemID">The unique ID for this node.</param>
        public ItemNode(string itemText, string itemID)
        {
            Text = itemText;
            ItemID = itemID;
            ImageIndex = 1;
            SelectedImageIndex = 1;
        }
    }
}
