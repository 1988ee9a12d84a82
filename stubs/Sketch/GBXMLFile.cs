// Stand-in for the gbXML file object of the native Sketch control (GetGBXMLFile): LoadFile reads a
// gbXML document, ImportModel builds the blocks, zones, surfaces, adjacencies and openings of its
// spaces into the control's current building.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace Sketch
{
    public class GBXMLFile
    {
        private static readonly string[] GroundTypes = { "SlabOnGrade", "UndergroundWall", "UndergroundSlab", "UndergroundCeiling" };
        private readonly SketchOcx _sketch;
        private XDocument _document;

        public GBXMLFile(SketchOcx sketch)
        {
            _sketch = sketch;
        }

        public short LoadFile(string path)
        {
            try
            {
                _document = XDocument.Load(path);
            }
            catch (Exception)
            {
                _document = null;
                return 0;
            }
            return (short)(_document.Root.Name.LocalName == "gbXML" ? 1 : 0);
        }

        public short ImportModel()
        {
            if (_document == null || _sketch.CurrentBuilding == null)
            {
                return 0;
            }
            XElement root = _document.Root;
            XNamespace ns = root.Name.Namespace;
            double length = Factor((string)root.Attribute("lengthUnit"));
            double area = Factor((string)root.Attribute("areaUnit")) * Factor((string)root.Attribute("areaUnit"));
            double volume = Math.Pow(Factor((string)root.Attribute("volumeUnit")), 3);
            XElement gbBuilding = root.Descendants(ns + "Building").FirstOrDefault();
            List<XElement> spaces = root.Descendants(ns + "Space").ToList();
            if (gbBuilding == null || spaces.Count == 0)
            {
                return 0;
            }

            Building building = _sketch.CurrentBuilding;
            building.Blocks.Clear();
            building.SetAttribute("Title", (string)gbBuilding.Element(ns + "Name") ?? (string)gbBuilding.Attribute("id"));
            // One block per storey, or one block per space.
            bool storeyBlocks = _sketch.Site.GetAttribute("CombineBlocksInStoreys") == "1";
            var zones = new Dictionary<string, Zone>();
            foreach (XElement space in spaces)
            {
                string key = storeyBlocks ? (string)space.Attribute("buildingStoreyIdRef") ?? "" : (string)space.Attribute("id");
                XElement storey = root.Descendants(ns + "BuildingStorey").FirstOrDefault(s => (string)s.Attribute("id") == key);
                PerimeterBlock block = building.Blocks.FirstOrDefault(b => b.GetAttribute("Key") == key);
                if (block == null)
                {
                    building.Blocks.Add(block = new PerimeterBlock { Parent = building });
                    block.SetAttribute("Key", key);
                    block.SetAttribute("Title", (string)(storey ?? space).Element(ns + "Name") ?? "Block " + building.Blocks.Count);
                }
                var zone = new Zone { Parent = block, Handle = zones.Count + 1, BlockIndex = building.Blocks.IndexOf(block) };
                zone.SetAttribute("Title", (string)space.Element(ns + "Name") ?? (string)space.Attribute("id"));
                zone.SetAttribute("IncludeZone", "1");
                zone.FloorArea = Number(space.Element(ns + "Area")) * area;
                zone.Volume = Number(space.Element(ns + "Volume")) * volume;
                block.Zones.Add(zone);
                zones[(string)space.Attribute("id")] = zone;
            }

            foreach (XElement gbSurface in root.Descendants(ns + "Surface"))
            {
                string surfaceType = (string)gbSurface.Attribute("surfaceType") ?? "";
                List<Zone> adjacent = gbSurface.Elements(ns + "AdjacentSpaceId")
                    .Select(a => (string)a.Attribute("spaceIdRef")).Where(zones.ContainsKey).Select(id => zones[id]).ToList();
                double[] normal = Normal(gbSurface.Element(ns + "PlanarGeometry"), ns, length);
                for (int k = 0; k < adjacent.Count; k++)
                {
                    // The polygon faces away from the first space, so the second space sees it reversed.
                    double sign = k == 0 ? 1 : -1;
                    double norm = Math.Sqrt(normal[0] * normal[0] + normal[1] * normal[1] + normal[2] * normal[2]);
                    double tilt = Math.Acos(Math.Max(-1, Math.Min(1, sign * normal[2] / norm))) * 180 / Math.PI;
                    double azimuth = (Math.Atan2(sign * normal[0], sign * normal[1]) * 180 / Math.PI + 360) % 360;
                    var surface = new Surface
                    {
                        Type = surfaceType.Contains("Wall") ? 3 : tilt > 90 ? 0 : tilt < 0.5 ? 1 : 2,
                        Tilt = tilt,
                        Azimuth = azimuth,
                        Area = norm / 2
                    };
                    var adjacency = new Adjacency
                    {
                        Condition = GroundTypes.Contains(surfaceType) ? 1 : 0,
                        External = adjacent.Count == 1,
                        ZoneHandle = adjacent.Count == 1 ? 0 : adjacent[1 - k].Handle,
                        GrossArea = surface.Area
                    };
                    foreach (XElement gbOpening in gbSurface.Elements(ns + "Opening"))
                    {
                        double[] n = Normal(gbOpening.Element(ns + "PlanarGeometry"), ns, length);
                        string openingType = (string)gbOpening.Attribute("openingType") ?? "";
                        adjacency.Openings.Add(new Opening
                        {
                            Type = openingType.Contains("Door") ? 1 : openingType == "Air" ? 4 : 0,
                            Area = Math.Sqrt(n[0] * n[0] + n[1] * n[1] + n[2] * n[2]) / 2
                        });
                    }
                    surface.Adjacencies.Add(adjacency);
                    adjacent[k].Surfaces.Add(surface);
                }
            }
            _sketch.Invalidate();
            return 1;
        }

        /// <summary>Metres per unit of a gbXML length unit.</summary>
        private static double Factor(string unit)
        {
            switch (unit)
            {
                case "Feet": case "SquareFeet": case "CubicFeet": return 0.3048;
                case "Inches": case "SquareInches": case "CubicInches": return 0.0254;
                case "Millimeters": case "SquareMillimeters": case "CubicMillimeters": return 0.001;
                case "Centimeters": case "SquareCentimeters": case "CubicCentimeters": return 0.01;
                default: return 1;
            }
        }

        private static double Number(XElement element)
        {
            return element == null ? 0 : double.Parse(element.Value, CultureInfo.InvariantCulture);
        }

        /// <summary>Newell's normal of the polygon (its length is twice the area), in metres.</summary>
        private static double[] Normal(XElement planarGeometry, XNamespace ns, double length)
        {
            var normal = new double[3];
            if (planarGeometry == null)
            {
                return normal;
            }
            List<double[]> points = planarGeometry.Descendants(ns + "CartesianPoint")
                .Select(p => p.Elements(ns + "Coordinate").Select(c => Number(c) * length).ToArray()).ToList();
            for (int i = 0; i < points.Count; i++)
            {
                double[] a = points[i], b = points[(i + 1) % points.Count];
                normal[0] += (a[1] - b[1]) * (a[2] + b[2]);
                normal[1] += (a[2] - b[2]) * (a[0] + b[0]);
                normal[2] += (a[0] - b[0]) * (a[1] + b[1]);
            }
            return normal;
        }
    }
}
