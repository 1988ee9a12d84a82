// Event half of the AxImp wrapper AxSketch: the event-argument classes and delegates of
// _DSketchEvents, the wrapper's events and the RaiseOn methods its multicaster calls.
namespace AxSKETCHLib {
    using System;

    /// <summary>
    /// Each argument class in this file holds the values of one event as public fields. Its
    /// constructor fills them once and checks nothing, so any int the caller passes, including a
    /// negative one, is stored as given. None of these classes derives from EventArgs, so their
    /// events use the matching delegate declared after each class rather than EventHandler.
    /// </summary>
    public class _DSketchEvents_HVACSubLoopComponentSelectedEvent {
        /// <summary>
        /// The field is public and writable. A multicast invoke passes the same instance to every
        /// subscriber in turn, so a handler that assigns componentIndex changes the value that
        /// every later handler sees.
        /// </summary>
        public int componentIndex;
        public _DSketchEvents_HVACSubLoopComponentSelectedEvent(int componentIndex) { this.componentIndex = componentIndex; }
    }
    /// <summary>
    /// Each delegate in this file pairs with the argument class just above it and with one AxSketch
    /// event of the same base name. Handlers return void, so nothing flows back to the caller of
    /// the RaiseOn method except writes to the argument's public fields.
    /// </summary>
    public delegate void _DSketchEvents_HVACSubLoopComponentSelectedEventHandler(object sender, _DSketchEvents_HVACSubLoopComponentSelectedEvent e);

    /// <summary>
    /// This class has the same layout as the component-selected class but is a separate, unrelated
    /// type. A method that takes one of the two argument types cannot be attached to the other's
    /// event, even though both carry a single componentIndex.
    /// </summary>
    public class _DSketchEvents_HVACSubLoopSubComponentSelectedEvent {
        public int componentIndex;
        public _DSketchEvents_HVACSubLoopSubComponentSelectedEvent(int componentIndex) { this.componentIndex = componentIndex; }
    }
    public delegate void _DSketchEvents_HVACSubLoopSubComponentSelectedEventHandler(object sender, _DSketchEvents_HVACSubLoopSubComponentSelectedEvent e);

    /// <summary>
    /// The loop-level connection event has its own class with the same field name, so the two
    /// connection indexes reach handlers through different delegate types.
    /// </summary>
    public class _DSketchEvents_HVACSubLoopConnectionSelectedEvent {
        public int connectionIndex;
        public _DSketchEvents_HVACSubLoopConnectionSelectedEvent(int connectionIndex) { this.connectionIndex = connectionIndex; }
    }
    public delegate void _DSketchEvents_HVACSubLoopConnectionSelectedEventHandler(object sender, _DSketchEvents_HVACSubLoopConnectionSelectedEvent e);

    /// <summary>
    /// Zone sub-component and zone component selection use two distinct classes with identical
    /// fields, so each event needs a handler written for its own argument type.
    /// </summary>
    public class _DSketchEvents_HVACZoneSubComponentSelectedEvent {
        public int componentIndex;
        public _DSketchEvents_HVACZoneSubComponentSelectedEvent(int componentIndex) { this.componentIndex = componentIndex; }
    }
    public delegate void _DSketchEvents_HVACZoneSubComponentSelectedEventHandler(object sender, _DSketchEvents_HVACZoneSubComponentSelectedEvent e);

    public class _DSketchEvents_HVACZoneComponentSelectedEvent {
        public int componentIndex;
        public _DSketchEvents_HVACZoneComponentSelectedEvent(int componentIndex) { this.componentIndex = componentIndex; }
    }
    public delegate void _DSketchEvents_HVACZoneComponentSelectedEventHandler(object sender, _DSketchEvents_HVACZoneComponentSelectedEvent e);

    /// <summary>
    /// The selection index is named zoneIndex here, whereas the plain zone selection class further
    /// down uses index. Code that copies values between the two must map the field names by hand.
    /// </summary>
    public class _DSketchEvents_HVACZoneSelectedEvent {
        public int zoneIndex;
        public _DSketchEvents_HVACZoneSelectedEvent(int zoneIndex) { this.zoneIndex = zoneIndex; }
    }
    public delegate void _DSketchEvents_HVACZoneSelectedEventHandler(object sender, _DSketchEvents_HVACZoneSelectedEvent e);

    /// <summary>
    /// The time string is stored exactly as passed, and null passes through unchanged. Nothing here
    /// parses it into a time value, so a handler that needs one must do the parsing and handle a
    /// failure itself.
    /// </summary>
    public class _DSketchEvents_SolarTimeEvent {
        public string time;
        public _DSketchEvents_SolarTimeEvent(string time) { this.time = time; }
    }
    public delegate void _DSketchEvents_SolarTimeEventHandler(object sender, _DSketchEvents_SolarTimeEvent e);

