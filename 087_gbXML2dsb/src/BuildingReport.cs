/*
 * Builds two HTML reports for a building model: a per-zone surface listing and a per-zone summary
 * of areas and ratios. GetSurfaceReports walks the blocks and the included zones, and for each one
 * runs GenZoneReport and then ReportSurface on every qualifying surface. Those methods write table
 * rows through the HTML helpers and add to the per-zone area fields, which the summary row then
 * reads and adds into the column totals. AddSurfaceRow and AddAdjRow store orientation, slope,
 * adjacent zone and "other" text in fields, so AddOpeningRow must run after them for the same
 * adjacency. The writers must be assigned before any Html method is called.
 */
using System;
using System.Globalization;
using System.IO;

namespace gbXML2dsb
{
    class BuildingReport
    {
        /// <summary>
        /// Tilt tolerance in degrees. A tilt within 0.5 of 0, 90 or 180 counts as horizontal or
        /// vertical, so 89.7 is vertical and 89.4 is not.
        /// </summary>
        private const double SurfaceSlopeTol = 0.5;
        /// <summary>
        /// Compared with the zone "IncludeZone" attribute text; only zones whose attribute equals
        /// this string are reported.
        /// </summary>
        private const string At1 = "1";
        /// <summary>
        /// Number of summed summary columns (volume, floor, ceiling, external wall, internal wall,
        /// glazing). The ratio columns are not totalled.
        /// </summary>
        private const int SummaryColumns = 6;

        /// <summary>
        /// Values match the integer from opening.GetType(). Only Window through Hole produce a
        /// report row, but every opening's area is still added to a wall total.
        /// </summary>
        private enum OpeningType
        {
            None = -1,
            Window = 0,
            Door = 1,
            Vent = 2,
            SubSurface = 3,
            Hole = 4,
            CfdBoundarySupply = 5,
            CfdBoundaryExtract = 6,
            CfdBoundaryFixedTemperature = 7,
            CfdBoundaryHeat = 8,
            CfdBoundaryTwoWaySupply = 9,
            CfdBoundaryFourWaySupply = 10
        }

        //Rules relating surface tilt angle to surface type;
        private enum SurfaceTypes
        {
            /// <summary>
            /// Being -1, None sorts below Wall, so the "&lt;= Wall" test in GenZoneReport lets it
            /// through together with Floor, FlatRoof and PitchedRoof.
            /// </summary>
            None = -1,
            Floor = 0,
            FlatRoof = 1,
            PitchedRoof = 2,
            Wall = 3,
            Hole = 4,
            BlockConnectingFace = 5,
            LinkConnectingFace = 6,
            LinkBodyHole = 7,
            FloorAdjacentToSlope = 8,
            LinkBodyEdge = 9
        }

        /// <summary>
        /// Produced only by GetSlopeTypeEx from a surface tilt in degrees.
        /// </summary>
        private enum SlopeType
        {
            Vertical = 1,
            HorizontalUpwardsFacing = 2,
            HorizontalDownwardsFacing = 3,
            SlopeDownwardsFacing = 4,
            SlopeUpwardsFacing = 5
        }

        // Rules relating surface adjacency
        private enum AdjacencyConditions
        {
            /// <summary>
            /// Cast from adjacency.GetAdjacency(). PartiallyAdjacentToGround on an external
            /// adjacency puts "Ground" in the Other column.
            /// </summary>
            NotAdjacentToGround = 0,
            AdjacentToGround = 1,
            PartiallyAdjacentToGround = 2,
            Adiabatic = 3
        }

        /// <summary>
        /// Produced by GetAdjacencyTypeEx. Of these values, ReportSurface only tests FlatRoof,
        /// which picks the label for a pitched-roof surface.
        /// </summary>
        private enum AdjacencyTypes
        {
            None = 0,
            ExternalWall = 1,
            InternalPartition = 2,
            InternalCeiling = 3,
            InternalFloor = 4,
            FlatRoof = 5,
            ExternalFloor = 6,
            GroundFloor = 7,
            PitchedRoof = 8
        }

