// Stand-in for the window of the native Sketch ActiveX control (CLSID 3A5FF107-7CB4-11D3-8C96-F5A8A0DC774B):
// opens and saves .skh documents, imports gbXML, keeps the current building, block and zone; a click on a listed building, block or zone
// selects it and fires ChangedDecompositionLevel to its event sinks. It draws a plain text view instead of the 3-D model.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;
using SKETCHLib;

namespace Sketch
{
    public class SketchOcx : UserControl
    {
        /// <summary>Decomposition levels as the control reports them.</summary>
        public const int BuildingLevel = 1, BlockLevel = 2, ZoneLevel = 3;
        private static readonly string[] Commands = { "ORBITVIEW", "PANVIEW", "ZOOMVIEW", "DYNAMICZOOM", "SELECTITEM" };
        private readonly List<_DSketchEvents> _sinks = new List<_DSketchEvents>();
        private string _documentName = "";
        private string _command = "";
        private int _level, _buildingIndex, _blockIndex, _zoneIndex;
        private readonly List<int[]> _lineTargets = new List<int[]>();
        private float _lineHeight = 1;

        public Site Site { get; private set; }

        public Building CurrentBuilding
        {
            get { return Site != null && _level >= BuildingLevel ? Site.Buildings[_buildingIndex] : null; }
        }

        public SketchOcx()
        {
            BackColor = Color.White;
        }

        /// <summary>Connects an event sink (the connection point of the control).</summary>
        public void Advise(_DSketchEvents sink)
        {
            _sinks.Add(sink);
        }

        public void InitialiseGL()
        {
            Invalidate();
        }

        public short OpenDocumentFile(string projectName, string projectPath)
        {
            try
            {
                using (var stream = File.OpenRead(Path.Combine(projectPath, projectName + ".skh")))
                {
                    Site = (Site)new XmlSerializer(typeof(Site)).Deserialize(stream);
                }
            }
            catch (Exception)
            {
                return 0;
            }
            Site.Link();
            _documentName = projectName;
            _level = 0;
            Invalidate();
            return 1;
        }

        public short DocumentFileSaveAs(string projectName, string projectPath)
        {
            try
            {
                using (var stream = File.Create(Path.Combine(projectPath, projectName + ".skh")))
                {
                    new XmlSerializer(typeof(Site)).Serialize(stream, Site);
                }
            }
            catch (Exception)
            {
                return 0;
            }
            _documentName = projectName;
            Invalidate();
            return 1;
        }

        public object GetSite()
        {
            return Dispatch.Wrap(Site);
        }

        public object GetGBXMLFile()
        {
            return Dispatch.Wrap(new GBXMLFile(this));
        }

        public short GotoBuilding(int buildingIndex)
        {
            return Goto(BuildingLevel, buildingIndex, 0, 0);
        }

        public short GotoPerimeterBlock(int buildingIndex, int perimeterBlockIndex)
        {
            return Goto(BlockLevel, buildingIndex, perimeterBlockIndex, 0);
        }

        public short GotoZone(int buildingIndex, int perimeterBlockIndex, int zoneIndex)
        {
            return Goto(ZoneLevel, buildingIndex, perimeterBlockIndex, zoneIndex);
        }

        private short Goto(int level, int buildingIndex, int blockIndex, int zoneIndex)
        {
            if (Site == null || buildingIndex < 0 || buildingIndex >= Site.Buildings.Count
                || (level >= BlockLevel && (blockIndex < 0 || blockIndex >= Site.Buildings[buildingIndex].Blocks.Count))
                || (level == ZoneLevel && (zoneIndex < 0 || zoneIndex >= Site.Buildings[buildingIndex].Blocks[blockIndex].Zones.Count)))
            {
                return 0;
            }
            _level = level;
            _buildingIndex = buildingIndex;
            _blockIndex = blockIndex;
            _zoneIndex = zoneIndex;
            Invalidate();
            return 1;
        }

        /// <summary>A click on a building, block or zone line selects it, as a click in the 3-D view
        /// does, and tells the sinks the new decomposition level.</summary>
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            int line = (int)((e.Y - 8) / _lineHeight);
            if (line >= 0 && line < _lineTargets.Count && _lineTargets[line] != null)
            {
                int[] target = _lineTargets[line];
                Goto(target[0], _buildingIndex, target[1], target[2]);
                _sinks.ForEach(sink => sink.ChangedDecompositionLevel((short)target[0]));
            }
        }

        public int GetCurrentBuildingIndex()
        {
            return _buildingIndex;
        }

        public int GetCurrentPerimeterBlockIndex()
        {
            return _blockIndex;
        }

        public int GetCurrentZoneIndex()
        {
            return _zoneIndex;
        }

        public string GetCurrentObjectType()
        {
            return _level == ZoneLevel ? "ZONE" : _level == BlockLevel ? "BUILDINGBLOCK" : _level == BuildingLevel ? "BUILDING" : "SITE";
        }

        public void SetRevitFlag(short flag)
        {
        }

        public void FitWindow()
        {
            Invalidate();
        }

        public short SetCommand(string command)
        {
            if (!Commands.Contains(command.ToUpperInvariant()))
            {
                return 0;
            }
            _command = command;
            Invalidate();
            return 1;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var lines = new List<string> { "Sketch stand-in (no 3-D view)", "Document: " + _documentName, "Command: " + _command, "Current: " + GetCurrentObjectType() };
            _lineTargets.Clear();
            _lineTargets.AddRange(new int[4][]);
            if (CurrentBuilding != null)
            {
                lines.Add("");
                lines.Add(CurrentBuilding.GetAttribute("Title"));
                _lineTargets.AddRange(new[] { null, new[] { BuildingLevel, 0, 0 } });
                for (int b = 0; b < CurrentBuilding.Blocks.Count; b++)
                {
                    PerimeterBlock block = CurrentBuilding.Blocks[b];
                    lines.Add((_level >= BlockLevel && b == _blockIndex ? "> " : "  ") + block.GetAttribute("Title"));
                    _lineTargets.Add(new[] { BlockLevel, b, 0 });
                    for (int z = 0; z < block.Zones.Count; z++)
                    {
                        _lineTargets.Add(new[] { ZoneLevel, b, z });
                        lines.Add((_level == ZoneLevel && b == _blockIndex && z == _zoneIndex ? "  > " : "    ") + block.Zones[z].GetAttribute("Title")
                            + string.Format("  ({0:F1} m2, {1} surfaces)", block.Zones[z].FloorArea, block.Zones[z].Surfaces.Count));
                    }
                }
            }
            // Each line is drawn at the line height that the click's hit test divides by.
            _lineHeight = Font.GetHeight(e.Graphics);
            for (int i = 0; i < lines.Count; i++)
            {
                e.Graphics.DrawString(lines[i], Font, Brushes.Black, 8, 8 + i * _lineHeight);
            }
        }
    }
}