    /// <summary>
    /// This class has the same layout as the sub-loop connection class. Only the delegate type
    /// tells the two events apart at compile time.
    /// </summary>
    public class _DSketchEvents_HVACLoopConnectionSelectedEvent {
        public int connectionIndex;
        public _DSketchEvents_HVACLoopConnectionSelectedEvent(int connectionIndex) { this.connectionIndex = connectionIndex; }
    }
    public delegate void _DSketchEvents_HVACLoopConnectionSelectedEventHandler(object sender, _DSketchEvents_HVACLoopConnectionSelectedEvent e);

    public class _DSketchEvents_HVACLoopComponentSelectedEvent {
        public int componentIndex;
        public _DSketchEvents_HVACLoopComponentSelectedEvent(int componentIndex) { this.componentIndex = componentIndex; }
    }
    public delegate void _DSketchEvents_HVACLoopComponentSelectedEventHandler(object sender, _DSketchEvents_HVACLoopComponentSelectedEvent e);

    /// <summary>
    /// This class carries nine values: iterationCount and eight double residuals. The constructor
    /// assigns them strictly by position, so new(5, a, b, c, d, e, f, g) sets uComponentResidual to
    /// a and massResidual to g. Because the eight residuals share the type double, swapping two
    /// arguments at a call site compiles without error and silently mislabels both values.
    /// </summary>
    public class _DSketchEvents_CFDResidualsEvent {
        public int iterationCount; public double uComponentResidual; public double vComponentResidual; public double wComponentResidual; public double temperatureResidual; public double turbulenceKEResidual; public double turbulenceDissResidual; public double massResidual;
        public _DSketchEvents_CFDResidualsEvent(int iterationCount, double uComponentResidual, double vComponentResidual, double wComponentResidual, double temperatureResidual, double turbulenceKEResidual, double turbulenceDissResidual, double massResidual) { this.iterationCount = iterationCount; this.uComponentResidual = uComponentResidual; this.vComponentResidual = vComponentResidual; this.wComponentResidual = wComponentResidual; this.temperatureResidual = temperatureResidual; this.turbulenceKEResidual = turbulenceKEResidual; this.turbulenceDissResidual = turbulenceDissResidual; this.massResidual = massResidual; }
    }
    public delegate void _DSketchEvents_CFDResidualsEventHandler(object sender, _DSketchEvents_CFDResidualsEvent e);

    /// <summary>
    /// Several selection classes in this file (assembly instance, plane, building, surface, zone,
    /// building block, opening, component block) each carry one int called index. They are distinct
    /// types, so the field name alone does not say which event produced the value.
    /// </summary>
    public class _DSketchEvents_AssemblyInstanceSelectedEvent {
        public int index;
        public _DSketchEvents_AssemblyInstanceSelectedEvent(int index) { this.index = index; }
    }
    public delegate void _DSketchEvents_AssemblyInstanceSelectedEventHandler(object sender, _DSketchEvents_AssemblyInstanceSelectedEvent e);

    /// <summary>
    /// The errorCode is passed through as a bare int. No mapping to a message or an exception
    /// happens here, so handlers that display it must translate it themselves.
    /// </summary>
    public class _DSketchEvents_ErrorConditionEvent {
        public int errorCode;
        public _DSketchEvents_ErrorConditionEvent(int errorCode) { this.errorCode = errorCode; }
    }
    public delegate void _DSketchEvents_ErrorConditionEventHandler(object sender, _DSketchEvents_ErrorConditionEvent e);

    /// <summary>
    /// ProgressBegin carries a process number, ProgressStage carries a progress number, and
    /// ProgressEnd carries no data. Only the delegate types differ between the three events.
    /// </summary>
    public class _DSketchEvents_ProgressBeginEvent {
        public int process;
        public _DSketchEvents_ProgressBeginEvent(int process) { this.process = process; }
    }
    public delegate void _DSketchEvents_ProgressBeginEventHandler(object sender, _DSketchEvents_ProgressBeginEvent e);

    /// <summary>
    /// The redo and undo entry classes have identical layouts but are separate types. A change made
    /// to one is not reflected in the other.
    /// </summary>
    public class _DSketchEvents_UpdateRedoMenuEntryEvent {
        public int entry;
        public _DSketchEvents_UpdateRedoMenuEntryEvent(int entry) { this.entry = entry; }
    }
    public delegate void _DSketchEvents_UpdateRedoMenuEntryEventHandler(object sender, _DSketchEvents_UpdateRedoMenuEntryEvent e);

    public class _DSketchEvents_UpdateUndoMenuEntryEvent {
        public int entry;
        public _DSketchEvents_UpdateUndoMenuEntryEvent(int entry) { this.entry = entry; }
    }
    public delegate void _DSketchEvents_UpdateUndoMenuEntryEventHandler(object sender, _DSketchEvents_UpdateUndoMenuEntryEvent e);

    /// <summary>
    /// UpdateCursorPos carries three coordinates. UpdateCursorPositionEvent further down carries
    /// only x and y. These are two independent events, and a handler for one never receives the
    /// other's data.
    /// </summary>
    public class _DSketchEvents_UpdateCursorPosEvent {
        public double xCoordinate; public double yCoordinate; public double zCoordinate;
        public _DSketchEvents_UpdateCursorPosEvent(double xCoordinate, double yCoordinate, double zCoordinate) { this.xCoordinate = xCoordinate; this.yCoordinate = yCoordinate; this.zCoordinate = zCoordinate; }
    }
    public delegate void _DSketchEvents_UpdateCursorPosEventHandler(object sender, _DSketchEvents_UpdateCursorPosEvent e);

