/*
 * Forwards the callbacks of the sketch control's _DSketchEvents interface to the AxSketch object
 * that owns this multicaster, turning each into a .NET event raise. The multicaster is built with
 * its owning AxSketch and keeps it as its only state. Each interface method packs its arguments
 * into an event-args object, or a plain EventArgs when there are none, and calls the matching
 * RaiseOn method on that owner, passing the owner as sender. The two log callbacks take their
 * string by ref and copy the args' log value back afterwards, so handlers can hand text back to
 * the caller. No method filters, validates or queues anything.
 */
namespace AxSKETCHLib {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// With ClassInterfaceType.None no class interface is generated for COM, so COM callers reach
    /// this object only through the interfaces it implements, which here is _DSketchEvents.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)]
    public class AxSketchEventMulticaster : SKETCHLib._DSketchEvents {
        
        /// <summary>
        /// Sole state of the multicaster: it is assigned once in the constructor and never
        /// reassigned, and every callback below routes through it both as the object whose RaiseOn
        /// method is called and as the sender that handlers see.
        /// </summary>
        private AxSketch parent;
        
        /// <summary>
        /// The reference is stored without a null check, so a multicaster built with a null parent
        /// fails with a NullReferenceException on the first callback that reaches a RaiseOn call,
        /// not at construction.
        /// </summary>
        public AxSketchEventMulticaster(AxSketch parent) {
            this.parent = parent;
        }
        
        /// <summary>
        /// Every callback is virtual and follows the same two steps, wrap then raise, so a subclass
        /// can override one to adjust or drop a notification before it reaches the owner; handlers
        /// receive the owner as sender, never the multicaster itself.
        /// </summary>
        public virtual void HVACSubLoopComponentSelected(int componentIndex) {
            _DSketchEvents_HVACSubLoopComponentSelectedEvent e = new _DSketchEvents_HVACSubLoopComponentSelectedEvent(componentIndex);
            this.parent.RaiseOnHVACSubLoopComponentSelected(parent, e);
        }
        
        /// <summary>
        /// The index is passed through unchanged with no range check, so a negative or out-of-range
        /// value from the caller reaches the owner's handlers exactly as given, and interpreting it
        /// is left to them.
        /// </summary>
        public virtual void HVACSubLoopSubComponentSelected(int componentIndex) {
            _DSketchEvents_HVACSubLoopSubComponentSelectedEvent e = new _DSketchEvents_HVACSubLoopSubComponentSelectedEvent(componentIndex);
            this.parent.RaiseOnHVACSubLoopSubComponentSelected(parent, e);
        }
        
        public virtual void HVACSubLoopConnectionSelected(int connectionIndex) {
            _DSketchEvents_HVACSubLoopConnectionSelectedEvent e = new _DSketchEvents_HVACSubLoopConnectionSelectedEvent(connectionIndex);
            this.parent.RaiseOnHVACSubLoopConnectionSelected(parent, e);
        }
        
        public virtual void HVACZoneSubComponentSelected(int componentIndex) {
            _DSketchEvents_HVACZoneSubComponentSelectedEvent e = new _DSketchEvents_HVACZoneSubComponentSelectedEvent(componentIndex);
            this.parent.RaiseOnHVACZoneSubComponentSelected(parent, e);
        }
        
        public virtual void HVACZoneComponentSelected(int componentIndex) {
            _DSketchEvents_HVACZoneComponentSelectedEvent e = new _DSketchEvents_HVACZoneComponentSelectedEvent(componentIndex);
            this.parent.RaiseOnHVACZoneComponentSelected(parent, e);
        }
        
        public virtual void HVACZoneSelected(int zoneIndex) {
            _DSketchEvents_HVACZoneSelectedEvent e = new _DSketchEvents_HVACZoneSelectedEvent(zoneIndex);
            this.parent.RaiseOnHVACZoneSelected(parent, e);
        }
        