        /// <summary>
        /// Minimum gross area in m2 for a surface or adjacency to be reported, parsed from the
        /// building attribute at the start of each report run.
        /// </summary>
        private double _filterElementArea;
        /// <summary>
        /// Set by AddSurfaceRow and reused by every row written for the same surface, including its
        /// opening rows.
        /// </summary>
        private double _orientation;
        private double _slope;
        /// <summary>
        /// Saved by AddAdjRow so that opening rows repeat their host adjacency's zone and Other
        /// text.
        /// </summary>
        private string _saveAdjacentZone;
        private string _saveOther;

        /// <summary>
        /// Per-zone accumulators. They are reset for each zone and are not reset between a zone and
        /// its child zones, so child surfaces add into the parent's figures.
        /// </summary>
        private double _zoneFloorArea;
        private double _zoneCeilingRoofArea;
        private double _zoneExtWallArea;
        private double _zoneIntWallArea;
        private double _zoneGlazingArea;

        private readonly SKETCHLib.ISketchDBuilding _building;
        /// <summary>
        /// Assigned by GetSurfaceReports; every Html helper writes to these two fields.
        /// </summary>
        private TextWriter _summaryOut;
        private TextWriter _surfaceOut;
        /// <summary>
        /// Tells HtmlSurfaceReportHeaderRow whether an earlier zone table is still open and needs
        /// closing.
        /// </summary>
        private bool _firstZone = true;
        /// <summary>
        /// Running sums of the first six summary columns, reset at the start of each
        /// GetSurfaceReports call.
        /// </summary>
        private readonly double[] _summaryColumnTotals = new double[SummaryColumns];


        public BuildingReport(SKETCHLib.ISketchDBuilding building)
        {
            _building = building;
        }

        /// <summary>
        /// Returns a two-element array: index 0 holds the summary HTML and index 1 the surface
        /// HTML.
        /// </summary>
        public string[] GetSurfaceReports()
        {

            StringWriter summaryOut = new StringWriter();
            StringWriter surfaceOut = new StringWriter();
            _summaryOut = summaryOut;
            _surfaceOut = surfaceOut;

            HtmlSurfaceReportHeader(_building.GetAttribute("Title"));

            HtmlSummaryReportHeader(_building.GetAttribute("Title"));

            // Parsed with the current culture. If the attribute does not parse, Parse throws and
            // no report is produced.
            _filterElementArea = Double.Parse(_building.GetAttribute("FilterElementArea"), NumberStyles.Any);
            int bNum = _building.GetNumberOfPerimeterBlocks();

            for (int i = 0; i < SummaryColumns; i++)
            {
                _summaryColumnTotals[i] = 0.0;
            }

            for (int bIdx = 0; bIdx < bNum; bIdx++)
            {
                SKETCHLib.ISketchDPerimeterBlock block = (SKETCHLib.ISketchDPerimeterBlock)_building.GetPerimeterBlockFromIndex(bIdx);
                int zNum = block.GetNumberOfZones();
                for (int k = 0; k < zNum; k++)
                {
                    SKETCHLib.ISketchDZone zone = (SKETCHLib.ISketchDZone)block.GetZoneFromIndex(k);
                    // Cleared before the inclusion test, so a skipped zone leaves all zeros
                    // behind.
                    _zoneFloorArea = _zoneCeilingRoofArea = _zoneExtWallArea = _zoneIntWallArea = _zoneGlazingArea = 0.0;

                    // Lumped-out zones are skipped here. They are reached instead through a
                    // parent's child-zone list.
                    if ((zone.IsLumpedOut() == 0) && (zone.GetAttribute("IncludeZone").ToString() == At1)) {
                        string childZones = zone.GetChildZoneList();
                        double zoneVolume = zone.GetLumpedVolume();
                        string name = block.GetAttribute("Title") + " : " + zone.GetAttribute("Title");
                        HtmlSurfaceReportHeaderRow(name);
                        GenZoneReport(zone, _building);
                        if (childZones != "") {
                            // Child zones are given as comma-separated IDF names. Each included
                            // child adds its surfaces to this zone's table and accumulators.
                            string[] aZoneIDs = childZones.Split(',');
                            foreach (string zoneID in aZoneIDs)
                            {
                                SKETCHLib.ISketchDZone childZone = (SKETCHLib.ISketchDZone)_building.GetZoneFromIDFName(zoneID);
                                if (childZone.GetAttribute("IncludeZone").ToString() == At1)
                                {
                                    GenZoneReport(childZone, _building);
                                }
                            }
                        }
                        // Replaces the floor area that ReportSurface summed from floor rows with
                        // the zone's lumped floor area, so the summary shows the lumped value.
                        _zoneFloorArea = zone.GetLumpedFloorArea();

                        HtmlSummaryReportRow(name, zoneVolume, _zoneFloorArea, _zoneCeilingRoofArea, _zoneExtWallArea, _zoneIntWallArea, _zoneGlazingArea);
                    }
                }
            }

            HtmlSummaryReportTotalsRow();
            HtmlSummaryReportFooter();
            HtmlSurfaceReportFooter();

            string[] result = { summaryOut.GetStringBuilder().ToString(), surfaceOut.GetStringBuilder().ToString() };

            return result;
        }