    /// <summary>
    /// The double value is stored unchecked. NaN, infinity and negative numbers all reach handlers
    /// unchanged.
    /// </summary>
    public class _DSketchEvents_QuantityMeasuredEvent {
        public double value;
        public _DSketchEvents_QuantityMeasuredEvent(double value) { this.value = value; }
    }
    public delegate void _DSketchEvents_QuantityMeasuredEventHandler(object sender, _DSketchEvents_QuantityMeasuredEvent e);

    /// <summary>
    /// The CFDLog and CFDAuxCalcLog classes both hold a single log string, stored unchanged and
    /// possibly null. Each is delivered through its own event, so a handler that wants both logs
    /// must subscribe to both events.
    /// </summary>
    public class _DSketchEvents_CFDLogEvent {
        public string log;
        public _DSketchEvents_CFDLogEvent(string log) { this.log = log; }
    }
    public delegate void _DSketchEvents_CFDLogEventHandler(object sender, _DSketchEvents_CFDLogEvent e);

    public class _DSketchEvents_PlaneSelectedEvent {
        public int index;
        public _DSketchEvents_PlaneSelectedEvent(int index) { this.index = index; }
    }
    public delegate void _DSketchEvents_PlaneSelectedEventHandler(object sender, _DSketchEvents_PlaneSelectedEvent e);

    public class _DSketchEvents_CFDAuxCalcLogEvent {
        public string log;
        public _DSketchEvents_CFDAuxCalcLogEvent(string log) { this.log = log; }
    }
    public delegate void _DSketchEvents_CFDAuxCalcLogEventHandler(object sender, _DSketchEvents_CFDAuxCalcLogEvent e);

    public class _DSketchEvents_HVACLoopSelectedEvent {
        public int loopIndex;
        public _DSketchEvents_HVACLoopSelectedEvent(int loopIndex) { this.loopIndex = loopIndex; }
    }
    public delegate void _DSketchEvents_HVACLoopSelectedEventHandler(object sender, _DSketchEvents_HVACLoopSelectedEvent e);

    public class _DSketchEvents_HVACZoneGroupSelectedEvent {
        public int zoneGroupIndex;
        public _DSketchEvents_HVACZoneGroupSelectedEvent(int zoneGroupIndex) { this.zoneGroupIndex = zoneGroupIndex; }
    }
    public delegate void _DSketchEvents_HVACZoneGroupSelectedEventHandler(object sender, _DSketchEvents_HVACZoneGroupSelectedEvent e);

    public class _DSketchEvents_HVACSubLoopSelectedEvent {
        public int subLoopIndex;
        public _DSketchEvents_HVACSubLoopSelectedEvent(int subLoopIndex) { this.subLoopIndex = subLoopIndex; }
    }
    public delegate void _DSketchEvents_HVACSubLoopSelectedEventHandler(object sender, _DSketchEvents_HVACSubLoopSelectedEvent e);

    /// <summary>
    /// This class and the following selection classes differ only in the event they serve. The
    /// constructor performs no range check on index.
    /// </summary>
    public class _DSketchEvents_BuildingSelectedEvent {
        public int index;
        public _DSketchEvents_BuildingSelectedEvent(int index) { this.index = index; }
    }
    public delegate void _DSketchEvents_BuildingSelectedEventHandler(object sender, _DSketchEvents_BuildingSelectedEvent e);

    public class _DSketchEvents_SurfaceSelectedEvent {
        public int index;
        public _DSketchEvents_SurfaceSelectedEvent(int index) { this.index = index; }
    }
    public delegate void _DSketchEvents_SurfaceSelectedEventHandler(object sender, _DSketchEvents_SurfaceSelectedEvent e);

    /// <summary>
    /// newLevel is a short, not an int. Reading it into an int widens it without loss. Storing an
    /// int into it needs an explicit cast, which wraps values outside -32768 to 32767; for example,
    /// (short)40000 gives -25536.
    /// </summary>
    public class _DSketchEvents_ChangedDecompositionLevelEvent {
        public short newLevel;
        public _DSketchEvents_ChangedDecompositionLevelEvent(short newLevel) { this.newLevel = newLevel; }
    }
    public delegate void _DSketchEvents_ChangedDecompositionLevelEventHandler(object sender, _DSketchEvents_ChangedDecompositionLevelEvent e);

    /// <summary>
    /// This class holds two coordinates, x and y, stored in that order. Constructor arguments are
    /// assigned by position, so passing them in the wrong order swaps the axes without any error.
    /// </summary>
    public class _DSketchEvents_UpdateCursorPositionEvent {
        public double xCoordinate; public double yCoordinate;
        public _DSketchEvents_UpdateCursorPositionEvent(double xCoordinate, double yCoordinate) { this.xCoordinate = xCoordinate; this.yCoordinate = yCoordinate; }
    }
    public delegate void _DSketchEvents_UpdateCursorPositionEventHandler(object sender, _DSketchEvents_UpdateCursorPositionEvent e);