        /// <summary>
        /// The time arrives as a string and is stored in the args as is, with no parsing, so a null
        /// or oddly formatted value is seen by handlers unchanged.
        /// </summary>
        public virtual void SolarTime(string time) {
            _DSketchEvents_SolarTimeEvent e = new _DSketchEvents_SolarTimeEvent(time);
            this.parent.RaiseOnSolarTime(parent, e);
        }
        
        /// <summary>
        /// Callbacks without arguments allocate a new EventArgs on every call rather than sharing
        /// one, so each raise hands handlers a distinct instance.
        /// </summary>
        public virtual void ClippinPlaneOrientationSwitched() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnClippinPlaneOrientationSwitched(parent, e);
        }
        
        public virtual void HVACLoopConnectionSelected(int connectionIndex) {
            _DSketchEvents_HVACLoopConnectionSelectedEvent e = new _DSketchEvents_HVACLoopConnectionSelectedEvent(connectionIndex);
            this.parent.RaiseOnHVACLoopConnectionSelected(parent, e);
        }
        
        public virtual void HVACLoopComponentSelected(int componentIndex) {
            _DSketchEvents_HVACLoopComponentSelectedEvent e = new _DSketchEvents_HVACLoopComponentSelectedEvent(componentIndex);
            this.parent.RaiseOnHVACLoopComponentSelected(parent, e);
        }
        