        /// <summary>
        /// Returns the document head plus the h1 and leaves body open. The Summary or plain Surface
        /// title text is chosen by isSummary.
        /// </summary>
        private string HtmlHead(bool isSummary, string buildingName)
        {
            string title = isSummary ? "Summary Surface Report" : "Surface Report";

            return
@"
<html>
<head>
    <title>Syratix - " + title + @"</title>
    <style type=""text/css"">
        body { width:auto; margin: 1em 5em; }
        h1 {text-align:center}
        table { border-collapse: collapse;border: 2px black solid;} 
        td { padding:.5em; border: 1px black solid;}
        td.number {text-align:right; padding-right:1em;}
        th { border: 2px black solid;}
        th.first {width:15%}
    </style>
</head>
<body>
  <h1>" + title + " for Building " + buildingName + @"</h1>";
        }

        private void HtmlSurfaceReportHeader(string buildingName)
        {
            _surfaceOut.WriteLine(HtmlHead(false, buildingName));
        }

        /// <summary>
        /// An empty string becomes a non-breaking space so that the cell always holds content.
        /// </summary>
        private string Nbsp(string s)
        {
            return (s == "") ? "&nbsp;" : s;
        }

        private string TdLeft(string element)
        {
            return "<td>" + Nbsp(element) + "</td>";
        }

        private string TdRight(string element)
        {
            return "<td class=\"number\">" + Nbsp(element) + "</td>";
        }

        /// <summary>
        /// Area is written with three decimals and orientation and slope with none, e.g. 12.3456
        /// gives "12.346" and 89.6 gives "90".
        /// </summary>
        private void HtmlSurfaceReportRow(string elementType, double area, string adjacency, string adjacentZone, double elementOrientation, double elementSlope, string other)
        {
            _surfaceOut.WriteLine(
                "<tr>" + TdLeft(elementType) + TdRight(area.ToString("F3")) 
                + TdLeft(adjacency) + TdLeft(adjacentZone)
                + TdRight(elementOrientation.ToString("F0")) + TdRight(elementSlope.ToString("F0")) 
                + TdRight(other) + "</tr>");
        }

        private void HtmlSurfaceReportFooter()
        {
            _surfaceOut.Write("</table></body></html>");
        }

