/*
 * Hosts the Sketch control as a child window that fills a UserControl, connects an event
 * multicaster to it, and forwards each public call to it. The constructor creates the hosted
 * control, docks it, adds it to Controls and then calls CreateSink. CreateSink builds an
 * AxSketchEventMulticaster over this wrapper and registers it with the hosted control through
 * Advise. The forwarding methods return the hosted control's results unchanged, including the
 * short status values.
 */
namespace AxSKETCHLib {
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;

    /// <summary>
    /// Windows Forms wrapper of the Sketch control (CLSID 3a5ff107-7cb4-11d3-8c96-f5a8a0dc774b). AxHost
    /// cannot be shown under Mono, so the wrapper is a UserControl that hosts the control's window,
    /// connects its event sink and forwards the members its host calls.
    /// </summary>
    [DefaultEvent("HVACSubLoopComponentSelected")]
    public partial class AxSketch : UserControl, ISupportInitialize {

        private Sketch.SketchOcx ocx;

        private AxSketchEventMulticaster eventMulticaster;

        public AxSketch() {
            this.ocx = new Sketch.SketchOcx();
            this.ocx.Dock = DockStyle.Fill;
            this.Controls.Add(this.ocx);
            // CreateSink must run after ocx exists because it calls Advise on it. It is virtual
            // and called from the constructor, so an override runs before a derived class's
            // constructor body and must not rely on fields that body sets.
            this.CreateSink();
        }

        /// <summary>Persisted control state from the form's resources; the hosted control keeps none.</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>
        /// Both methods are empty, so designer code between BeginInit and EndInit applies each
        /// property immediately.
        /// </summary>
        public void BeginInit() {
        }

        public void EndInit() {
        }

        protected virtual void CreateSink() {
            this.eventMulticaster = new AxSketchEventMulticaster(this);
            this.ocx.Advise(this.eventMulticaster);
        }

        public virtual void InitialiseGL() {
            this.ocx.InitialiseGL();
        }

        public virtual short OpenDocumentFile(string projectName, string projectPath) {
            return this.ocx.OpenDocumentFile(projectName, projectPath);
        }

        public virtual short DocumentFileSaveAs(string projectName, string projectPath) {
            return this.ocx.DocumentFileSaveAs(projectName, projectPath);
        }

        public virtual object GetSite() {
            return this.ocx.GetSite();
        }

        public virtual object GetGBXMLFile() {
            return this.ocx.GetGBXMLFile();
        }

        public virtual short GotoBuilding(int buildingIndex) {
            return this.ocx.GotoBuilding(buildingIndex);
        }

        public virtual short GotoPerimeterBlock(int buildingIndex, int perimeterBlockIndex) {
            return this.ocx.GotoPerimeterBlock(buildingIndex, perimeterBlockIndex);
        }

        public virtual short GotoZone(int buildingIndex, int perimeterBlockIndex, int zoneIndex) {
            return this.ocx.GotoZone(buildingIndex, perimeterBlockIndex, zoneIndex);
        }

        public virtual int GetCurrentBuildingIndex() {
            return this.ocx.GetCurrentBuildingIndex();
        }

        public virtual int GetCurrentPerimeterBlockIndex() {
            return this.ocx.GetCurrentPerimeterBlockIndex();
        }

        public virtual int GetCurrentZoneIndex() {
            return this.ocx.GetCurrentZoneIndex();
        }

        public virtual string GetCurrentObjectType() {
            return this.ocx.GetCurrentObjectType();
        }

        public virtual void SetRevitFlag(short flag) {
            this.ocx.SetRevitFlag(flag);
        }

        public virtual void FitWindow() {
            this.ocx.FitWindow();
        }

        public virtual short SetCommand(string command) {
            return this.ocx.SetCommand(command);
        }
    }
}
