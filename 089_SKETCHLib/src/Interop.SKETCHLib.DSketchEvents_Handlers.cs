/*
 * Declares the managed view of a COM dispatch interface, _DSketchEvents, whose 66 void members
 * carry dispatch IDs 1 through 66. It also declares one delegate type for each of those members,
 * with the same parameter list. The COM side reaches a managed implementation of the interface by
 * calling IDispatch::Invoke with a DispId, and the runtime converts the variant arguments into the
 * int, short, double and string parameters declared here. The delegates give managed code a typed
 * handler shape per member, so a handler and its matching interface member must keep identical
 * signatures.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport marks the type as defined outside .NET, so the GUID must stay identical to the
    /// interface ID the COM side uses. InterfaceIsIDispatch means calls arrive through
    /// IDispatch::Invoke rather than vtable slots, so member order in the source does not matter
    /// but the DispId values do.
    /// </summary>
    [ComImport()]
    [GuidAttribute("216A7B51-09A2-4A86-B6EA-7CD9946C8FA6")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    public interface _DSketchEvents {
        
        /// <summary>
        /// Binding is by number, not name: renaming a method leaves calls working, while changing
        /// or duplicating a DispId sends calls to the wrong member or to none. Arguments arrive by
        /// position, so index must stay the first and only parameter.
        /// </summary>
        [DispId(1)]
        void BuildingSelected(
                        int index);
        
        [DispId(2)]
        void SurfaceSelected(
                        int index);
        
        [DispId(3)]
        void ZoningCompleted();
        
        /// <summary>
        /// short maps to a 16-bit COM integer, so newLevel and the other short parameters here
        /// range from -32,768 to 32,767.
        /// </summary>
        [DispId(4)]
        void ChangedDecompositionLevel(
                        short newLevel);
        
        /// <summary>
        /// Takes two doubles in x, y order. DispId 39 declares a separate three-coordinate member,
        /// and the two are distinct calls rather than overloads because each has its own dispatch
        /// ID.
        /// </summary>
        [DispId(5)]
        void UpdateCursorPosition(
                        double xCoordinate, 
                        double yCoordinate);
        
        [DispId(6)]
        void ViewTypeChanged(
                        short newViewType);
        
        [DispId(7)]
        void ClearSelectedObjects();
        
        [DispId(8)]
        void ZoneSelected(
                        int index);
        
        /// <summary>
        /// ProgressStage (9), ProgressEnd (10) and ProgressBegin (33) are separate members with
        /// unrelated IDs. Nothing in these declarations enforces a call order among them, so any
        /// ordering rule lives with the caller and the implementation, not here.
        /// </summary>
        [DispId(9)]
        void ProgressStage(
                        int progress);
        
        [DispId(10)]
        void ProgressEnd();
        
        [DispId(11)]
        void ViewRotating();
        
        [DispId(12)]
        void BuildingBlockSelected(
                        int index);
        
        [DispId(13)]
        void RightMouseButtonDown();
        
        /// <summary>
        /// MarshalAs BStr tells the marshaler the COM string is a length-prefixed BSTR. The
        /// parameter is passed by value, so assigning a new string to keyIn inside the method is
        /// not returned to the caller.
        /// </summary>
        [DispId(14)]
        void KeyInString(
                        [MarshalAs(UnmanagedType.BStr)] string keyIn);
        
        [DispId(15)]
        void EscapeKeyPressed();
        
        [DispId(16)]
        void LoadAttributes();
        
        /// <summary>
        /// The short type comes before the string, and that positional order must match what the
        /// caller sends.
        /// </summary>
        [DispId(17)]
        void UpdateKeyInControl(
                        short type, 
                        [MarshalAs(UnmanagedType.BStr)] string keyIn);
        
        [DispId(18)]
        void OpeningSelected(
                        int index);
        
        [DispId(19)]
        void ZoneObjectSelected();
        
        [DispId(20)]
        void NullSelection();
        
        [DispId(21)]
        void BuildingBlockObjectsSelected();
        
        /// <summary>
        /// The @ lets the C# keyword event serve as the parameter name; the @ is not part of the
        /// identifier itself.
        /// </summary>
        [DispId(22)]
        void Change([MarshalAs(UnmanagedType.BStr)] string @event);
        
        [DispId(23)]
        void UpdateBlockTypeAttribute(
                        int blockIndex, 
                        short type);
        
        [DispId(24)]
        void ResetCommand([MarshalAs(UnmanagedType.BStr)] string command);
        
        [DispId(25)]
        void ComponentBlockSelected(
                        int index);
        
        [DispId(26)]
        void BlockOutlineSelected();
        
        [DispId(27)]
        void HelpRequest();
        
        /// <summary>
        /// Six values arrive in a fixed order: three cell counts, memory required, available
        /// physical memory, and then a double aspect ratio. Each of the first five is a 32-bit
        /// signed int, so no value above 2,147,483,647 can be passed through this member.
        /// </summary>
        [DispId(28)]
        void CFDMemoryRequirements(
                        int numberOfXCells, 
                        int numberOfYCells, 
                        int numberOfZCells, 
                        int memoryRequired, 
                        int availablePhysicalMemory, 
                        double maximumAspectRatio);
        
        [DispId(29)]
        void CFDRunCompleted();
        
        /// <summary>
        /// Takes one int iteration count followed by seven double residuals, all positional.
        /// Swapping any two doubles would still compile and bind, but it would silently deliver
        /// values under the wrong names because the types are identical.
        /// </summary>
        [DispId(30)]
        void CFDResiduals(
                        int iterationCount, 
                        double UComponentResidual, 
                        double VComponentResidual, 
                        double WComponentResidual, 
                        double TemperatureResidual, 
                        double TurbulenceKEResidual, 
                        double TurbulenceDissResidual, 
                        double MassResidual);
        
        [DispId(31)]
        void AssemblyInstanceSelected(
                        int index);
        
        [DispId(32)]
        void ErrorCondition(
                        int errorCode);
        
        [DispId(33)]
        void ProgressBegin(
                        int process);
        
        [DispId(34)]
        void UpdateRedoMenuEntry(
                        int entry);
        
        [DispId(35)]
        void UpdateUndoMenuEntry(
                        int entry);
        
        [DispId(36)]
        void CopyBegin();
        
        [DispId(37)]
        void CopyEnd();
        
        [DispId(38)]
        void OpeningSelectedAtBuildingLevel();
        
        /// <summary>
        /// The three-coordinate counterpart of DispId 5, with z added last.
        /// </summary>
        [DispId(39)]
        void UpdateCursorPos(
                        double xCoordinate, 
                        double yCoordinate, 
                        double zCoordinate);
        
        [DispId(40)]
        void WarningCondition();
        
        [DispId(41)]
        void QuantityMeasured(double value);
        
        [DispId(42)]
        void MoveBegin();
        
        [DispId(43)]
        void MoveEnd();
        
        [DispId(44)]
        void DrawingBitmapSelected();
        
        [DispId(45)]
        void DXFFileSelected();
        
        [DispId(46)]
        void CFDGridRegionSelected();
        
        [DispId(47)]
        void CFDMonitorCellSelected();
        
        /// <summary>
        /// ref makes this an in/out BSTR: the implementation receives the log text and may assign a
        /// new string, which is written back to the caller after the call returns. Dropping ref
        /// would make the argument input-only, and no replacement would reach the caller.
        /// </summary>
        [DispId(48)]
        void CFDLog([MarshalAs(UnmanagedType.BStr)] ref string log);
        
        [DispId(49)]
        void CFDComfortCalcCompleted();
        
        [DispId(50)]
        void AssemblyUpdated();
        
        [DispId(51)]
        void PlaneSelected(
                        int index);
        
        [DispId(52)]
        void CFDLMACalcCompleted();
        
        /// <summary>
        /// Uses the same in/out BSTR shape as CFDLog at DispId 48.
        /// </summary>
        [DispId(53)]
        void CFDAuxCalcLog([MarshalAs(UnmanagedType.BStr)] ref string log);
        
        /// <summary>
        /// Members 54 to 62 each take a single int under differing parameter names. Binding depends
        /// only on the DispId and the int's position, not on those names.
        /// </summary>
        [DispId(54)]
        void HVACLoopSelected(
                        int loopIndex);
        
        [DispId(55)]
        void HVACZoneGroupSelected(
                        int zoneGroupIndex);
        
        [DispId(56)]
        void HVACSubLoopSelected(
                        int subLoopIndex);
        
        [DispId(57)]
        void HVACSubLoopComponentSelected(
                        int componentIndex);
        
        [DispId(58)]
        void HVACSubLoopSubComponentSelected(
                        int componentIndex);
        
        [DispId(59)]
        void HVACSubLoopConnectionSelected(
                        int connectionIndex);
        
        [DispId(60)]
        void HVACZoneSubComponentSelected(
                        int componentIndex);
        
        [DispId(61)]
        void HVACZoneComponentSelected(
                        int componentIndex);
        
        [DispId(62)]
        void HVACZoneSelected(
                        int zoneIndex);
        
        /// <summary>
        /// The time arrives as a BSTR rather than a numeric type, so any parsing into a time value
        /// is left to the implementation.
        /// </summary>
        [DispId(63)]
        void SolarTime([MarshalAs(UnmanagedType.BStr)] string time);
        
        [DispId(64)]
        void ClippinPlaneOrientationSwitched();
        
        /// <summary>
        /// DispIds 65 and 66 each take a single int, like the other selection members above. New
        /// members need an unused ID so that existing numbers stay unchanged.
        /// </summary>
        [DispId(65)]
        void HVACLoopConnectionSelected(
                        int connectionIndex);
        
        [DispId(66)]
        void HVACLoopComponentSelected(
                        int componentIndex);
    }
    
    /// <summary>
    /// ComVisible(false) keeps each delegate out of what COM sees from this assembly, so the
    /// delegates serve only managed code. This one mirrors BuildingSelected's single int parameter.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSketchEvents_BuildingSelectedEventHandler(int index);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_SurfaceSelectedEventHandler(int index);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ZoningCompletedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ChangedDecompositionLevelEventHandler(short newLevel);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_UpdateCursorPositionEventHandler(double xCoordinate, double yCoordinate);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ViewTypeChangedEventHandler(short newViewType);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ClearSelectedObjectsEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ZoneSelectedEventHandler(int index);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ProgressStageEventHandler(int progress);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ProgressEndEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ViewRotatingEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_BuildingBlockSelectedEventHandler(int index);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_RightMouseButtonDownEventHandler();
    
    /// <summary>
    /// MarshalAs on a delegate parameter only takes effect if the delegate itself is marshaled to
    /// native code. In plain managed invocation, the string passes as an ordinary reference.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSketchEvents_KeyInStringEventHandler(
                    [MarshalAs(UnmanagedType.BStr)] string keyIn);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_EscapeKeyPressedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_LoadAttributesEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_UpdateKeyInControlEventHandler(
                    short type, 
                    [MarshalAs(UnmanagedType.BStr)] string keyIn);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_OpeningSelectedEventHandler(int index);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ZoneObjectSelectedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_NullSelectionEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_BuildingBlockObjectsSelectedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ChangeEventHandler(
                    [MarshalAs(UnmanagedType.BStr)] string @event);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_UpdateBlockTypeAttributeEventHandler(int blockIndex, short type);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ResetCommandEventHandler(
                    [MarshalAs(UnmanagedType.BStr)] string command);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ComponentBlockSelectedEventHandler(int index);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_BlockOutlineSelectedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HelpRequestEventHandler();
    
    /// <summary>
    /// Mirrors CFDMemoryRequirements argument for argument. Adding or reordering a parameter on one
    /// side without the other breaks that correspondence.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSketchEvents_CFDMemoryRequirementsEventHandler(
                    int numberOfXCells, 
                    int numberOfYCells, 
                    int numberOfZCells, 
                    int memoryRequired, 
                    int availablePhysicalMemory, 
                    double maximumAspectRatio);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_CFDRunCompletedEventHandler();
    
    /// <summary>
    /// Eight parameters in the same order as CFDResiduals. As there, the seven doubles are easy to
    /// mismatch because the compiler cannot tell them apart.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSketchEvents_CFDResidualsEventHandler(
                    int iterationCount, 
                    double UComponentResidual, 
                    double VComponentResidual, 
                    double WComponentResidual, 
                    double TemperatureResidual, 
                    double TurbulenceKEResidual, 
                    double TurbulenceDissResidual, 
                    double MassResidual);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_AssemblyInstanceSelectedEventHandler(int index);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ErrorConditionEventHandler(int errorCode);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ProgressBeginEventHandler(int process);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_UpdateRedoMenuEntryEventHandler(int entry);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_UpdateUndoMenuEntryEventHandler(int entry);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_CopyBeginEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_CopyEndEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_OpeningSelectedAtBuildingLevelEventHandler();
    
    /// <summary>
    /// Three-coordinate handler matching DispId 39; the two-coordinate shape is the
    /// UpdateCursorPosition delegate above.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSketchEvents_UpdateCursorPosEventHandler(
                    double xCoordinate, 
                    double yCoordinate, 
                    double zCoordinate);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_WarningConditionEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_QuantityMeasuredEventHandler(double value);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_MoveBeginEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_MoveEndEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_DrawingBitmapSelectedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_DXFFileSelectedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_CFDGridRegionSelectedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_CFDMonitorCellSelectedEventHandler();
    
    /// <summary>
    /// Keeps ref so a handler can replace the log string, and the new value can reach the caller if
    /// the interface member passes its argument through by ref.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSketchEvents_CFDLogEventHandler([MarshalAs(UnmanagedType.BStr)] ref string log);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_CFDComfortCalcCompletedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_AssemblyUpdatedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_PlaneSelectedEventHandler(int index);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_CFDLMACalcCompletedEventHandler();
    
    /// <summary>
    /// Same ref string shape as the CFDLog handler.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSketchEvents_CFDAuxCalcLogEventHandler([MarshalAs(UnmanagedType.BStr)] ref string log);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACLoopSelectedEventHandler(int loopIndex);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACZoneGroupSelectedEventHandler(int zoneGroupIndex);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACSubLoopSelectedEventHandler(int subLoopIndex);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACSubLoopComponentSelectedEventHandler(int componentIndex);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACSubLoopSubComponentSelectedEventHandler(int componentIndex);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACSubLoopConnectionSelectedEventHandler(int connectionIndex);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACZoneSubComponentSelectedEventHandler(int componentIndex);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACZoneComponentSelectedEventHandler(int componentIndex);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACZoneSelectedEventHandler(int zoneIndex);
    
    /// <summary>
    /// Takes the time as a string, matching SolarTime at DispId 63.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSketchEvents_SolarTimeEventHandler(
                    [MarshalAs(UnmanagedType.BStr)] string time);
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_ClippinPlaneOrientationSwitchedEventHandler();
    
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACLoopConnectionSelectedEventHandler(int connectionIndex);
    
    /// <summary>
    /// The last handler corresponds to DispId 66, the highest ID in the interface.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DSketchEvents_HVACLoopComponentSelectedEventHandler(int componentIndex);
}
