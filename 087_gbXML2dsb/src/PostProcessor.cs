using System.IO;
using System.Text;
using SKETCHLib;

namespace gbXML2dsb
{
    /// <summary>
    /// Runs after the gbXML import: reads back what the sketch made of the file (import settings,
    /// blocks, zones, surfaces and openings) into the model import report.
    /// </summary>
    public class PostProcessor
    {
        private static readonly string[] ImportSettings = { "AdjacencySeparationTolerance", "AdjacencyAngularTolerance", "CombineBlocksInStoreys", "ImportGBXMLThermalProperties", "AllowOpenManifoldBuildingBlocks", "ImportGBXMLBlockMode", "ImportGBXMLShadeSurfaces", "MergeCoPlanarGBXMLShadeSurfaces" };
        private readonly SketchDGBXMLFile _gbXMLFile;
        private readonly string _gbXMLPath;
        private readonly ISketchDSite _site;
        private readonly ISketchDBuilding _building;

        /// <summary>
        /// The model import report, once Process has run.
        /// </summary>
        public ReportModel ModelReport { get; private set; }

        public PostProcessor(SketchDGBXMLFile gbXMLFile, string gbXMLPath, ISketchDSite site, ISketchDBuilding building)
        {
            _gbXMLFile = gbXMLFile;
            _gbXMLPath = gbXMLPath;
            _site = site;
            _building = building;
        }

        public void Process()
        {
            var html = new StringBuilder();
            html.Append("<html><head><title>Model Import Report</title></head><body><h1>Model Import Report for Building " + _building.GetAttribute("Title") + "</h1>");
            html.Append("<p>gbXML file: " + Path.GetFileName(_gbXMLPath) + "</p><table border=\"1\">");
            foreach (string setting in ImportSettings)
            {
                html.Append("<tr><td>" + setting + "</td><td>" + _site.GetAttribute(setting) + "</td></tr>");
            }
            html.Append("</table><table border=\"1\"><tr><th>Block</th><th>Zones</th><th>Surfaces</th><th>Openings</th></tr>");
            int totalZones = 0, totalSurfaces = 0, totalOpenings = 0;
            for (int b = 0; b < _building.GetNumberOfPerimeterBlocks(); b++)
            {
                var block = (ISketchDPerimeterBlock)_building.GetPerimeterBlockFromIndex(b);
                int surfaces = 0, openings = 0;
                for (int z = 0; z < block.GetNumberOfZones(); z++)
                {
                    var zone = (ISketchDZone)block.GetZoneFromIndex(z);
                    surfaces += zone.GetNumberOfSurfaces();
                    for (int s = 0; s < zone.GetNumberOfSurfaces(); s++)
                    {
                        var surface = (ISketchDSurface)zone.GetSurfaceFromIndex(s);
                        for (int a = 0; a < surface.GetNumberOfAdjacencies(); a++)
                        {
                            openings += ((ISketchDAdjacency)surface.GetAdjacencyFromIndex(a)).GetNumberOfOpenings();
                        }
                    }
                }
                html.Append("<tr><td>" + block.GetAttribute("Title") + "</td><td>" + block.GetNumberOfZones() + "</td><td>" + surfaces + "</td><td>" + openings + "</td></tr>");
                totalZones += block.GetNumberOfZones();
                totalSurfaces += surfaces;
                totalOpenings += openings;
            }
            html.Append("<tr><td>Totals</td><td>" + totalZones + "</td><td>" + totalSurfaces + "</td><td>" + totalOpenings + "</td></tr></table></body></html>");
            ModelReport = new ReportModel(html.ToString());
        }
    }

    /// <summary>
    /// The model import report, shown in a browser window.
    /// </summary>
    public class ReportModel
    {
        public string Html { get; private set; }

        public ReportModel(string html)
        {
            Html = html;
        }

        public void View()
        {
            Browser b = new Browser();
            b.SetUrl("about:blank", Html);
            b.Show();
        }
    }
}