    /// <summary>
    /// newViewType is a short stored unchecked, so the same cast and wrap rule as for newLevel
    /// applies to any code that builds this argument.
    /// </summary>
    public class _DSketchEvents_ViewTypeChangedEvent {
        public short newViewType;
        public _DSketchEvents_ViewTypeChangedEvent(short newViewType) { this.newViewType = newViewType; }
    }
    public delegate void _DSketchEvents_ViewTypeChangedEventHandler(object sender, _DSketchEvents_ViewTypeChangedEvent e);

    public class _DSketchEvents_ZoneSelectedEvent {
        public int index;
        public _DSketchEvents_ZoneSelectedEvent(int index) { this.index = index; }
    }
    public delegate void _DSketchEvents_ZoneSelectedEventHandler(object sender, _DSketchEvents_ZoneSelectedEvent e);

    public class _DSketchEvents_ProgressStageEvent {
        public int progress;
        public _DSketchEvents_ProgressStageEvent(int progress) { this.progress = progress; }
    }
    public delegate void _DSketchEvents_ProgressStageEventHandler(object sender, _DSketchEvents_ProgressStageEvent e);

    public class _DSketchEvents_BuildingBlockSelectedEvent {
        public int index;
        public _DSketchEvents_BuildingBlockSelectedEvent(int index) { this.index = index; }
    }
    public delegate void _DSketchEvents_BuildingBlockSelectedEventHandler(object sender, _DSketchEvents_BuildingBlockSelectedEvent e);

    /// <summary>
    /// keyIn is stored unchanged, so null or text containing line breaks reaches the handler as
    /// given.
    /// </summary>
    public class _DSketchEvents_KeyInStringEvent {
        public string keyIn;
        public _DSketchEvents_KeyInStringEvent(string keyIn) { this.keyIn = keyIn; }
    }
    public delegate void _DSketchEvents_KeyInStringEventHandler(object sender, _DSketchEvents_KeyInStringEvent e);

    /// <summary>
    /// This class holds two values of different types: a short type followed by a string keyIn.
    /// Because the types differ, passing them in the wrong order fails to compile rather than
    /// silently swapping them.
    /// </summary>
    public class _DSketchEvents_UpdateKeyInControlEvent {
        public short type; public string keyIn;
        public _DSketchEvents_UpdateKeyInControlEvent(short type, string keyIn) { this.type = type; this.keyIn = keyIn; }
    }
    public delegate void _DSketchEvents_UpdateKeyInControlEventHandler(object sender, _DSketchEvents_UpdateKeyInControlEvent e);

    public class _DSketchEvents_OpeningSelectedEvent {
        public int index;
        public _DSketchEvents_OpeningSelectedEvent(int index) { this.index = index; }
    }
    public delegate void _DSketchEvents_OpeningSelectedEventHandler(object sender, _DSketchEvents_OpeningSelectedEvent e);

    /// <summary>
    /// event is a C# keyword, so the field needs the @ prefix. C# code reads it as e.@event, while
    /// the field's metadata name is plain event.
    /// </summary>
    public class _DSketchEvents_ChangeEvent {
        public string @event;
        public _DSketchEvents_ChangeEvent(string @event) { this.@event = @event; }
    }
    public delegate void _DSketchEvents_ChangeEventHandler(object sender, _DSketchEvents_ChangeEvent e);

    /// <summary>
    /// This class holds an int blockIndex and a short type, assigned in that order. Widening type
    /// to int is lossless, but narrowing an int back into it needs a cast and wraps.
    /// </summary>
    public class _DSketchEvents_UpdateBlockTypeAttributeEvent {
        public int blockIndex; public short type;
        public _DSketchEvents_UpdateBlockTypeAttributeEvent(int blockIndex, short type) { this.blockIndex = blockIndex; this.type = type; }
    }
    public delegate void _DSketchEvents_UpdateBlockTypeAttributeEventHandler(object sender, _DSketchEvents_UpdateBlockTypeAttributeEvent e);

    /// <summary>
    /// The command string is stored unchanged. Nothing here checks whether it names a known
    /// command.
    /// </summary>
    public class _DSketchEvents_ResetCommandEvent {
        public string command;
        public _DSketchEvents_ResetCommandEvent(string command) { this.command = command; }
    }
    public delegate void _DSketchEvents_ResetCommandEventHandler(object sender, _DSketchEvents_ResetCommandEvent e);

    public class _DSketchEvents_ComponentBlockSelectedEvent {
        public int index;
        public _DSketchEvents_ComponentBlockSelectedEvent(int index) { this.index = index; }
    }
    public delegate void _DSketchEvents_ComponentBlockSelectedEventHandler(object sender, _DSketchEvents_ComponentBlockSelectedEvent e);

