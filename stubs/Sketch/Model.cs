// Stand-in for the document model of the native Sketch control (site, buildings, perimeter blocks,
// zones, surfaces, adjacencies, openings, template tables). Only the members its callers use; the
// objects reach callers through Dispatch, typed as the SKETCHLib interfaces. Saved as XML (.skh).
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace Sketch
{
    public class Attr
    {
        [XmlAttribute] public string Name;
        [XmlAttribute] public string Value;
    }

    /// <summary>An object with named attributes; an attribute it does not hold is inherited from its parent.</summary>
    public abstract class SketchObject
    {
        [XmlElement("Attribute")] public List<Attr> Attributes = new List<Attr>();
        [XmlIgnore] public SketchObject Parent;

        public string GetAttribute(string attributeName)
        {
            Attr attr = Attributes.FirstOrDefault(a => a.Name == attributeName);
            return attr != null ? attr.Value : (Parent != null ? Parent.GetAttribute(attributeName) : "");
        }

        public short SetAttribute(string attributeName, string attribute)
        {
            Attr attr = Attributes.FirstOrDefault(a => a.Name == attributeName);
            if (attr == null)
            {
                Attributes.Add(attr = new Attr { Name = attributeName });
            }
            attr.Value = attribute;
            return 1;
        }
    }

    [XmlRoot("Sketch")]
    public class Site : SketchObject
    {
        [XmlElement("Table")] public List<Table> Tables = new List<Table>();
        [XmlElement("Building")] public List<Building> Buildings = new List<Building>();

        public short AddAttribute(string name, string attribute)
        {
            return SetAttribute(name, attribute);
        }

        public object GetTable(string name)
        {
            return Dispatch.Wrap(Tables.FirstOrDefault(t => t.Name == name));
        }

        public object GetBuildingFromIndex(int index, int bookmarkIndex)
        {
            return index >= 0 && index < Buildings.Count ? Dispatch.Wrap(Buildings[index]) : null;
        }

        /// <summary>Sets the parent links that the XML file does not hold.</summary>
        public void Link()
        {
            foreach (Building building in Buildings)
            {
                building.Parent = this;
                foreach (PerimeterBlock block in building.Blocks)
                {
                    block.Parent = building;
                    block.Zones.ForEach(zone => zone.Parent = block);
                }
            }
        }
    }

    public class Building : SketchObject
    {
        [XmlElement("Block")] public List<PerimeterBlock> Blocks = new List<PerimeterBlock>();

        public int GetNumberOfPerimeterBlocks()
        {
            return Blocks.Count;
        }

        public object GetPerimeterBlockFromIndex(int index)
        {
            return Dispatch.Wrap(Blocks[index]);
        }

        public object GetZoneFromHandle(int handle)
        {
            return Dispatch.Wrap(Blocks.SelectMany(b => b.Zones).FirstOrDefault(z => z.Handle == handle));
        }
    }

    public class PerimeterBlock : SketchObject
    {
        [XmlElement("Zone")] public List<Zone> Zones = new List<Zone>();

        public int GetNumberOfZones()
        {
            return Zones.Count;
        }

        public object GetZoneFromIndex(int index)
        {
            return Dispatch.Wrap(Zones[index]);
        }
    }

    public class Zone : SketchObject
    {
        [XmlAttribute] public int Handle;
        [XmlAttribute] public int BlockIndex;
        [XmlAttribute] public double Volume;
        [XmlAttribute] public double FloorArea;
        [XmlElement("Surface")] public List<Surface> Surfaces = new List<Surface>();

        /// <summary>The stand-in lumps no zones together.</summary>
        public short IsLumpedOut()
        {
            return 0;
        }

        public string GetChildZoneList()
        {
            return "";
        }

        public double GetLumpedVolume()
        {
            return Volume;
        }

        public double GetLumpedFloorArea()
        {
            return FloorArea;
        }

        public int GetNumberOfSurfaces()
        {
            return Surfaces.Count;
        }

        public object GetSurfaceFromIndex(int index)
        {
            return Dispatch.Wrap(Surfaces[index]);
        }

        public int GetPerimeterBlockIndex()
        {
            return BlockIndex;
        }
    }

    /// <summary>A face of a zone. Type: 0 floor, 1 flat roof or ceiling, 2 pitched roof, 3 wall.
    /// Tilt in degrees (0 faces up, 180 down), azimuth in degrees clockwise from north.</summary>
    public class Surface
    {
        [XmlAttribute] public int Type;
        [XmlAttribute] public double Tilt;
        [XmlAttribute] public double Azimuth;
        [XmlAttribute] public double Area;
        [XmlElement("Adjacency")] public List<Adjacency> Adjacencies = new List<Adjacency>();

        public new int GetType()
        {
            return Type;
        }

        public double GetTilt()
        {
            return Tilt;
        }

        public double GetAzimuth()
        {
            return Azimuth;
        }

        public double GetArea()
        {
            return Area;
        }

        public double GetGrossArea()
        {
            return Area;
        }

        public int GetNumberOfAdjacencies()
        {
            return Adjacencies.Count;
        }

        public object GetAdjacencyFromIndex(int index)
        {
            return Dispatch.Wrap(Adjacencies[index]);
        }
    }

    /// <summary>The part of a surface facing one other zone (ZoneHandle) or the outside (External).
    /// Condition: 0 not adjacent to ground, 1 adjacent to ground.</summary>
    public class Adjacency
    {
        [XmlAttribute] public int Condition;
        [XmlAttribute] public bool External;
        [XmlAttribute] public int ZoneHandle;
        [XmlAttribute] public double GrossArea;
        [XmlElement("Opening")] public List<Opening> Openings = new List<Opening>();

        public int GetAdjacency()
        {
            return Condition;
        }

        public short IsExternalAdjacency()
        {
            return (short)(External ? 1 : 0);
        }

        public int GetZoneHandle()
        {
            return ZoneHandle;
        }

        public double GetGrossArea()
        {
            return GrossArea;
        }

        public double GetNettArea()
        {
            return GrossArea - Openings.Sum(o => o.Area);
        }

        public int GetNumberOfOpenings()
        {
            return Openings.Count;
        }

        public object GetOpeningFromIndex(int index)
        {
            return Dispatch.Wrap(Openings[index]);
        }
    }

    /// <summary>Type: 0 window, 1 door, 4 hole.</summary>
    public class Opening
    {
        [XmlAttribute] public int Type;
        [XmlAttribute] public double Area;

        public new int GetType()
        {
            return Type;
        }

        public double GetArea()
        {
            return Area;
        }
    }

    /// <summary>A template table: categories (numbered from 1) and records of fields (id, name, category, ...).</summary>
    public class Table
    {
        [XmlAttribute] public string Name;
        [XmlElement("Category")] public List<string> Categories = new List<string>();
        [XmlElement("Record")] public List<Record> Records = new List<Record>();

        public int GetNumberOfCategories()
        {
            return Categories.Count;
        }

        public string GetCategoryFromIndex(int index)
        {
            return Categories[index - 1];
        }

        public int GetNumberOfRecords()
        {
            return Records.Count;
        }

        public object GetRecordFromIndex(int index)
        {
            return Dispatch.Wrap(Records[index]);
        }
    }

    public class Record
    {
        [XmlElement("Data")] public List<string> Data = new List<string>();

        public string GetDataByIndex(int index)
        {
            return Data[index];
        }
    }
}