        /// <summary>
        /// Closes the previous zone's table unless this is the first zone, then opens a new heading
        /// and table. HtmlSurfaceReportFooter closes the last table.
        /// </summary>
        private void HtmlSurfaceReportHeaderRow(string zoneName)
        {
            _surfaceOut.Write((_firstZone) ? "" : "</table>");
            _surfaceOut.Write (@"
<h2>Zone: " + zoneName + @"</h2>
<table>
<tr>
<th class=""first"">Surface type</th><th>Area (m2)</th><th>Adjacency</th><th>Adjacent Zone</th><th>Orientation</th><th>Slope</th><th>Other</th>
</tr>");
            if (_firstZone)
            {
                _firstZone = false;
            }
        }

        private void HtmlSummaryReportHeader(string buildingName)
        {
            _summaryOut.WriteLine(HtmlHead(true, buildingName));
            _summaryOut.Write(@"
  <table>
  <tr>
    <th class=""first"">Zone</th><th>Volume (m3)</th><th>Floor Area (m2)</th><th>Ceiling Area (m2)</th><th>Ext Wall Area (m2)</th><th>Int Wall Area (m2)</th>
    <th>Glazing Area (m2)</th><th>Ratio Volume to Area</th><th>Ratio Floor to Ceiling</th><th>Ratio Exterior Wall to Floor</th><th>Ratio Window to Wall</th>
  </tr>
            ");
        }

        /// <summary>
        /// Writes the zone's absolute columns and adds them to the totals, then the ratio cells.
        /// With volume 300, floor 100, ceiling 100, external wall 60, internal wall 40 and glazing
        /// 15, the ratios are 3.000, 1.000, 0.600 and 15/(60+40) = 0.150.
        /// </summary>
        private void HtmlSummaryReportRow(string zoneName, double zoneVolume, double zoneFloorArea, double zoneCeilingRoofArea, double zoneExtWallArea, double zoneIntWallArea, double zoneGlazingArea)
        {
            _summaryOut.Write("<tr>" + TdLeft(zoneName) + TdRight(zoneVolume.ToString("F3"))
                + TdRight(zoneFloorArea.ToString("F3")) + TdRight(zoneCeilingRoofArea.ToString("F3"))
                + TdRight(zoneExtWallArea.ToString("F3")) + TdRight(zoneIntWallArea.ToString("F3"))
                + TdRight(zoneGlazingArea.ToString("F3"))
            );
            //totals
            _summaryColumnTotals[0] += zoneVolume;
            _summaryColumnTotals[1] += zoneFloorArea;
            _summaryColumnTotals[2] += zoneCeilingRoofArea;
            _summaryColumnTotals[3] += zoneExtWallArea;
            _summaryColumnTotals[4] += zoneIntWallArea;
            _summaryColumnTotals[5] += zoneGlazingArea;

            // With a floor area of zero or less, the three floor-based ratio cells are not
            // written.
            if (zoneFloorArea > 0) {
                _summaryOut.Write(TdRight((zoneVolume / zoneFloorArea).ToString("F3"))
                    + TdRight((zoneCeilingRoofArea / zoneFloorArea).ToString("F3"))
                    + TdRight((zoneExtWallArea / zoneFloorArea).ToString("F3")));
            }
            // The window ratio divides glazing by the sum of external and internal wall area. Both
            // sums include opening areas, which ReportSurface adds to them.
            _summaryOut.WriteLine(TdRight((zoneGlazingArea / (zoneExtWallArea + zoneIntWallArea)).ToString("F3")) + "</tr>");
        }

        /// <summary>
        /// Writes one cell per summed column after the label, with no cells for the ratio columns.
        /// </summary>
        private void HtmlSummaryReportTotalsRow()
        {
            _summaryOut.Write("<tr>" + TdLeft("Totals"));
            for (int i = 0; i < SummaryColumns; i ++) {
                _summaryOut.Write(TdRight(String.Format("{0:F3}", _summaryColumnTotals[i])));
            }
            _summaryOut.WriteLine("</tr>");
        }

        private void HtmlSummaryReportFooter()
        {
            _summaryOut.Write("</table></body></html>");
        }

        /// <summary>
        /// Only surfaces whose gross area is at least the filter area are considered. Of these,
        /// types -1 to 3 and the two connecting-face types are reported, and holes, link-body types
        /// and FloorAdjacentToSlope are skipped.
        /// </summary>
        private void GenZoneReport(SKETCHLib.ISketchDZone zone, SKETCHLib.ISketchDBuilding building)
        {
            for (int i = 0; i < zone.GetNumberOfSurfaces(); i++)
            {
                SKETCHLib.ISketchDSurface surface = (SKETCHLib.ISketchDSurface)zone.GetSurfaceFromIndex(i);
                if (surface.GetGrossArea() >= _filterElementArea)
                {
                    SurfaceTypes surfaceType = (SurfaceTypes)surface.GetType();
                    if ((surfaceType <= SurfaceTypes.Wall) || (surfaceType == SurfaceTypes.BlockConnectingFace) || (surfaceType == SurfaceTypes.LinkConnectingFace))
                    {
                        ReportSurface(building, surface);
                    }
                }
            }
        }
        /// <summary>
        /// Writes nothing. It only records orientation and slope for the rows that ReportSurface
        /// writes next.
        /// </summary>
        private void AddSurfaceRow(double orientation, double slope)
        {
            _orientation = orientation;
            _slope = slope;
        }

        /// <summary>
        /// Writes the row and saves zone and Other text for the opening rows that follow. extInt
        /// here is "E" or "I", which GetAdjacency turns into the Adjacency column.
        /// </summary>
        private void AddAdjRow(string elementType, string extInt, double area, string adjacentZone, string other, double dArea)
        {
            _saveAdjacentZone = adjacentZone;
            _saveOther = other;
            HtmlSurfaceReportRow(elementType, area, GetAdjacency(extInt), adjacentZone, _orientation, _slope, other);
            // A wall row adds its net area to the internal wall total when marked "I", else to the
            // external wall total; other rows pass zero.
            if (dArea > 0)
            {
                if (extInt == "I")
                    _zoneIntWallArea += dArea;
                else
                    _zoneExtWallArea += dArea;
            }
        }

        /// <summary>
        /// Reuses the orientation, slope, zone and Other text left by the last AddSurfaceRow and
        /// AddAdjRow calls.
        /// </summary>
        private void AddOpeningRow(string elementType, string extInt, double area)
        {
            HtmlSurfaceReportRow(elementType, area, GetAdjacency(extInt), _saveAdjacentZone, _orientation, _slope, _saveOther);
        }

        /// <summary>
        /// Works in two passes over the surface's adjacencies. The first sets classification state,
        /// the second writes one row per qualifying adjacency and one per known opening.
        /// </summary>
        private void ReportSurface(SKETCHLib.ISketchDBuilding building, SKETCHLib.ISketchDSurface surface)
        {
            SKETCHLib.ISketchDPerimeterBlock outerBlock;
            AdjacencyTypes adjacencyType = AdjacencyTypes.None;
            AdjacencyConditions adjacencyCondition;
            SKETCHLib.ISketchDAdjacency adjacency;
            SKETCHLib.ISketchDZone innerZone;
            int innerZoneHandle;

            bool adjacentToGround = false;
            bool adiabatic = false; //Always an internal partition
            var surfaceType = SurfaceTypes.None;
            // Starts as the surface's area for the ceiling and roof totals. In the second pass it
            // is reused for each adjacency's net area and each opening's area.
            double dArea = surface.GetArea();
            double slope = surface.GetTilt();
            SlopeType slopeType = GetSlopeTypeEx(slope);
            double orientation = GetSurfaceAzimuthEx(surface);
            bool isExternal = false;
            bool isLinkBody = false;
            string zoneDescriptions = "";

            //Check Adjacency of entire surface;
            for (int i = 0; i < surface.GetNumberOfAdjacencies(); i++)
            {
                adjacency = (SKETCHLib.ISketchDAdjacency)surface.GetAdjacencyFromIndex(i);
                bool externalAdjacency = adjacency.IsExternalAdjacency() == 1;
                adjacencyType = GetAdjacencyTypeEx(surface, adjacency,
                                                   externalAdjacency,
                                                   out adjacentToGround,
                                                   out adiabatic,
                                                   out adjacencyCondition,
                                                   out surfaceType);
                isExternal = true;
                if (externalAdjacency && !adiabatic)
                    continue;
                if (adiabatic)
                    zoneDescriptions = "";
                else
                {
                    innerZoneHandle = adjacency.GetZoneHandle();
                    innerZone = (SKETCHLib.ISketchDZone)building.GetZoneFromHandle(innerZoneHandle);
                    if (innerZone != null)
                    {
                        outerBlock = (SKETCHLib.ISketchDPerimeterBlock)building.GetPerimeterBlockFromIndex(innerZone.GetPerimeterBlockIndex());
                        if (zoneDescriptions == "")
                            zoneDescriptions = outerBlock.GetAttribute("Title") + " : " + innerZone.GetAttribute("Title");
                        else
                            zoneDescriptions += ", " + outerBlock.GetAttribute("Title") + " : " + innerZone.GetAttribute("Title");
                    }
                    else
                        zoneDescriptions = "";
                }
            }

            // Sets orientation and slope for this surface's rows and adds upward-facing area to
            // the ceiling or roof total. Horizontal surfaces get orientation 0.
            if ((slopeType == SlopeType.Vertical) || (surfaceType == SurfaceTypes.Wall))
            {
                if (surfaceType != SurfaceTypes.LinkBodyEdge)
                    AddSurfaceRow(orientation, slope); //Wall Element
            }
            else if ((slopeType == SlopeType.HorizontalUpwardsFacing) && (surfaceType != SurfaceTypes.LinkBodyEdge))
            {
                AddSurfaceRow(0, slope);
                _zoneCeilingRoofArea += dArea;
            }
            else if ((slopeType == SlopeType.HorizontalDownwardsFacing) && (surfaceType != SurfaceTypes.LinkBodyEdge))
            {
                AddSurfaceRow(0, slope); //Floor Element
            }
            else if (surfaceType != SurfaceTypes.LinkBodyEdge)
            {
                AddSurfaceRow(orientation, slope);
                if (surfaceType == SurfaceTypes.BlockConnectingFace)
                {
                    // Taken together the condition holds whenever slopeType is not
                    // SlopeDownwardsFacing, so upward sloping connecting faces count as roof.
                    if ((isLinkBody && isExternal && (slopeType != SlopeType.SlopeDownwardsFacing)) ||
                        (isExternal && (slopeType == SlopeType.SlopeUpwardsFacing)) ||
                        ((slopeType != SlopeType.SlopeDownwardsFacing)))
                    {
                        _zoneCeilingRoofArea += dArea; //Positive slope block (roof)
                    }
                }
                else if ((slopeType == SlopeType.SlopeUpwardsFacing) || (surfaceType == SurfaceTypes.PitchedRoof))
                {
                    _zoneCeilingRoofArea += dArea; //Positive slope element (roof)
                }           
            }

            for (int i = 0; i < surface.GetNumberOfAdjacencies(); i++)
            {
                adjacency = (SKETCHLib.ISketchDAdjacency)surface.GetAdjacencyFromIndex(i);
                adjacencyCondition = (AdjacencyConditions)adjacency.GetAdjacency();
                if (adjacency.GetGrossArea() >= _filterElementArea)
                {
                    // A negative net area is clamped to zero, e.g. -0.2 becomes 0, so it cannot
                    // reduce the wall totals.
                    dArea = Math.Max(0, adjacency.GetNettArea());
                    string extInt = "";
                    string elementStatus = "E";
                    isExternal = true;
                    // Each adjacency starts as external. An external, partially ground-adjacent
                    // one only gains "Ground" in the Other column.
                    if ((adjacencyCondition == AdjacencyConditions.PartiallyAdjacentToGround) && (adjacency.IsExternalAdjacency() == 1))
                    {
                        extInt = "Ground";
                    }
                    else if ((adjacency.IsExternalAdjacency() != 1) || (adjacencyCondition == AdjacencyConditions.Adiabatic))
                    {
                        isExternal = false;
                        elementStatus = "I";
                        zoneDescriptions = "";
                        // Uses the adiabatic flag from the first pass, which was taken from the
                        // surface's last adjacency, rather than this adjacency's condition.
                        if (adiabatic)
                        {
                            adiabatic = true;
                            extInt = "Adiabatic";
                        }
                        else
                        {
                            innerZoneHandle = adjacency.GetZoneHandle();
                            innerZone = (SKETCHLib.ISketchDZone)building.GetZoneFromHandle(innerZoneHandle);
                            if (innerZone != null)
                            {
                                outerBlock = (SKETCHLib.ISketchDPerimeterBlock)building.GetPerimeterBlockFromIndex(innerZone.GetPerimeterBlockIndex());
                                zoneDescriptions = outerBlock.GetAttribute("Title") + " : " + innerZone.GetAttribute("Title");
                            }
                        }
                    }

                    // Wall-like surfaces pass dArea so AddAdjRow adds it to a wall total. Floor,
                    // roof and ceiling rows pass zero. Surface types not listed write no row, and
                    // their openings reuse the previous row's zone and Other text.
                    switch (surfaceType) 
                    {
	                    case SurfaceTypes.Wall:
                        case SurfaceTypes.BlockConnectingFace:
                        case SurfaceTypes.LinkConnectingFace:
                            if (isExternal)
                            {
                                AddAdjRow("Wall", "E", dArea, "", extInt, dArea); //External Wall 
                            }
                            else
                            {
                                AddAdjRow("Wall", "I", dArea, zoneDescriptions, extInt, dArea); //Internal Partition
                            }
                        break;
                        case SurfaceTypes.Floor:
                            if ((adjacencyCondition == AdjacencyConditions.PartiallyAdjacentToGround) && (adjacency.IsExternalAdjacency() == 1))
                            {
                                AddAdjRow("Ground Floor Element", "E", dArea, "", extInt, 0);
                            }
                            else if (!isExternal)
                            {
                               AddAdjRow("Floor Element", "I", dArea, zoneDescriptions, extInt, 0);
                            }
                            else if (adjacentToGround)
                            {
                                AddAdjRow("Ground Floor Element", "E", dArea, "", extInt, 0);
                            }
                            else
                            {
                                AddAdjRow("External Floor Element", "E", dArea, "", extInt, 0);
                            }
                            // Summed floor area is replaced later by the lumped floor area in
                            // GetSurfaceReports.
                            _zoneFloorArea += dArea;
                        break;
                        case SurfaceTypes.PitchedRoof:
                            // adjacencyType comes from the first pass. It is FlatRoof only when
                            // the tilt is within 0.5 degrees of 0 and the adjacency is external.
                            AddAdjRow(((adjacencyType == AdjacencyTypes.FlatRoof) ? "Flat Roof Element" : "Pitched Roof Element"), "E", dArea, "", extInt, 0);
                            break;
                        case SurfaceTypes.FlatRoof:
                            if (!isExternal)
                            {
                               AddAdjRow("Ceiling Element", "I", dArea, zoneDescriptions, extInt, 0);
                            }
                            else
                            {
                               AddAdjRow("Flat Roof Element", "E", dArea, "", extInt, 0);
                            }
                        break;
                    }
                    for (int j = 0; j < adjacency.GetNumberOfOpenings(); j++)
                    {
                        SKETCHLib.ISketchDOpening opening = (SKETCHLib.ISketchDOpening)adjacency.GetOpeningFromIndex(j);
                        dArea = opening.GetArea();

                        // Every opening's area counts as wall area, external or internal by the
                        // host adjacency, even when it sits in a floor or roof. Windows are also
                        // added to glazing.
                        if (isExternal)
                        {
                            _zoneExtWallArea += dArea;
                        }
                        else
                        {
                            _zoneIntWallArea += dArea;
                        }

                        switch ((OpeningType)opening.GetType())
                        {
                            case OpeningType.Door:
                                AddOpeningRow("Door", elementStatus, dArea);
                            break;

                            case OpeningType.Window:
                                AddOpeningRow("Window", elementStatus, dArea);
                                _zoneGlazingArea += dArea;
                            break;

                            case OpeningType.Vent:
                                AddOpeningRow("Vent", elementStatus, dArea);
                            break;

                            case OpeningType.SubSurface:
                                AddOpeningRow("Sub surface", elementStatus, dArea);
                            break;

                            case OpeningType.Hole:
                                AddOpeningRow("Hole", elementStatus, dArea);
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Maps "I" to "Internal" and "E" to "External". Any other string, including empty, gives
        /// "None".
        /// </summary>
        private string GetAdjacency(string extInt)
        {
            string result = "None";
            if (extInt == "I")
            {
               result = "Internal";
            }
            else if (extInt == "E")
            {
                result = "External";
            }
            return result;
        }

        /// <summary>
        /// Examples: 90.3 gives Vertical, 0.2 gives HorizontalUpwardsFacing, 179.8 gives
        /// HorizontalDownwardsFacing, 135 gives SlopeDownwardsFacing, and 45 or 300 give
        /// SlopeUpwardsFacing.
        /// </summary>
        private SlopeType GetSlopeTypeEx(double slope)
        {
            if (Math.Abs(slope - 90) < SurfaceSlopeTol)
            {
                return SlopeType.Vertical;
            }

            if (Math.Abs(slope) < 0.5)
            {
                return SlopeType.HorizontalUpwardsFacing;
            }

            if (Math.Abs(slope - 180) < 0.5)
            {
                return SlopeType.HorizontalDownwardsFacing;
            }

            return ((slope > 90) && (slope < 270)) ? SlopeType.SlopeDownwardsFacing : SlopeType.SlopeUpwardsFacing;
        }

        /// <summary>
        /// Subtracts 360 once, so 360 becomes 0 and 370 becomes 10, while 720 becomes 360. Values
        /// below 360 pass through unchanged.
        /// </summary>
        private double GetSurfaceAzimuthEx(SKETCHLib.ISketchDSurface surface)
        {
            double result = surface.GetAzimuth();
            return (result >= 360) ? (result - 360) : result;
        }

        /// <summary>
        /// Fills the out values from the surface type and adjacency condition, then picks the type
        /// from the tilt. Ground adjacency also needs isExternal, and only the Adiabatic condition
        /// sets isAdiabatic.
        /// </summary>
        private AdjacencyTypes GetAdjacencyTypeEx(SKETCHLib.ISketchDSurface surface, SKETCHLib.ISketchDAdjacency adjacency, bool isExternal, out bool isAdjacentToGround, out bool isAdiabatic, out AdjacencyConditions adjacencyCondition, out SurfaceTypes surfaceType)
        {
            double slope = surface.GetTilt();
            surfaceType = (SurfaceTypes)surface.GetType();
            adjacencyCondition = (AdjacencyConditions)adjacency.GetAdjacency();
            isAdjacentToGround = ((adjacencyCondition == AdjacencyConditions.AdjacentToGround) || (adjacencyCondition == AdjacencyConditions.PartiallyAdjacentToGround)) && isExternal;
            isAdiabatic = adjacencyCondition == AdjacencyConditions.Adiabatic;
            // Near 0 gives FlatRoof if external, else InternalCeiling. Near 180 gives GroundFloor,
            // ExternalFloor or InternalFloor.
            if ((Math.Abs(slope - 90) < SurfaceSlopeTol) || (surfaceType == SurfaceTypes.Wall))
            {
                return isExternal ? AdjacencyTypes.ExternalWall : AdjacencyTypes.InternalPartition;
            }
            if (Math.Abs(slope) < SurfaceSlopeTol)
            {
                return isExternal ? AdjacencyTypes.FlatRoof : AdjacencyTypes.InternalCeiling;
            }
            if (Math.Abs(slope - 180) < SurfaceSlopeTol)
            {
                return isAdjacentToGround ? AdjacencyTypes.GroundFloor : (isExternal ? AdjacencyTypes.ExternalFloor : AdjacencyTypes.InternalFloor);
            }
            // A tilt strictly between 0 and 90 that is external gives PitchedRoof. Any other
            // remaining tilt, e.g. 120, gives ExternalWall if external, and anything internal
            // gives InternalPartition.
            return ((slope > 0) && (slope < 90)) ?
                (isExternal ? AdjacencyTypes.PitchedRoof : AdjacencyTypes.InternalPartition)
                : (isExternal ? AdjacencyTypes.ExternalWall : AdjacencyTypes.InternalPartition);
        }
    }
}