        public virtual void CFDRunCompleted() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnCFDRunCompleted(parent, e);
        }
        
        /// <summary>
        /// The eight values go to the args constructor in the same order they arrive, so a call
        /// such as CFDResiduals(120, 1e-3, 2e-3, 5e-4, 1e-4, 3e-3, 4e-3, 2e-5) reaches handlers
        /// with iteration 120 and the mass residual 2e-5; since seven of the parameters are
        /// doubles, swapping two of them here would still compile and silently mislabel the
        /// residuals.
        /// </summary>
        public virtual void CFDResiduals(int iterationCount, double uComponentResidual, double vComponentResidual, double wComponentResidual, double temperatureResidual, double turbulenceKEResidual, double turbulenceDissResidual, double massResidual) {
            _DSketchEvents_CFDResidualsEvent e = new _DSketchEvents_CFDResidualsEvent(iterationCount, uComponentResidual, vComponentResidual, wComponentResidual, temperatureResidual, turbulenceKEResidual, turbulenceDissResidual, massResidual);
            this.parent.RaiseOnCFDResiduals(parent, e);
        }
        
        public virtual void AssemblyInstanceSelected(int index) {
            _DSketchEvents_AssemblyInstanceSelectedEvent e = new _DSketchEvents_AssemblyInstanceSelectedEvent(index);
            this.parent.RaiseOnAssemblyInstanceSelected(parent, e);
        }
        
        /// <summary>
        /// The error code is forwarded as a bare int, and this class attaches no meaning to any
        /// value.
        /// </summary>
        public virtual void ErrorCondition(int errorCode) {
            _DSketchEvents_ErrorConditionEvent e = new _DSketchEvents_ErrorConditionEvent(errorCode);
            this.parent.RaiseOnErrorCondition(parent, e);
        }
        
        /// <summary>
        /// ProgressBegin, ProgressStage and ProgressEnd are separate callbacks, and this class
        /// keeps no record between them, so it neither enforces their pairing nor notices a missing
        /// end; each is raised as soon as it arrives.
        /// </summary>
        public virtual void ProgressBegin(int process) {
            _DSketchEvents_ProgressBeginEvent e = new _DSketchEvents_ProgressBeginEvent(process);
            this.parent.RaiseOnProgressBegin(parent, e);
        }
        
        public virtual void UpdateRedoMenuEntry(int entry) {
            _DSketchEvents_UpdateRedoMenuEntryEvent e = new _DSketchEvents_UpdateRedoMenuEntryEvent(entry);
            this.parent.RaiseOnUpdateRedoMenuEntry(parent, e);
        }
        
        public virtual void UpdateUndoMenuEntry(int entry) {
            _DSketchEvents_UpdateUndoMenuEntryEvent e = new _DSketchEvents_UpdateUndoMenuEntryEvent(entry);
            this.parent.RaiseOnUpdateUndoMenuEntry(parent, e);
        }
        
        public virtual void CopyBegin() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnCopyBegin(parent, e);
        }
        
        public virtual void CopyEnd() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnCopyEnd(parent, e);
        }
        
        public virtual void OpeningSelectedAtBuildingLevel() {
            System.EventArgs e = new System.EventArgs();
            // The RaiseOn method called here carries an Event suffix, unlike the callback's own
            // name, so a rename on the AxSketch side must be matched by this exact name.
            this.parent.RaiseOnOpeningSelectedAtBuildingLevelEvent(parent, e);
        }
        
        /// <summary>
        /// UpdateCursorPos carries three coordinates and feeds RaiseOnUpdateCursorPos, while
        /// UpdateCursorPosition further down carries only x and y and feeds a different raise
        /// method, so the two reach separate events even though their names are close.
        /// </summary>
        public virtual void UpdateCursorPos(double xCoordinate, double yCoordinate, double zCoordinate) {
            _DSketchEvents_UpdateCursorPosEvent e = new _DSketchEvents_UpdateCursorPosEvent(xCoordinate, yCoordinate, zCoordinate);
            this.parent.RaiseOnUpdateCursorPos(parent, e);
        }
        
        public virtual void WarningCondition() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnWarningCondition(parent, e);
        }
        
        public virtual void QuantityMeasured(double value) {
            _DSketchEvents_QuantityMeasuredEvent e = new _DSketchEvents_QuantityMeasuredEvent(value);
            this.parent.RaiseOnQuantityMeasured(parent, e);
        }
        
        public virtual void MoveBegin() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnMoveBegin(parent, e);
        }
        
        public virtual void MoveEnd() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnMoveEnd(parent, e);
        }
        
        public virtual void DrawingBitmapSelected() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnDrawingBitmapSelected(parent, e);
        }
        
        public virtual void DXFFileSelected() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnDXFFileSelected(parent, e);
        }
        
        public virtual void CFDGridRegionSelected() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnCFDGridRegionSelected(parent, e);
        }
        
        public virtual void CFDMonitorCellSelected() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnCFDMonitorCellSelected(parent, e);
        }
        
        /// <summary>
        /// The args are built from the incoming string and e.log is read only after RaiseOnCFDLog
        /// returns, so whatever value it holds at that point, possibly changed during the raise, is
        /// written back through the ref parameter to the caller; if it is left alone the caller
        /// gets its original string back, and copying before the raise would lose any change.
        /// </summary>
        public virtual void CFDLog(ref string log) {
            _DSketchEvents_CFDLogEvent e = new _DSketchEvents_CFDLogEvent(log);
            this.parent.RaiseOnCFDLog(parent, e);
            log = e.log;
        }
        
        public virtual void CFDComfortCalcCompleted() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnCFDComfortCalcCompleted(parent, e);
        }
        
        public virtual void AssemblyUpdated() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnAssemblyUpdated(parent, e);
        }
        
        public virtual void PlaneSelected(int index) {
            _DSketchEvents_PlaneSelectedEvent e = new _DSketchEvents_PlaneSelectedEvent(index);
            this.parent.RaiseOnPlaneSelected(parent, e);
        }
        
        public virtual void CFDLMACalcCompleted() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnCFDLMACalcCompleted(parent, e);
        }
        
        public virtual void CFDAuxCalcLog(ref string log) {
            // Same round trip as CFDLog: the incoming text seeds the args, the owner raises its
            // event, and the args' log value after that call becomes the caller's string.
            _DSketchEvents_CFDAuxCalcLogEvent e = new _DSketchEvents_CFDAuxCalcLogEvent(log);
            this.parent.RaiseOnCFDAuxCalcLog(parent, e);
            log = e.log;
        }
        
        public virtual void HVACLoopSelected(int loopIndex) {
            _DSketchEvents_HVACLoopSelectedEvent e = new _DSketchEvents_HVACLoopSelectedEvent(loopIndex);
            this.parent.RaiseOnHVACLoopSelected(parent, e);
        }
        
        public virtual void HVACZoneGroupSelected(int zoneGroupIndex) {
            _DSketchEvents_HVACZoneGroupSelectedEvent e = new _DSketchEvents_HVACZoneGroupSelectedEvent(zoneGroupIndex);
            this.parent.RaiseOnHVACZoneGroupSelected(parent, e);
        }
        
        public virtual void HVACSubLoopSelected(int subLoopIndex) {
            _DSketchEvents_HVACSubLoopSelectedEvent e = new _DSketchEvents_HVACSubLoopSelectedEvent(subLoopIndex);
            this.parent.RaiseOnHVACSubLoopSelected(parent, e);
        }
        
        public virtual void BuildingSelected(int index) {
            _DSketchEvents_BuildingSelectedEvent e = new _DSketchEvents_BuildingSelectedEvent(index);
            this.parent.RaiseOnBuildingSelected(parent, e);
        }
        
        public virtual void SurfaceSelected(int index) {
            _DSketchEvents_SurfaceSelectedEvent e = new _DSketchEvents_SurfaceSelectedEvent(index);
            this.parent.RaiseOnSurfaceSelected(parent, e);
        }
        
        public virtual void ZoningCompleted() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnZoningCompleted(parent, e);
        }
        
        /// <summary>
        /// The short is passed through as a short with no widening or mapping, so the level number
        /// handlers see equals the one the caller sent.
        /// </summary>
        public virtual void ChangedDecompositionLevel(short newLevel) {
            _DSketchEvents_ChangedDecompositionLevelEvent e = new _DSketchEvents_ChangedDecompositionLevelEvent(newLevel);
            this.parent.RaiseOnChangedDecompositionLevel(parent, e);
        }
        
        public virtual void UpdateCursorPosition(double xCoordinate, double yCoordinate) {
            _DSketchEvents_UpdateCursorPositionEvent e = new _DSketchEvents_UpdateCursorPositionEvent(xCoordinate, yCoordinate);
            this.parent.RaiseOnUpdateCursorPosition(parent, e);
        }
        
        /// <summary>
        /// As with the decomposition level, the new view type is forwarded as the raw short value
        /// without translation.
        /// </summary>
        public virtual void ViewTypeChanged(short newViewType) {
            _DSketchEvents_ViewTypeChangedEvent e = new _DSketchEvents_ViewTypeChangedEvent(newViewType);
            this.parent.RaiseOnViewTypeChanged(parent, e);
        }
        
        public virtual void ClearSelectedObjects() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnClearSelectedObjects(parent, e);
        }
        
        public virtual void ZoneSelected(int index) {
            _DSketchEvents_ZoneSelectedEvent e = new _DSketchEvents_ZoneSelectedEvent(index);
            this.parent.RaiseOnZoneSelected(parent, e);
        }
        
        public virtual void ProgressStage(int progress) {
            _DSketchEvents_ProgressStageEvent e = new _DSketchEvents_ProgressStageEvent(progress);
            this.parent.RaiseOnProgressStage(parent, e);
        }
        
        public virtual void ProgressEnd() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnProgressEnd(parent, e);
        }
        
        public virtual void ViewRotating() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnViewRotating(parent, e);
        }
        
        public virtual void BuildingBlockSelected(int index) {
            _DSketchEvents_BuildingBlockSelectedEvent e = new _DSketchEvents_BuildingBlockSelectedEvent(index);
            this.parent.RaiseOnBuildingBlockSelected(parent, e);
        }
        
        public virtual void RightMouseButtonDown() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnRightMouseButtonDown(parent, e);
        }
        
        public virtual void KeyInString(string keyIn) {
            _DSketchEvents_KeyInStringEvent e = new _DSketchEvents_KeyInStringEvent(keyIn);
            this.parent.RaiseOnKeyInString(parent, e);
        }
        
        public virtual void EscapeKeyPressed() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnEscapeKeyPressed(parent, e);
        }
        
        public virtual void LoadAttributes() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnLoadAttributes(parent, e);
        }
        
        public virtual void UpdateKeyInControl(short type, string keyIn) {
            // The short type and the key-in string are passed to the args constructor in that
            // order, matching the callback's parameter order.
            _DSketchEvents_UpdateKeyInControlEvent e = new _DSketchEvents_UpdateKeyInControlEvent(type, keyIn);
            this.parent.RaiseOnUpdateKeyInControl(parent, e);
        }
        
        public virtual void OpeningSelected(int index) {
            _DSketchEvents_OpeningSelectedEvent e = new _DSketchEvents_OpeningSelectedEvent(index);
            this.parent.RaiseOnOpeningSelected(parent, e);
        }
        
        public virtual void ZoneObjectSelected() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnZoneObjectSelected(parent, e);
        }
        
        public virtual void NullSelection() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnNullSelection(parent, e);
        }
        
        public virtual void BuildingBlockObjectsSelected() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnBuildingBlockObjectsSelected(parent, e);
        }
        
        public virtual void Change(string @event) {
            _DSketchEvents_ChangeEvent e = new _DSketchEvents_ChangeEvent(@event);
            this.parent.RaiseOnChange(parent, e);
        }
        
        public virtual void UpdateBlockTypeAttribute(int blockIndex, short type) {
            _DSketchEvents_UpdateBlockTypeAttributeEvent e = new _DSketchEvents_UpdateBlockTypeAttributeEvent(blockIndex, type);
            this.parent.RaiseOnUpdateBlockTypeAttribute(parent, e);
        }
        
        public virtual void ResetCommand(string command) {
            _DSketchEvents_ResetCommandEvent e = new _DSketchEvents_ResetCommandEvent(command);
            // Like the opening callback above, this one calls a RaiseOn method whose name ends in
            // Event, so both names must be kept in step with AxSketch.
            this.parent.RaiseOnResetCommandEvent(parent, e);
        }
        
        public virtual void ComponentBlockSelected(int index) {
            _DSketchEvents_ComponentBlockSelectedEvent e = new _DSketchEvents_ComponentBlockSelectedEvent(index);
            this.parent.RaiseOnComponentBlockSelected(parent, e);
        }
        
        public virtual void BlockOutlineSelected() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnBlockOutlineSelected(parent, e);
        }
        
        public virtual void HelpRequest() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnHelpRequest(parent, e);
        }
        
        /// <summary>
        /// The six sizing values are forwarded as received, with no comparison of memoryRequired
        /// against availablePhysicalMemory and no check of maximumAspectRatio, so a call such as
        /// (100, 80, 40, 900, 4096, 12.5) reaches handlers with those exact numbers and any
        /// decision about them is made there.
        /// </summary>
        public virtual void CFDMemoryRequirements(int numberOfXCells, int numberOfYCells, int numberOfZCells, int memoryRequired, int availablePhysicalMemory, double maximumAspectRatio) {
            _DSketchEvents_CFDMemoryRequirementsEvent e = new _DSketchEvents_CFDMemoryRequirementsEvent(numberOfXCells, numberOfYCells, numberOfZCells, memoryRequired, availablePhysicalMemory, maximumAspectRatio);
            this.parent.RaiseOnCFDMemoryRequirements(parent, e);
        }
    }
}