    /// <summary>
    /// This class holds six values: three int cell counts, two int memory figures and one double
    /// aspect ratio. A handler that multiplies the three counts in int arithmetic overflows once
    /// the product exceeds 2147483647. For example, 2000 * 2000 * 1000 is 4000000000, so such a
    /// product should be formed in long.
    /// </summary>
    public class _DSketchEvents_CFDMemoryRequirementsEvent {
        public int numberOfXCells; public int numberOfYCells; public int numberOfZCells; public int memoryRequired; public int availablePhysicalMemory; public double maximumAspectRatio;
        public _DSketchEvents_CFDMemoryRequirementsEvent(int numberOfXCells, int numberOfYCells, int numberOfZCells, int memoryRequired, int availablePhysicalMemory, double maximumAspectRatio) { this.numberOfXCells = numberOfXCells; this.numberOfYCells = numberOfYCells; this.numberOfZCells = numberOfZCells; this.memoryRequired = memoryRequired; this.availablePhysicalMemory = availablePhysicalMemory; this.maximumAspectRatio = maximumAspectRatio; }
    }
    public delegate void _DSketchEvents_CFDMemoryRequirementsEventHandler(object sender, _DSketchEvents_CFDMemoryRequirementsEvent e);

    public partial class AxSketch {
        /// <summary>
        /// Each event is field-like, so subscribing and unsubscribing use the compiler-generated
        /// add and remove accessors. Each event's delegate stays null until the first handler is
        /// attached, which is why every RaiseOn method below uses ?.Invoke. Renaming an event
        /// breaks every subscriber that refers to it by name, including designer-generated code.
        /// </summary>
        public event _DSketchEvents_HVACSubLoopComponentSelectedEventHandler HVACSubLoopComponentSelected;
        public event _DSketchEvents_HVACSubLoopSubComponentSelectedEventHandler HVACSubLoopSubComponentSelected;
        public event _DSketchEvents_HVACSubLoopConnectionSelectedEventHandler HVACSubLoopConnectionSelected;
        public event _DSketchEvents_HVACZoneSubComponentSelectedEventHandler HVACZoneSubComponentSelected;
        public event _DSketchEvents_HVACZoneComponentSelectedEventHandler HVACZoneComponentSelected;
        public event _DSketchEvents_HVACZoneSelectedEventHandler HVACZoneSelected;
        public event _DSketchEvents_SolarTimeEventHandler SolarTime;
        /// <summary>
        /// Events without data use the standard EventHandler delegate, and their RaiseOn methods
        /// take a plain System.EventArgs.
        /// </summary>
        public event EventHandler ClippinPlaneOrientationSwitched;
        public event _DSketchEvents_HVACLoopConnectionSelectedEventHandler HVACLoopConnectionSelected;
        public event _DSketchEvents_HVACLoopComponentSelectedEventHandler HVACLoopComponentSelected;
        public event EventHandler CFDRunCompleted;
        public event _DSketchEvents_CFDResidualsEventHandler CFDResiduals;
        public event _DSketchEvents_AssemblyInstanceSelectedEventHandler AssemblyInstanceSelected;
        public event _DSketchEvents_ErrorConditionEventHandler ErrorCondition;
        public event _DSketchEvents_ProgressBeginEventHandler ProgressBegin;
        public event _DSketchEvents_UpdateRedoMenuEntryEventHandler UpdateRedoMenuEntry;
        public event _DSketchEvents_UpdateUndoMenuEntryEventHandler UpdateUndoMenuEntry;
        public event EventHandler CopyBegin;
        public event EventHandler CopyEnd;
        public event EventHandler OpeningSelectedAtBuildingLevelEvent;
        /// <summary>
        /// The argument type decides which data a subscriber gets: this event delivers x, y and z,
        /// while UpdateCursorPosition further down delivers only x and y.
        /// </summary>
        public event _DSketchEvents_UpdateCursorPosEventHandler UpdateCursorPos;
        public event EventHandler WarningCondition;
        public event _DSketchEvents_QuantityMeasuredEventHandler QuantityMeasured;
        public event EventHandler MoveBegin;
        public event EventHandler MoveEnd;
        public event EventHandler DrawingBitmapSelected;
        public event EventHandler DXFFileSelected;
        public event EventHandler CFDGridRegionSelected;
        public event EventHandler CFDMonitorCellSelected;
        public event _DSketchEvents_CFDLogEventHandler CFDLog;
        public event EventHandler CFDComfortCalcCompleted;
        public event EventHandler AssemblyUpdated;
        public event _DSketchEvents_PlaneSelectedEventHandler PlaneSelected;
        public event EventHandler CFDLMACalcCompleted;
        public event _DSketchEvents_CFDAuxCalcLogEventHandler CFDAuxCalcLog;
        public event _DSketchEvents_HVACLoopSelectedEventHandler HVACLoopSelected;
        public event _DSketchEvents_HVACZoneGroupSelectedEventHandler HVACZoneGroupSelected;
        public event _DSketchEvents_HVACSubLoopSelectedEventHandler HVACSubLoopSelected;
        public event _DSketchEvents_BuildingSelectedEventHandler BuildingSelected;
        public event _DSketchEvents_SurfaceSelectedEventHandler SurfaceSelected;
        public event EventHandler ZoningCompleted;
        public event _DSketchEvents_ChangedDecompositionLevelEventHandler ChangedDecompositionLevel;
        public event _DSketchEvents_UpdateCursorPositionEventHandler UpdateCursorPosition;
        public event _DSketchEvents_ViewTypeChangedEventHandler ViewTypeChanged;
        public event EventHandler ClearSelectedObjects;
        public event _DSketchEvents_ZoneSelectedEventHandler ZoneSelected;
        public event _DSketchEvents_ProgressStageEventHandler ProgressStage;
        public event EventHandler ProgressEnd;
        public event EventHandler ViewRotating;
        public event _DSketchEvents_BuildingBlockSelectedEventHandler BuildingBlockSelected;
        public event EventHandler RightMouseButtonDown;
        public event _DSketchEvents_KeyInStringEventHandler KeyInString;
        public event EventHandler EscapeKeyPressed;
        public event EventHandler LoadAttributes;
        public event _DSketchEvents_UpdateKeyInControlEventHandler UpdateKeyInControl;
        public event _DSketchEvents_OpeningSelectedEventHandler OpeningSelected;
        public event EventHandler ZoneObjectSelected;
        public event EventHandler NullSelection;
        public event EventHandler BuildingBlockObjectsSelected;
        /// <summary>
        /// Handlers of Change read the payload through the field written e.@event.
        /// </summary>
        public event _DSketchEvents_ChangeEventHandler Change;
        public event _DSketchEvents_UpdateBlockTypeAttributeEventHandler UpdateBlockTypeAttribute;
        /// <summary>
        /// Inside AxSketch the name ResetCommandEvent refers to this event member. The argument
        /// class shares only the suffix of that name, so the two never clash.
        /// </summary>
        public event _DSketchEvents_ResetCommandEventHandler ResetCommandEvent;
        public event _DSketchEvents_ComponentBlockSelectedEventHandler ComponentBlockSelected;
        public event EventHandler BlockOutlineSelected;
        public event EventHandler HelpRequest;
        public event _DSketchEvents_CFDMemoryRequirementsEventHandler CFDMemoryRequirements;

