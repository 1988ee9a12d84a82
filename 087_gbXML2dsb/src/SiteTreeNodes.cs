using System.Windows.Forms;
using SKETCHLib;

namespace gbXML2dsb
{
    /// <summary>
    /// Decomposition levels reported by the sketch control's ChangedDecompositionLevel event.
    /// </summary>
    public enum DecompositionLevel
    {
        BUILDING = 1,
        BLOCK = 2,
        ZONE = 3
    }

    /// <summary>
    /// A node of the building tree: a building, block or zone of the sketch, whose template
    /// attributes the dropdowns read and set.
    /// </summary>
    public abstract class SiteTreeNode : TreeNode
    {
        /// <summary>
        /// Moves the sketch to the object of this node.
        /// </summary>
        public abstract void UpdateSketch(AxSKETCHLib.AxSketch sketch);

        public abstract string GetAttributeId(string attributeName);

        public abstract void SetAttributeId(string attributeName, string id);
    }

    public class BuildingNode : SiteTreeNode
    {
        public ISketchDBuilding Building { get; private set; }

        public int PerimeterBlockCount
        {
            get { return Building.GetNumberOfPerimeterBlocks(); }
        }

        public BuildingNode(ISketchDBuilding building)
        {
            Building = building;
            Text = building.GetAttribute("Title");
        }

        public override void UpdateSketch(AxSKETCHLib.AxSketch sketch)
        {
            sketch.GotoBuilding(0);
        }

        public override string GetAttributeId(string attributeName)
        {
            return Building.GetAttribute(attributeName);
        }

        public override void SetAttributeId(string attributeName, string id)
        {
            Building.SetAttribute(attributeName, id);
        }
    }

    public class PerimiterBlockNode : SiteTreeNode
    {
        private readonly ISketchDPerimeterBlock _block;
        private readonly int _blockIndex;

        public int ZoneCount
        {
            get { return _block.GetNumberOfZones(); }
        }

        public PerimiterBlockNode(BuildingNode building, int blockIndex)
        {
            _block = (ISketchDPerimeterBlock)building.Building.GetPerimeterBlockFromIndex(blockIndex);
            _blockIndex = blockIndex;
            Text = _block.GetAttribute("Title");
        }

        public ISketchDZone GetZoneFromIndex(int zoneIndex)
        {
            return (ISketchDZone)_block.GetZoneFromIndex(zoneIndex);
        }

        public override void UpdateSketch(AxSKETCHLib.AxSketch sketch)
        {
            sketch.GotoPerimeterBlock(0, _blockIndex);
        }

        public override string GetAttributeId(string attributeName)
        {
            return _block.GetAttribute(attributeName);
        }

        public override void SetAttributeId(string attributeName, string id)
        {
            _block.SetAttribute(attributeName, id);
        }
    }

    public class ZoneNode : SiteTreeNode
    {
        private readonly ISketchDZone _zone;
        private readonly int _blockIndex;
        private readonly int _zoneIndex;

        public ZoneNode(ISketchDZone zone, int blockIndex, int zoneIndex)
        {
            _zone = zone;
            _blockIndex = blockIndex;
            _zoneIndex = zoneIndex;
            Text = zone.GetAttribute("Title");
        }

        public override void UpdateSketch(AxSKETCHLib.AxSketch sketch)
        {
            sketch.GotoZone(0, _blockIndex, _zoneIndex);
        }

        public override string GetAttributeId(string attributeName)
        {
            return _zone.GetAttribute(attributeName);
        }

        public override void SetAttributeId(string attributeName, string id)
        {
            _zone.SetAttribute(attributeName, id);
        }
    }
}
