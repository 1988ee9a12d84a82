/*
 * Routes calls made on the _DSketchEvents interface to managed delegates. The sink implements that
 * interface with one public delegate field per interface method. Each method checks its own field
 * and, when a handler is assigned, forwards its arguments to it in the same order; otherwise it
 * returns without doing anything. Code in the same assembly builds the sink through the internal
 * constructor, which starts every delegate field at null and the integer cookie at zero, and then
 * assigns handlers to the fields it wants. Each method touches only its own field, so the methods
 * can be called in any order and one notification never affects another.
 */
namespace SKETCHLib
{

    /// <summary>
    /// FHidden marks the type as hidden in type library listings. ClassInterfaceType.None stops a
    /// class interface from being exposed to COM, so COM callers can reach this object only through
    /// the _DSketchEvents interface it implements.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _DSketchEvents_SinkHelper : _DSketchEvents
    {

        /// <summary>
        /// Each public field holds the handler for the interface method with the same stem. Plain
        /// assignment replaces any earlier handler, while += combines delegates so every combined
        /// handler runs in the order it was added. A null field means that notification is dropped
        /// without any error.
        /// </summary>
        public _DSketchEvents_HVACSubLoopComponentSelectedEventHandler m_HVACSubLoopComponentSelectedDelegate;

        public _DSketchEvents_HVACSubLoopSubComponentSelectedEventHandler m_HVACSubLoopSubComponentSelectedDelegate;

        public _DSketchEvents_HVACSubLoopConnectionSelectedEventHandler m_HVACSubLoopConnectionSelectedDelegate;

        public _DSketchEvents_HVACZoneSubComponentSelectedEventHandler m_HVACZoneSubComponentSelectedDelegate;

        public _DSketchEvents_HVACZoneComponentSelectedEventHandler m_HVACZoneComponentSelectedDelegate;

        public _DSketchEvents_HVACZoneSelectedEventHandler m_HVACZoneSelectedDelegate;

        /// <summary>
        /// Holds the handler for the only notification here whose single argument is a string
        /// passed by value.
        /// </summary>
        public _DSketchEvents_SolarTimeEventHandler m_SolarTimeDelegate;

        public _DSketchEvents_ClippinPlaneOrientationSwitchedEventHandler m_ClippinPlaneOrientationSwitchedDelegate;

        public _DSketchEvents_HVACLoopConnectionSelectedEventHandler m_HVACLoopConnectionSelectedDelegate;

        public _DSketchEvents_HVACLoopComponentSelectedEventHandler m_HVACLoopComponentSelectedDelegate;


        /// <summary>
        /// The CFD-prefixed fields are independent of one another: setting the run-completed
        /// handler does not cause residual, log or memory notifications to be received.
        /// </summary>
        public _DSketchEvents_CFDRunCompletedEventHandler m_CFDRunCompletedDelegate;

        public _DSketchEvents_CFDResidualsEventHandler m_CFDResidualsDelegate;

        public _DSketchEvents_AssemblyInstanceSelectedEventHandler m_AssemblyInstanceSelectedDelegate;

        /// <summary>
        /// Receives the int argument from ErrorCondition. WarningCondition, by contrast, has its
        /// own field and carries no argument at all.
        /// </summary>
        public _DSketchEvents_ErrorConditionEventHandler m_ErrorConditionDelegate;

        public _DSketchEvents_ProgressBeginEventHandler m_ProgressBeginDelegate;

        public _DSketchEvents_UpdateRedoMenuEntryEventHandler m_UpdateRedoMenuEntryDelegate;

        public _DSketchEvents_UpdateUndoMenuEntryEventHandler m_UpdateUndoMenuEntryDelegate;

        public _DSketchEvents_CopyBeginEventHandler m_CopyBeginDelegate;

        public _DSketchEvents_CopyEndEventHandler m_CopyEndDelegate;

        public _DSketchEvents_OpeningSelectedAtBuildingLevelEventHandler m_OpeningSelectedAtBuildingLevelDelegate;

        /// <summary>
        /// Separate from m_UpdateCursorPositionDelegate, which takes two doubles rather than three.
        /// A handler assigned here receives only UpdateCursorPos calls.
        /// </summary>
        public _DSketchEvents_UpdateCursorPosEventHandler m_UpdateCursorPosDelegate;

        public _DSketchEvents_WarningConditionEventHandler m_WarningConditionDelegate;

        public _DSketchEvents_QuantityMeasuredEventHandler m_QuantityMeasuredDelegate;

        public _DSketchEvents_MoveBeginEventHandler m_MoveBeginDelegate;

        public _DSketchEvents_MoveEndEventHandler m_MoveEndDelegate;

        public _DSketchEvents_DrawingBitmapSelectedEventHandler m_DrawingBitmapSelectedDelegate;

        public _DSketchEvents_DXFFileSelectedEventHandler m_DXFFileSelectedDelegate;

        public _DSketchEvents_CFDGridRegionSelectedEventHandler m_CFDGridRegionSelectedDelegate;

        public _DSketchEvents_CFDMonitorCellSelectedEventHandler m_CFDMonitorCellSelectedDelegate;

        /// <summary>
        /// The delegate type takes its string by ref, so a handler can replace the text seen by the
        /// caller. CFDAuxCalcLog's field follows the same pattern.
        /// </summary>
        public _DSketchEvents_CFDLogEventHandler m_CFDLogDelegate;

        public _DSketchEvents_CFDComfortCalcCompletedEventHandler m_CFDComfortCalcCompletedDelegate;

        public _DSketchEvents_AssemblyUpdatedEventHandler m_AssemblyUpdatedDelegate;

        public _DSketchEvents_PlaneSelectedEventHandler m_PlaneSelectedDelegate;

        public _DSketchEvents_CFDLMACalcCompletedEventHandler m_CFDLMACalcCompletedDelegate;

        public _DSketchEvents_CFDAuxCalcLogEventHandler m_CFDAuxCalcLogDelegate;

        public _DSketchEvents_HVACLoopSelectedEventHandler m_HVACLoopSelectedDelegate;

        public _DSketchEvents_HVACZoneGroupSelectedEventHandler m_HVACZoneGroupSelectedDelegate;

        public _DSketchEvents_HVACSubLoopSelectedEventHandler m_HVACSubLoopSelectedDelegate;

        public _DSketchEvents_BuildingSelectedEventHandler m_BuildingSelectedDelegate;


        public _DSketchEvents_SurfaceSelectedEventHandler m_SurfaceSelectedDelegate;

        public _DSketchEvents_ZoningCompletedEventHandler m_ZoningCompletedDelegate;

        public _DSketchEvents_ChangedDecompositionLevelEventHandler m_ChangedDecompositionLevelDelegate;

        /// <summary>
        /// Paired in name with m_UpdateCursorPosDelegate but fed by a different method with a
        /// two-argument signature.
        /// </summary>
        public _DSketchEvents_UpdateCursorPositionEventHandler m_UpdateCursorPositionDelegate;

        public _DSketchEvents_ViewTypeChangedEventHandler m_ViewTypeChangedDelegate;

        public _DSketchEvents_ClearSelectedObjectsEventHandler m_ClearSelectedObjectsDelegate;

        public _DSketchEvents_ZoneSelectedEventHandler m_ZoneSelectedDelegate;

        public _DSketchEvents_ProgressStageEventHandler m_ProgressStageDelegate;

        public _DSketchEvents_ProgressEndEventHandler m_ProgressEndDelegate;

        public _DSketchEvents_ViewRotatingEventHandler m_ViewRotatingDelegate;

        public _DSketchEvents_BuildingBlockSelectedEventHandler m_BuildingBlockSelectedDelegate;

        public _DSketchEvents_RightMouseButtonDownEventHandler m_RightMouseButtonDownDelegate;

        public _DSketchEvents_KeyInStringEventHandler m_KeyInStringDelegate;

        public _DSketchEvents_EscapeKeyPressedEventHandler m_EscapeKeyPressedDelegate;

        public _DSketchEvents_LoadAttributesEventHandler m_LoadAttributesDelegate;

        public _DSketchEvents_UpdateKeyInControlEventHandler m_UpdateKeyInControlDelegate;

        public _DSketchEvents_OpeningSelectedEventHandler m_OpeningSelectedDelegate;

        public _DSketchEvents_ZoneObjectSelectedEventHandler m_ZoneObjectSelectedDelegate;

        public _DSketchEvents_NullSelectionEventHandler m_NullSelectionDelegate;

        public _DSketchEvents_BuildingBlockObjectsSelectedEventHandler m_BuildingBlockObjectsSelectedDelegate;

        /// <summary>
        /// Handler for Change, which passes a single string through unchanged.
        /// </summary>
        public _DSketchEvents_ChangeEventHandler m_ChangeDelegate;

        public _DSketchEvents_UpdateBlockTypeAttributeEventHandler m_UpdateBlockTypeAttributeDelegate;

        public _DSketchEvents_ResetCommandEventHandler m_ResetCommandDelegate;

        public _DSketchEvents_ComponentBlockSelectedEventHandler m_ComponentBlockSelectedDelegate;

        public _DSketchEvents_BlockOutlineSelectedEventHandler m_BlockOutlineSelectedDelegate;

        public _DSketchEvents_HelpRequestEventHandler m_HelpRequestDelegate;
        
        /// <summary>
        /// The last handler field. Its delegate takes five ints followed by one double.
        /// </summary>
        public _DSketchEvents_CFDMemoryRequirementsEventHandler m_CFDMemoryRequirementsDelegate;

        /// <summary>
        /// The constructor sets this to zero, and no method in this class reads or changes it
        /// afterwards.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Forwards a single int unchanged; the handler alone decides what the number refers to.
        /// With no handler assigned, the call returns immediately and the caller sees no error.
        /// Most other one-int methods below follow this same shape.
        /// </summary>
        public void HVACSubLoopComponentSelected(int a)
        {
            if ((m_HVACSubLoopComponentSelectedDelegate != null))
            {
                // If a handler throws, the exception leaves this method and reaches whoever made
                // the call. With combined handlers, any handler after the one that threw does not
                // run.
                this.m_HVACSubLoopComponentSelectedDelegate(a);
                return;
            }
            return;
        }

        public void HVACSubLoopSubComponentSelected(int a)
        {
            if ((m_HVACSubLoopSubComponentSelectedDelegate != null))
            {
                this.m_HVACSubLoopSubComponentSelectedDelegate(a);
                return;
            }
            return;
        }

        public void HVACSubLoopConnectionSelected(int a)
        {
            if ((m_HVACSubLoopConnectionSelectedDelegate != null))
            {
                this.m_HVACSubLoopConnectionSelectedDelegate(a);
                return;
            }
            return;
        }

        public void HVACZoneSubComponentSelected(int a)
        {
            if ((m_HVACZoneSubComponentSelectedDelegate != null))
            {
                this.m_HVACZoneSubComponentSelectedDelegate(a);
                return;
            }
            return;
        }

        public void HVACZoneComponentSelected(int a)
        {
            if ((m_HVACZoneComponentSelectedDelegate != null))
            {
                this.m_HVACZoneComponentSelectedDelegate(a);
                return;
            }
            return;
        }

        public void HVACZoneSelected(int a)
        {
            if ((m_HVACZoneSelectedDelegate != null))
            {
                this.m_HVACZoneSelectedDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// The string is passed by value, so a handler that assigns to its parameter leaves the
        /// caller's variable unchanged, unlike CFDLog and CFDAuxCalcLog. A null string is forwarded
        /// as null.
        /// </summary>
        public void SolarTime(string a)
        {
            if ((m_SolarTimeDelegate != null))
            {
                this.m_SolarTimeDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// Takes no arguments, so the handler learns only that the call happened. The sink keeps no
        /// state to report what changed.
        /// </summary>
        public void ClippinPlaneOrientationSwitched()
        {
            if ((m_ClippinPlaneOrientationSwitchedDelegate != null))
            {
                this.m_ClippinPlaneOrientationSwitchedDelegate();
                return;
            }
            return;
        }

        public void HVACLoopConnectionSelected(int a)
        {
            if ((m_HVACLoopConnectionSelectedDelegate != null))
            {
                this.m_HVACLoopConnectionSelectedDelegate(a);
                return;
            }
            return;
        }

        public void HVACLoopComponentSelected(int a)
        {
            if ((m_HVACLoopComponentSelectedDelegate != null))
            {
                this.m_HVACLoopComponentSelectedDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// Takes no arguments. This class keeps no record of whether a run has started, so a
        /// completion arrives at the handler even if no earlier CFD notification was handled.
        /// </summary>
        public void CFDRunCompleted()
        {
            if ((m_CFDRunCompletedDelegate != null))
            {
                this.m_CFDRunCompletedDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Forwards one int followed by seven doubles in the same positions. For example, a call
        /// (3, 0.1, 0.2, 0.3, 0.4, 0.5, 0.6, 0.7) reaches the handler as a=3, b=0.1 through h=0.7.
        /// The delegate type must keep exactly this arity and order.
        /// </summary>
        public void CFDResiduals(int a, double b, double c, double d, double e, double f, double g, double h)
        {
           if ((m_CFDResidualsDelegate != null))
           {
                this.m_CFDResidualsDelegate(a, b, c, d, e, f, g, h);
                return;
            }
            return;
        }

        public void AssemblyInstanceSelected(int a)
        {
            if ((m_AssemblyInstanceSelectedDelegate != null))
            {
                this.m_AssemblyInstanceSelectedDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// The int error value is forwarded as is; this method does not check or interpret it.
        /// </summary>
        public void ErrorCondition(int a)
        {
            if ((m_ErrorConditionDelegate != null))
            {
                this.m_ErrorConditionDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// ProgressBegin and ProgressStage each carry an int, while ProgressEnd carries none. The
        /// sink keeps no count of begun or ended stages, so any pairing of begin and end calls is
        /// left to the handlers.
        /// </summary>
        public void ProgressBegin(int a)
        {
            if ((m_ProgressBeginDelegate != null))
            {
                this.m_ProgressBeginDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// The redo and undo menu updates use two separate fields. A handler assigned to one never
        /// receives calls made to the other.
        /// </summary>
        public void UpdateRedoMenuEntry(int a)
        {
            if ((m_UpdateRedoMenuEntryDelegate != null))
            {
                this.m_UpdateRedoMenuEntryDelegate(a);
                return;
            }
            return;
        }

        public void UpdateUndoMenuEntry(int a)
        {
            if ((m_UpdateUndoMenuEntryDelegate != null))
            {
                this.m_UpdateUndoMenuEntryDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// CopyBegin and CopyEnd, like MoveBegin and MoveEnd further down, are independent
        /// parameterless forwards. Nothing here enforces that an end call follows a begin call.
        /// </summary>
        public void CopyBegin()
        {
            if ((m_CopyBeginDelegate != null))
            {
                this.m_CopyBeginDelegate();
                return;
            }
            return;
        }

        public void CopyEnd()
        {
            if ((m_CopyEndDelegate != null))
            {
                this.m_CopyEndDelegate();
                return;
            }
            return;
        }

        public void OpeningSelectedAtBuildingLevel()
        {
            if ((m_OpeningSelectedAtBuildingLevelDelegate != null))
            {
                this.m_OpeningSelectedAtBuildingLevelDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Forwards three doubles in order. A call with (1.5, 2.0, 0.0) reaches the handler as
        /// a=1.5, b=2.0, c=0.0.
        /// </summary>
        public void UpdateCursorPos(double a, double b, double c)
        {
            if ((m_UpdateCursorPosDelegate != null))
            {
                this.m_UpdateCursorPosDelegate(a, b, c);
                return;
            }
            return;
        }

        public void WarningCondition()
        {
            if ((m_WarningConditionDelegate != null))
            {
                this.m_WarningConditionDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// The single double is forwarded without rounding or range checks, so values such as NaN
        /// or infinity reach the handler unchanged.
        /// </summary>
        public void QuantityMeasured(double a)
        {
            if ((m_QuantityMeasuredDelegate != null))
            {
                this.m_QuantityMeasuredDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// Parameterless start signal. The matching MoveEnd uses its own field, so a handler can be
        /// attached to either one alone.
        /// </summary>
        public void MoveBegin()
        {
            if ((m_MoveBeginDelegate != null))
            {
                this.m_MoveBeginDelegate();
                return;
            }
            return;
        }

        public void MoveEnd()
        {
            if ((m_MoveEndDelegate != null))
            {
                this.m_MoveEndDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// DrawingBitmapSelected, DXFFileSelected and the two CFD selection methods after it pass
        /// no identifier. A handler receives only the fact that a selection happened.
        /// </summary>
        public void DrawingBitmapSelected()
        {
             if ((m_DrawingBitmapSelectedDelegate != null))
            {
                this.m_DrawingBitmapSelectedDelegate();
                return;
            }
            return;
        }

        public void DXFFileSelected()
        {
            if ((m_DXFFileSelectedDelegate != null))
            {
                this.m_DXFFileSelectedDelegate();
                return;
            }
            return;
        }

        public void CFDGridRegionSelected()
        {
            if ((m_CFDGridRegionSelectedDelegate != null))
            {
                this.m_CFDGridRegionSelectedDelegate();
                return;
            }
            return;
        }

        public void CFDMonitorCellSelected()
        {
            if ((m_CFDMonitorCellSelectedDelegate != null))
            {
                this.m_CFDMonitorCellSelectedDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Both the parameter and the delegate call use ref. If the handler assigns a new string to
        /// its parameter, a takes that value, and the change flows back to the caller through this
        /// method's own ref parameter. With no handler assigned, a stays as it came in.
        /// </summary>
        public void CFDLog(ref string a)
        {
            if ((m_CFDLogDelegate != null))
            {
                this.m_CFDLogDelegate(ref a);
                return;
            }
            return;
        }

        public void CFDComfortCalcCompleted()
        {
            if ((m_CFDComfortCalcCompletedDelegate != null))
            {
                this.m_CFDComfortCalcCompletedDelegate();
                return;
            }
            return;
        }

        public void AssemblyUpdated()
        {
            if ((m_AssemblyUpdatedDelegate != null))
            {
                this.m_AssemblyUpdatedDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Forwards the int unchanged, like the other selection methods that take an identifier.
        /// </summary>
        public void PlaneSelected(int a)
        {
            if ((m_PlaneSelectedDelegate != null))
            {
                this.m_PlaneSelectedDelegate(a);
                return;
            }
            return;
        }

        public void CFDLMACalcCompleted()
        {
            if ((m_CFDLMACalcCompletedDelegate != null))
            {
                this.m_CFDLMACalcCompletedDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Same ref behaviour as CFDLog: a handler's assignment to its parameter becomes visible to
        /// the caller, and without a handler the string is untouched.
        /// </summary>
        public void CFDAuxCalcLog(ref string a)
        {
            if ((m_CFDAuxCalcLogDelegate != null))
            {
                this.m_CFDAuxCalcLogDelegate(ref a);
                return;
            }
            return;
        }

        public void HVACLoopSelected(int a)
        {
            if ((m_HVACLoopSelectedDelegate != null))
            {
                this.m_HVACLoopSelectedDelegate(a);
                return;
            }
            return;
        }

        public void HVACZoneGroupSelected(int a)
        {
            if ((m_HVACZoneGroupSelectedDelegate != null))
            {
                this.m_HVACZoneGroupSelectedDelegate(a);
                return;
            }
            return;
        }

        public void HVACSubLoopSelected(int a)
        {
            if ((m_HVACSubLoopSelectedDelegate != null))
            {
                this.m_HVACSubLoopSelectedDelegate(a);
                return;
            }
            return;
        }

        public void BuildingSelected(int a)
        {
            if ((m_BuildingSelectedDelegate != null))
            {
                this.m_BuildingSelectedDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// One int is forwarded unchanged to the surface handler. This method has no connection to
        /// the zone or building selection methods.
        /// </summary>
        public void SurfaceSelected(int a)
        {
            if ((m_SurfaceSelectedDelegate != null))
            {
                this.m_SurfaceSelectedDelegate(a);
                return;
            }
            return;
        }

        public void ZoningCompleted()
        {
            if ((m_ZoningCompletedDelegate != null))
            {
                this.m_ZoningCompletedDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// The short is passed through without widening or a range check, so any value from -32768
        /// to 32767 reaches the handler unchanged.
        /// </summary>
        public void ChangedDecompositionLevel(short a)
        {
            if ((m_ChangedDecompositionLevelDelegate != null))
            {
                this.m_ChangedDecompositionLevelDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// Two doubles, forwarded in order. This is a different signature from UpdateCursorPos, and
        /// it has its own field.
        /// </summary>
        public void UpdateCursorPosition(double a, double b)
        {
            if ((m_UpdateCursorPositionDelegate != null))
            {
                this.m_UpdateCursorPositionDelegate(a, b);
                return;
            }
            return;
        }

        /// <summary>
        /// The short is forwarded without validation, like in ChangedDecompositionLevel.
        /// </summary>
        public void ViewTypeChanged(short a)
        {
            if ((m_ViewTypeChangedDelegate != null))
            {
                this.m_ViewTypeChangedDelegate(a);
                return;
            }
            return;
        }

        public void ClearSelectedObjects()
        {
            if ((m_ClearSelectedObjectsDelegate != null))
            {
                this.m_ClearSelectedObjectsDelegate();
                return;
            }
            return;
        }

        public void ZoneSelected(int a)
        {
            if ((m_ZoneSelectedDelegate != null))
            {
                this.m_ZoneSelectedDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// The int is forwarded as is. Nothing here checks that ProgressBegin was called first.
        /// </summary>
        public void ProgressStage(int a)
        {
            if ((m_ProgressStageDelegate != null))
            {
                this.m_ProgressStageDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// The closing progress signal takes no argument and does not reset any state, because the
        /// sink holds none.
        /// </summary>
        public void ProgressEnd()
        {
            if ((m_ProgressEndDelegate != null))
            {
                this.m_ProgressEndDelegate();
                return;
            }
            return;
        }

        public void ViewRotating()
        {
            if ((m_ViewRotatingDelegate != null))
            {
                this.m_ViewRotatingDelegate();
                return;
            }
            return;
        }

        public void BuildingBlockSelected(int a)
        {
            if ((m_BuildingBlockSelectedDelegate != null))
            {
                this.m_BuildingBlockSelectedDelegate(a);
                return;
            }
            return;
        }

        public void RightMouseButtonDown()
        {
            if ((m_RightMouseButtonDownDelegate != null))
            {
                this.m_RightMouseButtonDownDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// The string is passed by value; a null or empty string is forwarded as it is.
        /// </summary>
        public void KeyInString(string a)
        {
            if ((m_KeyInStringDelegate != null))
            {
                this.m_KeyInStringDelegate(a);
                return;
            }
            return;
        }

        public void EscapeKeyPressed()
        {
            if ((m_EscapeKeyPressedDelegate != null))
            {
                this.m_EscapeKeyPressedDelegate();
                return;
            }
            return;
        }

        public void LoadAttributes()
        {
            if ((m_LoadAttributesDelegate != null))
            {
                this.m_LoadAttributesDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Forwards a short and then a string, keeping their order, so the handler's first
        /// parameter must be the short.
        /// </summary>
        public void UpdateKeyInControl(short a, string b)
        {
            if ((m_UpdateKeyInControlDelegate != null))
            {
                this.m_UpdateKeyInControlDelegate(a, b);
                return;
            }
            return;
        }

        public void OpeningSelected(int a)
        {
            if ((m_OpeningSelectedDelegate != null))
            {
                this.m_OpeningSelectedDelegate(a);
                return;
            }
            return;
        }

        public void ZoneObjectSelected()
        {
            if ((m_ZoneObjectSelectedDelegate != null))
            {
                this.m_ZoneObjectSelectedDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Carries no argument. Any response to an empty selection is entirely up to the handler.
        /// </summary>
        public void NullSelection()
        {
            if ((m_NullSelectionDelegate != null))
            {
                this.m_NullSelectionDelegate();
                return;
            }
            return;
        }

        public void BuildingBlockObjectsSelected()
        {
            if ((m_BuildingBlockObjectsSelectedDelegate != null))
            {
                this.m_BuildingBlockObjectsSelectedDelegate();
                return;
            }
            return;
        }

        public void Change(string a)
        {
            if ((m_ChangeDelegate != null))
            {
                this.m_ChangeDelegate(a);
                return;
            }
            return;
        }

        /// <summary>
        /// Forwards an int followed by a short. Swapping their order in the delegate type would not
        /// match this call.
        /// </summary>
        public void UpdateBlockTypeAttribute(int a, short b)
        {
            if ((m_UpdateBlockTypeAttributeDelegate != null))
            {
                this.m_UpdateBlockTypeAttributeDelegate(a, b);
                return;
            }
            return;
        }

        /// <summary>
        /// The string is forwarded by value, so a handler cannot change the caller's copy.
        /// </summary>
        public void ResetCommand(string a)
        {
            if ((m_ResetCommandDelegate != null))
            {
                this.m_ResetCommandDelegate(a);
                return;
            }
            return;
        }

        public void ComponentBlockSelected(int a)
        {
            if ((m_ComponentBlockSelectedDelegate != null))
            {
                this.m_ComponentBlockSelectedDelegate(a);
                return;
            }
            return;
        }

        public void BlockOutlineSelected()
        {
            if ((m_BlockOutlineSelectedDelegate != null))
            {
                this.m_BlockOutlineSelectedDelegate();
                return;
            }
            return;
        }

        public void HelpRequest()
        {
            if ((m_HelpRequestDelegate != null))
            {
                this.m_HelpRequestDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Forwards five ints and then one double in order. For example, (10, 20, 30, 4, 5, 1.25)
        /// arrives as a=10 through e=5 and f=1.25.
        /// </summary>
        public void CFDMemoryRequirements(int a, int b, int c, int d, int e, double f)
        {
            if ((m_CFDMemoryRequirementsDelegate != null))
            {
                this.m_CFDMemoryRequirementsDelegate(a, b, c, d, e, f);
                return;
            }
            return;
        }

        /// <summary>
        /// Internal, so only code in the same assembly can create a sink. That code is where
        /// handlers get attached after construction.
        /// </summary>
        internal _DSketchEvents_SinkHelper()
            : base()
        {
            // Starts the cookie at zero. Nothing in this class changes it later.
            m_dwCookie = 0;
            // Every delegate field is set to null, the same as its default value. A fresh sink
            // therefore drops every notification until handlers are assigned.
            m_HVACSubLoopComponentSelectedDelegate = null;
            m_HVACSubLoopSubComponentSelectedDelegate = null;
            m_HVACSubLoopConnectionSelectedDelegate = null;
            m_HVACZoneSubComponentSelectedDelegate = null;
            m_HVACZoneComponentSelectedDelegate = null;
            m_HVACZoneSelectedDelegate = null;
            m_SolarTimeDelegate = null;
            m_ClippinPlaneOrientationSwitchedDelegate = null;
            m_HVACLoopConnectionSelectedDelegate = null;
            m_HVACLoopComponentSelectedDelegate = null;
            m_CFDRunCompletedDelegate = null;
            m_CFDResidualsDelegate = null;
            m_AssemblyInstanceSelectedDelegate = null;
            m_ErrorConditionDelegate = null;
            m_ProgressBeginDelegate = null;
            m_UpdateRedoMenuEntryDelegate = null;
            m_UpdateUndoMenuEntryDelegate = null;
            m_CopyBeginDelegate = null;
            m_CopyEndDelegate = null;
            m_OpeningSelectedAtBuildingLevelDelegate = null;
            m_UpdateCursorPosDelegate = null;
            m_WarningConditionDelegate = null;
            m_QuantityMeasuredDelegate = null;
            m_MoveBeginDelegate = null;
            m_MoveEndDelegate = null;
            m_DrawingBitmapSelectedDelegate = null;
            m_DXFFileSelectedDelegate = null;
            m_CFDGridRegionSelectedDelegate = null;
            m_CFDMonitorCellSelectedDelegate = null;
            m_CFDLogDelegate = null;
            m_CFDComfortCalcCompletedDelegate = null;
            m_AssemblyUpdatedDelegate = null;
            m_PlaneSelectedDelegate = null;
            m_CFDLMACalcCompletedDelegate = null;
            m_CFDAuxCalcLogDelegate = null;
            m_HVACLoopSelectedDelegate = null;
            m_HVACZoneGroupSelectedDelegate = null;
            m_HVACSubLoopSelectedDelegate = null;
            m_BuildingSelectedDelegate = null;
            m_SurfaceSelectedDelegate = null;
            m_ZoningCompletedDelegate = null;
            m_ChangedDecompositionLevelDelegate = null;
            m_UpdateCursorPositionDelegate = null;
            m_ViewTypeChangedDelegate = null;
            m_ClearSelectedObjectsDelegate = null;
            m_ZoneSelectedDelegate = null;
            m_ProgressStageDelegate = null;
            m_ProgressEndDelegate = null;
            m_ViewRotatingDelegate = null;
            m_BuildingBlockSelectedDelegate = null;
            m_RightMouseButtonDownDelegate = null;
            m_KeyInStringDelegate = null;
            m_EscapeKeyPressedDelegate = null;
            m_LoadAttributesDelegate = null;
            m_UpdateKeyInControlDelegate = null;
            m_OpeningSelectedDelegate = null;
            m_ZoneObjectSelectedDelegate = null;
            m_NullSelectionDelegate = null;
            m_BuildingBlockObjectsSelectedDelegate = null;
            m_ChangeDelegate = null;
            m_UpdateBlockTypeAttributeDelegate = null;
            m_ResetCommandDelegate = null;
            m_ComponentBlockSelectedDelegate = null;
            m_BlockOutlineSelectedDelegate = null;
            m_HelpRequestDelegate = null;
            // The last handler reset. A field added above should get a matching line here to keep
            // this list complete, although fields already default to null.
            m_CFDMemoryRequirementsDelegate = null;
        }
    }
}