        /// <summary>
        /// There is one RaiseOn method per event, in the same order as the declarations above.
        /// ?.Invoke reads the delegate once, so with no subscribers the call does nothing, and a
        /// handler removed on another thread after that read still cannot cause a
        /// NullReferenceException. Handlers run synchronously, in subscription order, on the
        /// calling thread. If one throws, the remaining handlers are skipped and the exception
        /// reaches the caller. The sender is passed on as given rather than replaced by this, and
        /// the methods are internal, so only code in this assembly can raise the events.
        /// </summary>
        internal void RaiseOnHVACSubLoopComponentSelected(object sender, _DSketchEvents_HVACSubLoopComponentSelectedEvent e) { this.HVACSubLoopComponentSelected?.Invoke(sender, e); }
        internal void RaiseOnHVACSubLoopSubComponentSelected(object sender, _DSketchEvents_HVACSubLoopSubComponentSelectedEvent e) { this.HVACSubLoopSubComponentSelected?.Invoke(sender, e); }
        internal void RaiseOnHVACSubLoopConnectionSelected(object sender, _DSketchEvents_HVACSubLoopConnectionSelectedEvent e) { this.HVACSubLoopConnectionSelected?.Invoke(sender, e); }
        internal void RaiseOnHVACZoneSubComponentSelected(object sender, _DSketchEvents_HVACZoneSubComponentSelectedEvent e) { this.HVACZoneSubComponentSelected?.Invoke(sender, e); }
        internal void RaiseOnHVACZoneComponentSelected(object sender, _DSketchEvents_HVACZoneComponentSelectedEvent e) { this.HVACZoneComponentSelected?.Invoke(sender, e); }
        internal void RaiseOnHVACZoneSelected(object sender, _DSketchEvents_HVACZoneSelectedEvent e) { this.HVACZoneSelected?.Invoke(sender, e); }
        internal void RaiseOnSolarTime(object sender, _DSketchEvents_SolarTimeEvent e) { this.SolarTime?.Invoke(sender, e); }
        /// <summary>
        /// The EventArgs-typed raisers accept any System.EventArgs, including EventArgs.Empty. A
        /// null e is forwarded unchanged because nothing here checks it.
        /// </summary>
        internal void RaiseOnClippinPlaneOrientationSwitched(object sender, System.EventArgs e) { this.ClippinPlaneOrientationSwitched?.Invoke(sender, e); }
        internal void RaiseOnHVACLoopConnectionSelected(object sender, _DSketchEvents_HVACLoopConnectionSelectedEvent e) { this.HVACLoopConnectionSelected?.Invoke(sender, e); }
        internal void RaiseOnHVACLoopComponentSelected(object sender, _DSketchEvents_HVACLoopComponentSelectedEvent e) { this.HVACLoopComponentSelected?.Invoke(sender, e); }
        internal void RaiseOnCFDRunCompleted(object sender, System.EventArgs e) { this.CFDRunCompleted?.Invoke(sender, e); }
        /// <summary>
        /// The residuals object reaches every subscriber as the same instance. A handler that keeps
        /// it for later, for example to plot, sees any changes that later handlers make to its
        /// fields.
        /// </summary>
        internal void RaiseOnCFDResiduals(object sender, _DSketchEvents_CFDResidualsEvent e) { this.CFDResiduals?.Invoke(sender, e); }
        internal void RaiseOnAssemblyInstanceSelected(object sender, _DSketchEvents_AssemblyInstanceSelectedEvent e) { this.AssemblyInstanceSelected?.Invoke(sender, e); }
        internal void RaiseOnErrorCondition(object sender, _DSketchEvents_ErrorConditionEvent e) { this.ErrorCondition?.Invoke(sender, e); }
        internal void RaiseOnProgressBegin(object sender, _DSketchEvents_ProgressBeginEvent e) { this.ProgressBegin?.Invoke(sender, e); }
        internal void RaiseOnUpdateRedoMenuEntry(object sender, _DSketchEvents_UpdateRedoMenuEntryEvent e) { this.UpdateRedoMenuEntry?.Invoke(sender, e); }
        internal void RaiseOnUpdateUndoMenuEntry(object sender, _DSketchEvents_UpdateUndoMenuEntryEvent e) { this.UpdateUndoMenuEntry?.Invoke(sender, e); }
        internal void RaiseOnCopyBegin(object sender, System.EventArgs e) { this.CopyBegin?.Invoke(sender, e); }
        internal void RaiseOnCopyEnd(object sender, System.EventArgs e) { this.CopyEnd?.Invoke(sender, e); }
        internal void RaiseOnOpeningSelectedAtBuildingLevelEvent(object sender, System.EventArgs e) { this.OpeningSelectedAtBuildingLevelEvent?.Invoke(sender, e); }
        /// <summary>
        /// This method raises UpdateCursorPos, which carries three coordinates. Call
        /// RaiseOnUpdateCursorPosition further down for the two-coordinate event; neither method
        /// raises the other.
        /// </summary>
        internal void RaiseOnUpdateCursorPos(object sender, _DSketchEvents_UpdateCursorPosEvent e) { this.UpdateCursorPos?.Invoke(sender, e); }
        internal void RaiseOnWarningCondition(object sender, System.EventArgs e) { this.WarningCondition?.Invoke(sender, e); }
        internal void RaiseOnQuantityMeasured(object sender, _DSketchEvents_QuantityMeasuredEvent e) { this.QuantityMeasured?.Invoke(sender, e); }
        internal void RaiseOnMoveBegin(object sender, System.EventArgs e) { this.MoveBegin?.Invoke(sender, e); }
        internal void RaiseOnMoveEnd(object sender, System.EventArgs e) { this.MoveEnd?.Invoke(sender, e); }
        internal void RaiseOnDrawingBitmapSelected(object sender, System.EventArgs e) { this.DrawingBitmapSelected?.Invoke(sender, e); }
        internal void RaiseOnDXFFileSelected(object sender, System.EventArgs e) { this.DXFFileSelected?.Invoke(sender, e); }
        internal void RaiseOnCFDGridRegionSelected(object sender, System.EventArgs e) { this.CFDGridRegionSelected?.Invoke(sender, e); }
        internal void RaiseOnCFDMonitorCellSelected(object sender, System.EventArgs e) { this.CFDMonitorCellSelected?.Invoke(sender, e); }
        internal void RaiseOnCFDLog(object sender, _DSketchEvents_CFDLogEvent e) { this.CFDLog?.Invoke(sender, e); }
        internal void RaiseOnCFDComfortCalcCompleted(object sender, System.EventArgs e) { this.CFDComfortCalcCompleted?.Invoke(sender, e); }
        internal void RaiseOnAssemblyUpdated(object sender, System.EventArgs e) { this.AssemblyUpdated?.Invoke(sender, e); }
        internal void RaiseOnPlaneSelected(object sender, _DSketchEvents_PlaneSelectedEvent e) { this.PlaneSelected?.Invoke(sender, e); }
        internal void RaiseOnCFDLMACalcCompleted(object sender, System.EventArgs e) { this.CFDLMACalcCompleted?.Invoke(sender, e); }
        internal void RaiseOnCFDAuxCalcLog(object sender, _DSketchEvents_CFDAuxCalcLogEvent e) { this.CFDAuxCalcLog?.Invoke(sender, e); }
        internal void RaiseOnHVACLoopSelected(object sender, _DSketchEvents_HVACLoopSelectedEvent e) { this.HVACLoopSelected?.Invoke(sender, e); }
        internal void RaiseOnHVACZoneGroupSelected(object sender, _DSketchEvents_HVACZoneGroupSelectedEvent e) { this.HVACZoneGroupSelected?.Invoke(sender, e); }
        internal void RaiseOnHVACSubLoopSelected(object sender, _DSketchEvents_HVACSubLoopSelectedEvent e) { this.HVACSubLoopSelected?.Invoke(sender, e); }
        internal void RaiseOnBuildingSelected(object sender, _DSketchEvents_BuildingSelectedEvent e) { this.BuildingSelected?.Invoke(sender, e); }
        internal void RaiseOnSurfaceSelected(object sender, _DSketchEvents_SurfaceSelectedEvent e) { this.SurfaceSelected?.Invoke(sender, e); }
        internal void RaiseOnZoningCompleted(object sender, System.EventArgs e) { this.ZoningCompleted?.Invoke(sender, e); }
        internal void RaiseOnChangedDecompositionLevel(object sender, _DSketchEvents_ChangedDecompositionLevelEvent e) { this.ChangedDecompositionLevel?.Invoke(sender, e); }
        internal void RaiseOnUpdateCursorPosition(object sender, _DSketchEvents_UpdateCursorPositionEvent e) { this.UpdateCursorPosition?.Invoke(sender, e); }
        internal void RaiseOnViewTypeChanged(object sender, _DSketchEvents_ViewTypeChangedEvent e) { this.ViewTypeChanged?.Invoke(sender, e); }
        internal void RaiseOnClearSelectedObjects(object sender, System.EventArgs e) { this.ClearSelectedObjects?.Invoke(sender, e); }
        internal void RaiseOnZoneSelected(object sender, _DSketchEvents_ZoneSelectedEvent e) { this.ZoneSelected?.Invoke(sender, e); }
        internal void RaiseOnProgressStage(object sender, _DSketchEvents_ProgressStageEvent e) { this.ProgressStage?.Invoke(sender, e); }
        /// <summary>
        /// ProgressEnd passes no data, unlike RaiseOnProgressBegin and RaiseOnProgressStage, which
        /// pass their argument objects through unchanged.
        /// </summary>
        internal void RaiseOnProgressEnd(object sender, System.EventArgs e) { this.ProgressEnd?.Invoke(sender, e); }
        internal void RaiseOnViewRotating(object sender, System.EventArgs e) { this.ViewRotating?.Invoke(sender, e); }
        internal void RaiseOnBuildingBlockSelected(object sender, _DSketchEvents_BuildingBlockSelectedEvent e) { this.BuildingBlockSelected?.Invoke(sender, e); }
        internal void RaiseOnRightMouseButtonDown(object sender, System.EventArgs e) { this.RightMouseButtonDown?.Invoke(sender, e); }
        internal void RaiseOnKeyInString(object sender, _DSketchEvents_KeyInStringEvent e) { this.KeyInString?.Invoke(sender, e); }
        internal void RaiseOnEscapeKeyPressed(object sender, System.EventArgs e) { this.EscapeKeyPressed?.Invoke(sender, e); }
        internal void RaiseOnLoadAttributes(object sender, System.EventArgs e) { this.LoadAttributes?.Invoke(sender, e); }
        internal void RaiseOnUpdateKeyInControl(object sender, _DSketchEvents_UpdateKeyInControlEvent e) { this.UpdateKeyInControl?.Invoke(sender, e); }
        internal void RaiseOnOpeningSelected(object sender, _DSketchEvents_OpeningSelectedEvent e) { this.OpeningSelected?.Invoke(sender, e); }
        internal void RaiseOnZoneObjectSelected(object sender, System.EventArgs e) { this.ZoneObjectSelected?.Invoke(sender, e); }
        internal void RaiseOnNullSelection(object sender, System.EventArgs e) { this.NullSelection?.Invoke(sender, e); }
        internal void RaiseOnBuildingBlockObjectsSelected(object sender, System.EventArgs e) { this.BuildingBlockObjectsSelected?.Invoke(sender, e); }
        internal void RaiseOnChange(object sender, _DSketchEvents_ChangeEvent e) { this.Change?.Invoke(sender, e); }
        internal void RaiseOnUpdateBlockTypeAttribute(object sender, _DSketchEvents_UpdateBlockTypeAttributeEvent e) { this.UpdateBlockTypeAttribute?.Invoke(sender, e); }
        internal void RaiseOnResetCommandEvent(object sender, _DSketchEvents_ResetCommandEvent e) { this.ResetCommandEvent?.Invoke(sender, e); }
        internal void RaiseOnComponentBlockSelected(object sender, _DSketchEvents_ComponentBlockSelectedEvent e) { this.ComponentBlockSelected?.Invoke(sender, e); }
        internal void RaiseOnBlockOutlineSelected(object sender, System.EventArgs e) { this.BlockOutlineSelected?.Invoke(sender, e); }
        internal void RaiseOnHelpRequest(object sender, System.EventArgs e) { this.HelpRequest?.Invoke(sender, e); }
        /// <summary>
        /// This is the last raiser and matches the last declared event, CFDMemoryRequirements. A
        /// new event needs both a declaration above and a matching RaiseOn method here, or nothing
        /// can raise it.
        /// </summary>
        internal void RaiseOnCFDMemoryRequirements(object sender, _DSketchEvents_CFDMemoryRequirementsEvent e) { this.CFDMemoryRequirements?.Invoke(sender, e); }
    }
}
