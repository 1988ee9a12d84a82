/*
 * Connects .NET delegates to the outgoing event interface of a COM object through its connection
 * point. The constructor keeps the object's IConnectionPointContainer. The first add_ call runs
 * Init, which looks up the connection point for one interface ID and creates the helper list. Each
 * add_ call then advises a new sink helper that carries just the one handler and records the
 * cookie Advise returns; each remove_ call unadvises the first helper whose matching delegate
 * field equals the handler, and releases the connection point once the list is empty. Dispose and
 * the finalizer end any remaining subscriptions through ReleaseSinks, and every method that
 * touches the shared fields locks on the instance.
 */
namespace SKETCHLib
{
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security.Permissions;

    [CompilerGenerated, EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode]
    internal sealed partial class _DSketchEvents_EventProvider : _DSketchEvents_Event, IDisposable
    {
        /// <summary>
        /// The source object's container interface, set once in the constructor and never cleared
        /// by any method here. Because it survives ReleaseSinks and the last remove_ call, Init can
        /// look the connection point up again when a later add_ call arrives.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful add_ call, each with its own cookie and a single
        /// delegate. Init creates it, and it is set back to null together with m_ConnectionPoint;
        /// the remove_ methods test this field for null to learn that no subscription is live.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Connection point for the event interface. It is null until the first add_ call and null
        /// again after the last remove_ or ReleaseSinks; the add_ methods test it to decide whether
        /// Init must run before Advise.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Subscribes an AssemblyInstanceSelected handler by advising a new sink helper on the
        /// connection point and listing it. Every add_ method below repeats these steps and differs
        /// only in which delegate field of the helper it fills.
        /// </summary>
        public void add_AssemblyInstanceSelected(_DSketchEvents_AssemblyInstanceSelectedEventHandler value)
        {
            lock (this)
            {
                // The first subscription of any event triggers Init; later ones reuse the same
                // connection point and list, so handlers of all events share one set of helpers.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // A new helper per call means one Advise and one cookie per handler; adding the
                // same handler twice gives two helpers that must be removed one call at a time.
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                // The initial 0 is overwritten through the out parameter when Advise succeeds.
                int pdwCookie = 0;
                // Advise runs before the helper is listed: if it throws, the helper is never added
                // and the list stays exactly as it was.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                // The cookie is the only key Unadvise accepts later, both in the remove_ methods
                // and in ReleaseSinks.
                item.m_dwCookie = pdwCookie;
                // Only this one delegate field is set; the helper's other delegate fields stay
                // null, which is why each remove_ method tests its own field for null before
                // comparing.
                item.m_AssemblyInstanceSelectedDelegate = value;
                // Listing the helper keeps it reachable for the matching remove_ call and for
                // ReleaseSinks, and the list reference keeps the managed helper alive while it is
                // advised.
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an AssemblyUpdated handler. Example: with two helpers already listed, this call
        /// skips Init, advises a third helper, and the list count becomes 3; the connection point
        /// Init found earlier is reused unchanged.
        /// </summary>
        public void add_AssemblyUpdated(_DSketchEvents_AssemblyUpdatedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_AssemblyUpdatedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a BlockOutlineSelected handler. The lock on the instance keeps this add from
        /// interleaving with a remove_ call or ReleaseSinks on another thread, since all of them
        /// read and replace the same two fields and the ArrayList itself is not synchronized.
        /// </summary>
        public void add_BlockOutlineSelected(_DSketchEvents_BlockOutlineSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_BlockOutlineSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a BuildingBlockObjectsSelected handler. If Init throws because the container cannot
        /// supply the connection point, both fields are still null afterwards and the next add_
        /// call tries Init again from the start.
        /// </summary>
        public void add_BuildingBlockObjectsSelected(_DSketchEvents_BuildingBlockObjectsSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_BuildingBlockObjectsSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a BuildingBlockSelected handler. After Dispose, m_ConnectionPoint is null again
        /// while the container is still held, so this call runs Init and starts a fresh
        /// subscription rather than failing.
        /// </summary>
        public void add_BuildingBlockSelected(_DSketchEvents_BuildingBlockSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_BuildingBlockSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a BuildingSelected handler. The helper object is handed to the COM source as the
        /// sink, and the connection point answers with a cookie that identifies this one advise and
        /// no other.
        /// </summary>
        public void add_BuildingSelected(_DSketchEvents_BuildingSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_BuildingSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a Change handler. A null handler is advised and listed like any other, but no
        /// remove_ call can match it because each remove_ skips helpers whose field is null, so
        /// only ReleaseSinks ends that subscription.
        /// </summary>
        public void add_Change(_DSketchEvents_ChangeEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ChangeDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ChangedDecompositionLevel handler. The connection point and helper list are
        /// shared by every event, so a helper added here counts toward the total that the remove_
        /// methods compare with 1 before releasing.
        /// </summary>
        public void add_ChangedDecompositionLevel(_DSketchEvents_ChangedDecompositionLevelEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ChangedDecompositionLevelDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CFDAuxCalcLog handler. Two distinct handlers for this event give two helpers with
        /// separate cookies; removing one of them leaves the other advised and listed.
        /// </summary>
        public void add_CFDAuxCalcLog(_DSketchEvents_CFDAuxCalcLogEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CFDAuxCalcLogDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CFDComfortCalcCompleted handler. Advise is called while the lock is held, so a
        /// slow COM call delays any other add_, remove_ or ReleaseSinks call on this instance until
        /// it returns.
        /// </summary>
        public void add_CFDComfortCalcCompleted(_DSketchEvents_CFDComfortCalcCompletedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CFDComfortCalcCompletedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CFDGridRegionSelected handler. Helpers are appended at the end of the list, and
        /// the remove_ methods scan from index 0, so the oldest equal subscription is the first one
        /// found.
        /// </summary>
        public void add_CFDGridRegionSelected(_DSketchEvents_CFDGridRegionSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CFDGridRegionSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CFDLMACalcCompleted handler. The helper carries its own cookie because the list
        /// keeps no other record of it; without that value neither remove_ nor ReleaseSinks could
        /// unadvise this helper.
        /// </summary>
        public void add_CFDLMACalcCompleted(_DSketchEvents_CFDLMACalcCompletedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CFDLMACalcCompletedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CFDLog handler. The null test on m_ConnectionPoint, not on the list, decides
        /// whether Init runs; since both fields are set and cleared together, either test gives the
        /// same answer.
        /// </summary>
        public void add_CFDLog(_DSketchEvents_CFDLogEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CFDLogDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CFDMemoryRequirements handler. Example: after the only listed handler was
        /// removed, both fields are null; this call runs Init, gets a new empty list, advises, and
        /// leaves a list of count 1.
        /// </summary>
        public void add_CFDMemoryRequirements(_DSketchEvents_CFDMemoryRequirementsEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CFDMemoryRequirementsDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CFDMonitorCellSelected handler. The handler is stored in the helper rather than
        /// in a delegate field of the provider, so all subscription state lives in the helper list.
        /// </summary>
        public void add_CFDMonitorCellSelected(_DSketchEvents_CFDMonitorCellSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CFDMonitorCellSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CFDResiduals handler. The helper is created before Advise, so a failing Advise
        /// leaves an unlisted helper for the garbage collector and no cookie that would need
        /// undoing.
        /// </summary>
        public void add_CFDResiduals(_DSketchEvents_CFDResidualsEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CFDResidualsDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CFDRunCompleted handler. Handlers for this and for other events never share a
        /// helper: each add_ call gets its own, with one field set and one cookie.
        /// </summary>
        public void add_CFDRunCompleted(_DSketchEvents_CFDRunCompletedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CFDRunCompletedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ClearSelectedObjects handler. The helper is listed before the lock is released,
        /// so ReleaseSinks, which also takes the lock, always finds every helper that has been
        /// advised by a completed add.
        /// </summary>
        public void add_ClearSelectedObjects(_DSketchEvents_ClearSelectedObjectsEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ClearSelectedObjectsDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ClippinPlaneOrientationSwitched handler. Init is reached from inside the lock, so
        /// two threads adding their first handlers at the same moment still create only one
        /// connection point reference and one list.
        /// </summary>
        public void add_ClippinPlaneOrientationSwitched(_DSketchEvents_ClippinPlaneOrientationSwitchedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ClippinPlaneOrientationSwitchedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ComponentBlockSelected handler. Once Init has run, each further add_ call costs
        /// one Advise and one list append; the lookup through the container is not repeated.
        /// </summary>
        public void add_ComponentBlockSelected(_DSketchEvents_ComponentBlockSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ComponentBlockSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CopyBegin handler. remove_CopyBegin later finds this subscription by comparing
        /// its argument against the delegate stored in the helper here.
        /// </summary>
        public void add_CopyBegin(_DSketchEvents_CopyBeginEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CopyBeginDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a CopyEnd handler. For remove_CopyEnd to find this helper, the handler passed there
        /// must equal this one under Delegate.Equals, which means the same delegate type, method
        /// and target.
        /// </summary>
        public void add_CopyEnd(_DSketchEvents_CopyEndEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_CopyEndDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a DrawingBitmapSelected handler. The cookie value is chosen by the connection
        /// point; this code only stores it and hands it back to Unadvise, making no assumption
        /// about its range.
        /// </summary>
        public void add_DrawingBitmapSelected(_DSketchEvents_DrawingBitmapSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_DrawingBitmapSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a DXFFileSelected handler. If Advise raises an exception, the lock statement
        /// releases the lock on the way out, nothing is listed, and Init's results, if Init ran,
        /// stay in place for later calls.
        /// </summary>
        public void add_DXFFileSelected(_DSketchEvents_DXFFileSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_DXFFileSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an ErrorCondition handler. Each helper carries exactly one handler, so n
        /// subscriptions across all events mean n separate advises on the one connection point.
        /// </summary>
        public void add_ErrorCondition(_DSketchEvents_ErrorConditionEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ErrorConditionDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an EscapeKeyPressed handler. The lock object is this instance itself, so any
        /// outside code that locks on the provider also holds up subscriptions until it lets go.
        /// </summary>
        public void add_EscapeKeyPressed(_DSketchEvents_EscapeKeyPressedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_EscapeKeyPressedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a HelpRequest handler. An add after Dispose reinitializes without complaint, and
        /// that new subscription ends only through a remove_ call or another Dispose, since Dispose
        /// has already suppressed finalization.
        /// </summary>
        public void add_HelpRequest(_DSketchEvents_HelpRequestEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HelpRequestDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACLoopComponentSelected handler. Example: with n helpers listed, three
        /// handlers added here in turn land at indexes n, n+1 and n+2, each with whatever cookie
        /// Advise returned for it.
        /// </summary>
        public void add_HVACLoopComponentSelected(_DSketchEvents_HVACLoopComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACLoopComponentSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACLoopConnectionSelected handler. Init is skipped whenever m_ConnectionPoint
        /// is set, even if the list is empty; the list can only be empty there when Advise failed
        /// on the first add after Init.
        /// </summary>
        public void add_HVACLoopConnectionSelected(_DSketchEvents_HVACLoopConnectionSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACLoopConnectionSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACLoopSelected handler. All state this method touches belongs to the instance,
        /// so two providers built on the same COM object keep separate helper lists and cookies.
        /// </summary>
        public void add_HVACLoopSelected(_DSketchEvents_HVACLoopSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACLoopSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACSubLoopComponentSelected handler. ReleaseSinks later unadvises this helper
        /// by its cookie even if the handler is never removed, so Dispose alone is enough to
        /// disconnect it.
        /// </summary>
        public void add_HVACSubLoopComponentSelected(_DSketchEvents_HVACSubLoopComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACSubLoopComponentSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACSubLoopConnectionSelected handler. Unlike the remove_ methods, which test
        /// the list for null, this path tests the connection point, since that is the field Advise
        /// needs.
        /// </summary>
        public void add_HVACSubLoopConnectionSelected(_DSketchEvents_HVACSubLoopConnectionSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACSubLoopConnectionSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACSubLoopSelected handler. Subscriptions are never merged: the list grows by
        /// one here however many HVACSubLoopSelected handlers are already present.
        /// </summary>
        public void add_HVACSubLoopSelected(_DSketchEvents_HVACSubLoopSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACSubLoopSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACSubLoopSubComponentSelected handler. m_aEventSinkHelpers is non-null
        /// whenever m_ConnectionPoint is, so the Add at the end cannot meet a null list whether
        /// Init ran now or earlier.
        /// </summary>
        public void add_HVACSubLoopSubComponentSelected(_DSketchEvents_HVACSubLoopSubComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACSubLoopSubComponentSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACZoneComponentSelected handler. The ArrayList holds helpers as object, so the
        /// remove_ methods cast each entry back; only helpers are ever added, which keeps that cast
        /// from failing.
        /// </summary>
        public void add_HVACZoneComponentSelected(_DSketchEvents_HVACZoneComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACZoneComponentSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACZoneGroupSelected handler. Example: on a new provider this call runs Init,
        /// advises, and leaves m_ConnectionPoint set with a list of one; a matching
        /// remove_HVACZoneGroupSelected then sees count 1 and releases both.
        /// </summary>
        public void add_HVACZoneGroupSelected(_DSketchEvents_HVACZoneGroupSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACZoneGroupSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACZoneSelected handler. Because each subscription is its own advise, the order
        /// in which handlers run for one fired event follows the source's order over its sinks,
        /// which this code does not set.
        /// </summary>
        public void add_HVACZoneSelected(_DSketchEvents_HVACZoneSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACZoneSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an HVACZoneSubComponentSelected handler. The helper is a managed object passed
        /// across COM as the sink; the list reference keeps it reachable on the managed side for as
        /// long as it stays listed.
        /// </summary>
        public void add_HVACZoneSubComponentSelected(_DSketchEvents_HVACZoneSubComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_HVACZoneSubComponentSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a KeyInString handler. Callers on several threads may subscribe at once; the lock
        /// makes the null test, Init, Advise and Add appear to other methods of this instance as
        /// one step.
        /// </summary>
        public void add_KeyInString(_DSketchEvents_KeyInStringEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_KeyInStringDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a LoadAttributes handler. If this is the first subscription, Init's lookup by
        /// interface ID happens inside this call, so a lookup failure reaches the caller as an
        /// exception from this method.
        /// </summary>
        public void add_LoadAttributes(_DSketchEvents_LoadAttributesEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_LoadAttributesDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a MoveBegin handler. Each successful call adds one list entry for one advise, and a
        /// call that fails adds none.
        /// </summary>
        public void add_MoveBegin(_DSketchEvents_MoveBeginEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_MoveBeginDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a MoveEnd handler. MoveBegin and MoveEnd handlers use separate helpers even when
        /// one object subscribes to both, so either can be removed without touching the other.
        /// </summary>
        public void add_MoveEnd(_DSketchEvents_MoveEndEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_MoveEndDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a NullSelection handler. The stored handler is compared later with Delegate.Equals,
        /// so a new delegate created from the same method and target can remove this subscription.
        /// </summary>
        public void add_NullSelection(_DSketchEvents_NullSelectionEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_NullSelectionDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an OpeningSelected handler. This method and add_OpeningSelectedAtBuildingLevel fill
        /// different helper fields, so handlers for the two events are removed independently.
        /// </summary>
        public void add_OpeningSelected(_DSketchEvents_OpeningSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OpeningSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an OpeningSelectedAtBuildingLevel handler. Re-entering this provider on the same
        /// thread while the lock is held does not deadlock, because the Monitor lock behind the
        /// lock statement is reentrant for its owning thread.
        /// </summary>
        public void add_OpeningSelectedAtBuildingLevel(_DSketchEvents_OpeningSelectedAtBuildingLevelEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_OpeningSelectedAtBuildingLevelDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a PlaneSelected handler. No limit is placed on the number of helpers; the list
        /// grows with every call until matching remove_ calls or ReleaseSinks shrink or clear it.
        /// </summary>
        public void add_PlaneSelected(_DSketchEvents_PlaneSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_PlaneSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ProgressBegin handler. Example: adding one ProgressBegin and one ProgressEnd
        /// handler gives two helpers; removing the ProgressEnd one sees count 2 and keeps the
        /// connection point open for ProgressBegin.
        /// </summary>
        public void add_ProgressBegin(_DSketchEvents_ProgressBeginEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ProgressBeginDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ProgressEnd handler. The helper list is not split by event, so this helper sits
        /// among helpers of every other event and is told apart only by its non-null ProgressEnd
        /// field.
        /// </summary>
        public void add_ProgressEnd(_DSketchEvents_ProgressEndEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ProgressEndDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ProgressStage handler. Helpers added here are found later by a linear scan of the
        /// shared list, so removal cost grows with the number of subscriptions of all events, not
        /// just this one.
        /// </summary>
        public void add_ProgressStage(_DSketchEvents_ProgressStageEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ProgressStageDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a QuantityMeasured handler. The out parameter yields the cookie only when Advise
        /// succeeds; on failure the method leaves before the cookie is copied into the helper.
        /// </summary>
        public void add_QuantityMeasured(_DSketchEvents_QuantityMeasuredEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_QuantityMeasuredDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ResetCommand handler. m_ConnectionPointContainer is used only through Init, so
        /// the container taken in the constructor is queried at most once for each time the
        /// connection point is set up.
        /// </summary>
        public void add_ResetCommand(_DSketchEvents_ResetCommandEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ResetCommandDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a RightMouseButtonDown handler. The add path never unadvises anything, so a failure
        /// here cannot disconnect existing handlers; earlier helpers stay listed and advised.
        /// </summary>
        public void add_RightMouseButtonDown(_DSketchEvents_RightMouseButtonDownEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_RightMouseButtonDownDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a SolarTime handler. Example: if Init ran earlier and the list holds 5 helpers,
        /// this call skips Init, advises once, and the list then holds 6.
        /// </summary>
        public void add_SolarTime(_DSketchEvents_SolarTimeEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_SolarTimeDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a SurfaceSelected handler. The sequence of Advise, cookie, delegate and list append
        /// is the same in every add_ method, which lets every remove_ method rely on each listed
        /// helper having its cookie set.
        /// </summary>
        public void add_SurfaceSelected(_DSketchEvents_SurfaceSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_SurfaceSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an UpdateBlockTypeAttribute handler. Handlers are held by strong references through
        /// the helper and the list, so a handler's target object stays reachable while it is
        /// subscribed.
        /// </summary>
        public void add_UpdateBlockTypeAttribute(_DSketchEvents_UpdateBlockTypeAttributeEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_UpdateBlockTypeAttributeDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an UpdateCursorPos handler. It is distinct from add_UpdateCursorPosition below:
        /// each fills its own delegate field and is undone only by its own remove_ method.
        /// </summary>
        public void add_UpdateCursorPos(_DSketchEvents_UpdateCursorPosEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_UpdateCursorPosDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an UpdateCursorPosition handler. Init, when needed, runs before the helper is
        /// created, so a lookup failure allocates no helper and makes no Advise call.
        /// </summary>
        public void add_UpdateCursorPosition(_DSketchEvents_UpdateCursorPositionEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_UpdateCursorPositionDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an UpdateKeyInControl handler. Every provider field this method writes is written
        /// under the lock, and the helper's own fields are set before the helper becomes visible
        /// through the list.
        /// </summary>
        public void add_UpdateKeyInControl(_DSketchEvents_UpdateKeyInControlEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_UpdateKeyInControlDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an UpdateRedoMenuEntry handler. It pairs with add_UpdateUndoMenuEntry below; each
        /// call advises its own helper, so subscribing to both costs two advises.
        /// </summary>
        public void add_UpdateRedoMenuEntry(_DSketchEvents_UpdateRedoMenuEntryEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_UpdateRedoMenuEntryDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds an UpdateUndoMenuEntry handler. Example: the same handler added twice lands at two
        /// indexes; the first remove_UpdateUndoMenuEntry call removes the lower index and the
        /// second call the other.
        /// </summary>
        public void add_UpdateUndoMenuEntry(_DSketchEvents_UpdateUndoMenuEntryEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_UpdateUndoMenuEntryDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ViewRotating handler. The cookie is not handed back to the caller; unsubscribing
        /// goes only through remove_ViewRotating with an equal delegate or through ReleaseSinks.
        /// </summary>
        public void add_ViewRotating(_DSketchEvents_ViewRotatingEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ViewRotatingDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ViewTypeChanged handler. Init creates the list only together with the connection
        /// point, so this Add never runs against a list left from an earlier, released connection
        /// point.
        /// </summary>
        public void add_ViewTypeChanged(_DSketchEvents_ViewTypeChangedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ViewTypeChangedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a WarningCondition handler. No event arguments are handled here; the provider only
        /// routes the handler into a helper, and the helper is the object the source calls.
        /// </summary>
        public void add_WarningCondition(_DSketchEvents_WarningConditionEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_WarningConditionDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ZoneObjectSelected handler. ZoneObjectSelected and ZoneSelected handlers go into
        /// different helper fields, so removing a handler from one leaves any subscription to the
        /// other in place.
        /// </summary>
        public void add_ZoneObjectSelected(_DSketchEvents_ZoneObjectSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ZoneObjectSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ZoneSelected handler. The null test and Init at the top are what let
        /// subscriptions resume after remove_ calls emptied and released the list.
        /// </summary>
        public void add_ZoneSelected(_DSketchEvents_ZoneSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ZoneSelectedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Adds a ZoningCompleted handler. Like the others, it ends with the helper in the list so
        /// that Dispose, through ReleaseSinks, can unadvise it even if no remove_ call follows.
        /// </summary>
        public void add_ZoningCompleted(_DSketchEvents_ZoningCompletedEventHandler value)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DSketchEvents_SinkHelper item = new _DSketchEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_ZoningCompletedDelegate = value;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Ends every subscription and releases the connection point, then suppresses finalization
        /// so the collector does not run it a second time.
        /// </summary>
        public void Dispose()
        {
            // ReleaseSinks does nothing when no connection point is held, so Dispose may be called
            // more than once, or before any handler was added, with no effect beyond the first
            // real release.
            this.ReleaseSinks();
            // This comes after ReleaseSinks, so if it throws, the object stays queued for
            // finalization.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Runs on the finalizer thread only when Dispose did not suppress finalization; it
        /// unadvises the remaining helpers through the same path, taking the lock on this instance
        /// there as well.
        /// </summary>
        ~_DSketchEvents_EventProvider()
        {
            this.ReleaseSinks();
        }

        /// <summary>
        /// Unadvises every helper still listed and drops the connection point, as the finalizer of
        /// the imported provider does.
        /// </summary>
        private void ReleaseSinks()
        {
            lock (this)
            {
                // A null connection point means Init never ran or everything was already released;
                // skipping then makes repeated calls do nothing.
                if (this.m_ConnectionPoint != null)
                {
                    // Every listed helper is unadvised with its own cookie, whatever event its
                    // delegate belongs to; helpers holding a null delegate are included too.
                    foreach (_DSketchEvents_SinkHelper helper in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    // The release comes after the Unadvise loop, because that loop still calls
                    // through the connection point.
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    // Both fields are cleared together, keeping the rule that they are null or
                    // non-null at the same time; an add_ call after this runs Init again.
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
        }

        /// <summary>
        /// Looks up the connection point for one outgoing interface on the container and starts an
        /// empty helper list. Callers reach it only while holding the lock and only when
        /// m_ConnectionPoint is null, so any earlier list has already been dropped.
        /// </summary>
        private void Init()
        {
            IConnectionPoint ppCP = null;
            // The interface ID is built from 16 bytes in the order the Guid(byte[]) constructor
            // expects; that constructor throws if the array does not hold exactly 16 entries.
            Guid riid = new Guid(new byte[] { 
                0x51, 0x7b, 0x6a, 0x21, 0xa2, 9, 0x86, 0x4a, 0xb6, 0xea, 0x7c, 0xd9, 0x94, 0x6c, 0x8f, 0xa6
             });
            // If the container has no connection point for this ID, the call fails with an
            // exception and both fields are left as they were.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
            this.m_ConnectionPoint = (IConnectionPoint) ppCP;
            // The list is created only after the lookup succeeds, which keeps the list and the
            // connection point set together.
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Unsubscribes an AssemblyInstanceSelected handler: it finds the first helper whose
        /// AssemblyInstanceSelected field equals value, drops it from the list, unadvises its
        /// cookie, and releases the connection point if that helper was the last. Every remove_
        /// method below follows these steps on its own field.
        /// </summary>
        public void remove_AssemblyInstanceSelected(_DSketchEvents_AssemblyInstanceSelectedEventHandler value)
        {
            lock (this)
            {
                // A null list means Init never ran, the last helper was removed, or ReleaseSinks
                // ran; there is nothing to unadvise and the call does nothing.
                if (this.m_aEventSinkHelpers != null)
                {
                    // The count is read before any removal, so after RemoveAt the test count <= 1
                    // means the removed helper was the only one listed.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        // Entries are always helpers, since the add_ methods list nothing else, so
                        // this cast does not fail.
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        // Helpers created for other events hold null in this field, and the null
                        // test skips them before Equals is called; a null value never matches
                        // either.
                        if ((helper.m_AssemblyInstanceSelectedDelegate != null) && helper.m_AssemblyInstanceSelectedDelegate.Equals(value))
                        {
                            // RemoveAt shifts the later entries down one place; the break that
                            // follows keeps the loop from reading past the shortened list with the
                            // old count.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Example: with count 1 the list is now empty, so the connection point
                            // is released and both fields go null; with count 3 the two helpers
                            // left keep it open.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Only the first match is removed; a handler added twice needs two
                            // remove calls.
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one AssemblyUpdated subscription. Example: helpers [Change, AssemblyUpdated h,
        /// AssemblyUpdated h]; removing h skips index 0, matches index 1, removes it and stops,
        /// leaving the later h subscribed and the count at 2.
        /// </summary>
        public void remove_AssemblyUpdated(_DSketchEvents_AssemblyUpdatedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_AssemblyUpdatedDelegate != null) && helper.m_AssemblyUpdatedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one BlockOutlineSelected subscription. If no helper has a BlockOutlineSelected
        /// field equal to value, the loop runs to count and the call returns without any change or
        /// exception.
        /// </summary>
        public void remove_BlockOutlineSelected(_DSketchEvents_BlockOutlineSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_BlockOutlineSelectedDelegate != null) && helper.m_BlockOutlineSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one BuildingBlockObjectsSelected subscription. Equality is Delegate.Equals: a
        /// delegate built anew from the same method and target matches, while the same method on a
        /// different target does not.
        /// </summary>
        public void remove_BuildingBlockObjectsSelected(_DSketchEvents_BuildingBlockObjectsSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_BuildingBlockObjectsSelectedDelegate != null) && helper.m_BuildingBlockObjectsSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one BuildingBlockSelected subscription. The release test uses the count of
        /// helpers of all events, so the connection point is kept while any other subscription
        /// remains.
        /// </summary>
        public void remove_BuildingBlockSelected(_DSketchEvents_BuildingBlockSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_BuildingBlockSelectedDelegate != null) && helper.m_BuildingBlockSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one BuildingSelected subscription. Example: count 1 and the single helper
        /// matches; it is removed and unadvised, the connection point is released and both fields
        /// are set to null, so the next add_ call runs Init again.
        /// </summary>
        public void remove_BuildingSelected(_DSketchEvents_BuildingSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_BuildingSelectedDelegate != null) && helper.m_BuildingSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one Change subscription. The list removal and the Unadvise call both happen
        /// under the lock, so no other method of this instance observes the state between them.
        /// </summary>
        public void remove_Change(_DSketchEvents_ChangeEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangeDelegate != null) && helper.m_ChangeDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ChangedDecompositionLevel subscription. The scan starts at index 0, so among
        /// equal handlers the one subscribed earliest is unadvised first.
        /// </summary>
        public void remove_ChangedDecompositionLevel(_DSketchEvents_ChangedDecompositionLevelEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangedDecompositionLevelDelegate != null) && helper.m_ChangedDecompositionLevelDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CFDAuxCalcLog subscription. A handler that was never added, or was already
        /// removed, finds no helper, and the method then leaves every field as it was.
        /// </summary>
        public void remove_CFDAuxCalcLog(_DSketchEvents_CFDAuxCalcLogEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CFDAuxCalcLogDelegate != null) && helper.m_CFDAuxCalcLogDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CFDComfortCalcCompleted subscription. Each match unadvises only the cookie
        /// stored by the add call that created that helper, so other advises on the same connection
        /// point are not disturbed.
        /// </summary>
        public void remove_CFDComfortCalcCompleted(_DSketchEvents_CFDComfortCalcCompletedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CFDComfortCalcCompletedDelegate != null) && helper.m_CFDComfortCalcCompletedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CFDGridRegionSelected subscription. Called after Dispose it finds a null
        /// list and returns, since disposing already ended every subscription.
        /// </summary>
        public void remove_CFDGridRegionSelected(_DSketchEvents_CFDGridRegionSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CFDGridRegionSelectedDelegate != null) && helper.m_CFDGridRegionSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CFDLMACalcCompleted subscription. Example: count 4 with a match at index 3,
        /// the last entry: RemoveAt(3) leaves 3 helpers, the cookie is unadvised, and because count
        /// was 4 the connection point stays.
        /// </summary>
        public void remove_CFDLMACalcCompleted(_DSketchEvents_CFDLMACalcCompletedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CFDLMACalcCompletedDelegate != null) && helper.m_CFDLMACalcCompletedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CFDLog subscription. The cast from list entry to helper relies on the list
        /// holding only helpers, which every add_ method keeps by adding nothing else.
        /// </summary>
        public void remove_CFDLog(_DSketchEvents_CFDLogEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CFDLogDelegate != null) && helper.m_CFDLogDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CFDMemoryRequirements subscription. The lock keeps a concurrent add_ from
        /// appending while the loop indexes the list with the count read at the start.
        /// </summary>
        public void remove_CFDMemoryRequirements(_DSketchEvents_CFDMemoryRequirementsEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CFDMemoryRequirementsDelegate != null) && helper.m_CFDMemoryRequirementsDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CFDMonitorCellSelected subscription. Passing null as value matches nothing:
        /// helpers with a null field are skipped, and Equals with null returns false for the rest.
        /// </summary>
        public void remove_CFDMonitorCellSelected(_DSketchEvents_CFDMonitorCellSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CFDMonitorCellSelectedDelegate != null) && helper.m_CFDMonitorCellSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CFDResiduals subscription. When the release branch runs,
        /// Marshal.ReleaseComObject drops this provider's reference count on the connection point
        /// wrapper, and the field is nulled right after so no later call uses the released object.
        /// </summary>
        public void remove_CFDResiduals(_DSketchEvents_CFDResidualsEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CFDResidualsDelegate != null) && helper.m_CFDResidualsDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CFDRunCompleted subscription. Only one subscription ends per call even when
        /// several helpers hold equal handlers; callers must call once for each matching add.
        /// </summary>
        public void remove_CFDRunCompleted(_DSketchEvents_CFDRunCompletedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CFDRunCompletedDelegate != null) && helper.m_CFDRunCompletedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ClearSelectedObjects subscription. m_ConnectionPoint is non-null whenever
        /// the list is, so the Unadvise call inside the loop always has a target.
        /// </summary>
        public void remove_ClearSelectedObjects(_DSketchEvents_ClearSelectedObjectsEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ClearSelectedObjectsDelegate != null) && helper.m_ClearSelectedObjectsDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ClippinPlaneOrientationSwitched subscription. Example: its helper is the
        /// only one listed; removing it sees count 1, so after unadvising it releases the
        /// connection point and the provider is back to the state it had right after construction.
        /// </summary>
        public void remove_ClippinPlaneOrientationSwitched(_DSketchEvents_ClippinPlaneOrientationSwitchedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ClippinPlaneOrientationSwitchedDelegate != null) && helper.m_ClippinPlaneOrientationSwitchedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ComponentBlockSelected subscription. A handler for another event never
        /// matches here, since this method reads only the ComponentBlockSelected field of each
        /// helper.
        /// </summary>
        public void remove_ComponentBlockSelected(_DSketchEvents_ComponentBlockSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ComponentBlockSelectedDelegate != null) && helper.m_ComponentBlockSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CopyBegin subscription. Because of the break, the old count is never used
        /// for indexing after the list shrinks; only the release test reads it afterwards.
        /// </summary>
        public void remove_CopyBegin(_DSketchEvents_CopyBeginEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CopyBeginDelegate != null) && helper.m_CopyBeginDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one CopyEnd subscription. CopyBegin handlers of the same object stay subscribed,
        /// as they live in separate helpers.
        /// </summary>
        public void remove_CopyEnd(_DSketchEvents_CopyEndEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_CopyEndDelegate != null) && helper.m_CopyEndDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one DrawingBitmapSelected subscription. Example: count 2 with a match at index
        /// 0: the entry at index 1 shifts to 0, the loop breaks, and since 2 &gt; 1 the connection
        /// point stays open for that remaining helper.
        /// </summary>
        public void remove_DrawingBitmapSelected(_DSketchEvents_DrawingBitmapSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_DrawingBitmapSelectedDelegate != null) && helper.m_DrawingBitmapSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one DXFFileSelected subscription. If Unadvise raises an exception, it reaches
        /// the caller after the helper has already left the list, and the lock statement releases
        /// the lock on the way out.
        /// </summary>
        public void remove_DXFFileSelected(_DSketchEvents_DXFFileSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_DXFFileSelectedDelegate != null) && helper.m_DXFFileSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ErrorCondition subscription. Testing m_aEventSinkHelpers instead of
        /// m_ConnectionPoint gives the same result, because Init, ReleaseSinks and the release
        /// branch set and clear both together.
        /// </summary>
        public void remove_ErrorCondition(_DSketchEvents_ErrorConditionEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ErrorConditionDelegate != null) && helper.m_ErrorConditionDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one EscapeKeyPressed subscription. The search is linear over the one shared
        /// list, so its cost grows with the helpers of every event.
        /// </summary>
        public void remove_EscapeKeyPressed(_DSketchEvents_EscapeKeyPressedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_EscapeKeyPressedDelegate != null) && helper.m_EscapeKeyPressedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HelpRequest subscription. Even after the last helper is released here,
        /// m_ConnectionPointContainer is kept, so a new add_HelpRequest subscribes again through
        /// Init.
        /// </summary>
        public void remove_HelpRequest(_DSketchEvents_HelpRequestEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HelpRequestDelegate != null) && helper.m_HelpRequestDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACLoopComponentSelected subscription. Example: handlers h1 and h2 added in
        /// that order; removing h2 passes index 0 because h1 is not equal to h2, removes index 1,
        /// and leaves h1 advised.
        /// </summary>
        public void remove_HVACLoopComponentSelected(_DSketchEvents_HVACLoopComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACLoopComponentSelectedDelegate != null) && helper.m_HVACLoopComponentSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACLoopConnectionSelected subscription. The method returns nothing, so a
        /// caller cannot tell whether a helper matched or the call found nothing.
        /// </summary>
        public void remove_HVACLoopConnectionSelected(_DSketchEvents_HVACLoopConnectionSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACLoopConnectionSelectedDelegate != null) && helper.m_HVACLoopConnectionSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACLoopSelected subscription. The release happens inside the same locked
        /// block as the removal, so an add_ on another thread sees either the connection point with
        /// this helper gone or a null one, and then calls Init.
        /// </summary>
        public void remove_HVACLoopSelected(_DSketchEvents_HVACLoopSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACLoopSelectedDelegate != null) && helper.m_HVACLoopSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACSubLoopComponentSelected subscription. If the list is non-null but
        /// empty, which happens only after a first Advise failed, count is 0, the loop does not run
        /// and nothing is released.
        /// </summary>
        public void remove_HVACSubLoopComponentSelected(_DSketchEvents_HVACSubLoopComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACSubLoopComponentSelectedDelegate != null) && helper.m_HVACSubLoopComponentSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACSubLoopConnectionSelected subscription. Helpers with null in this field,
        /// which includes every helper of another event, are passed over without calling Equals, so
        /// no NullReferenceException arises from them.
        /// </summary>
        public void remove_HVACSubLoopConnectionSelected(_DSketchEvents_HVACSubLoopConnectionSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACSubLoopConnectionSelectedDelegate != null) && helper.m_HVACSubLoopConnectionSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACSubLoopSelected subscription. Unadvise takes the cookie stored by
        /// add_HVACSubLoopSelected; it is the only value the connection point accepts for ending
        /// that advise.
        /// </summary>
        public void remove_HVACSubLoopSelected(_DSketchEvents_HVACSubLoopSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACSubLoopSelectedDelegate != null) && helper.m_HVACSubLoopSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACSubLoopSubComponentSelected subscription. Example: three helpers, all
        /// for other events; the scan checks indexes 0 to 2, finds no non-null
        /// HVACSubLoopSubComponentSelected field, and returns.
        /// </summary>
        public void remove_HVACSubLoopSubComponentSelected(_DSketchEvents_HVACSubLoopSubComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACSubLoopSubComponentSelectedDelegate != null) && helper.m_HVACSubLoopSubComponentSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACZoneComponentSelected subscription. The release branch does what
        /// ReleaseSinks does without the loop: the one helper left has just been unadvised, so only
        /// the connection point remains to release.
        /// </summary>
        public void remove_HVACZoneComponentSelected(_DSketchEvents_HVACZoneComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACZoneComponentSelectedDelegate != null) && helper.m_HVACZoneComponentSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACZoneGroupSelected subscription. The handler passed in must equal the
        /// stored one, not merely share its delegate type; Delegate.Equals also requires the types
        /// to match.
        /// </summary>
        public void remove_HVACZoneGroupSelected(_DSketchEvents_HVACZoneGroupSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACZoneGroupSelectedDelegate != null) && helper.m_HVACZoneGroupSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACZoneSelected subscription. For a multicast delegate a match needs the
        /// same invocation list in the same order, since that is how Delegate.Equals compares
        /// multicast delegates.
        /// </summary>
        public void remove_HVACZoneSelected(_DSketchEvents_HVACZoneSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACZoneSelectedDelegate != null) && helper.m_HVACZoneSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one HVACZoneSubComponentSelected subscription. Once the helper leaves the list,
        /// this provider holds no reference to it, so the handler it carries is no longer kept
        /// alive by the provider.
        /// </summary>
        public void remove_HVACZoneSubComponentSelected(_DSketchEvents_HVACZoneSubComponentSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_HVACZoneSubComponentSelectedDelegate != null) && helper.m_HVACZoneSubComponentSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one KeyInString subscription. Example: count 2 where index 0 is a KeyInString
        /// helper holding h; removing h removes index 0, unadvises it, and leaves one helper with
        /// the connection point still open.
        /// </summary>
        public void remove_KeyInString(_DSketchEvents_KeyInStringEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_KeyInStringDelegate != null) && helper.m_KeyInStringDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one LoadAttributes subscription. Nothing is thrown for an unknown handler, so
        /// the call can be made on teardown paths without first checking what was added.
        /// </summary>
        public void remove_LoadAttributes(_DSketchEvents_LoadAttributesEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_LoadAttributesDelegate != null) && helper.m_LoadAttributesDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one MoveBegin subscription. The index runs from 0 to count - 1 over the list as
        /// it was at the start; the list changes at most once, just before the loop exits.
        /// </summary>
        public void remove_MoveBegin(_DSketchEvents_MoveBeginEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_MoveBeginDelegate != null) && helper.m_MoveBeginDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one MoveEnd subscription. If MoveEnd was the last subscription of any event, the
        /// provider gives up the connection point here rather than waiting for Dispose.
        /// </summary>
        public void remove_MoveEnd(_DSketchEvents_MoveEndEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_MoveEndDelegate != null) && helper.m_MoveEndDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one NullSelection subscription. Removal goes by delegate equality rather than by
        /// cookie, so the caller needs only the handler it subscribed with.
        /// </summary>
        public void remove_NullSelection(_DSketchEvents_NullSelectionEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_NullSelectionDelegate != null) && helper.m_NullSelectionDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one OpeningSelected subscription. Only m_OpeningSelectedDelegate is read; an
        /// OpeningSelectedAtBuildingLevel helper is never matched here, since its OpeningSelected
        /// field is null.
        /// </summary>
        public void remove_OpeningSelected(_DSketchEvents_OpeningSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_OpeningSelectedDelegate != null) && helper.m_OpeningSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one OpeningSelectedAtBuildingLevel subscription. Example: one helper each for
        /// OpeningSelected and OpeningSelectedAtBuildingLevel; removing the latter sees count 2, so
        /// the OpeningSelected helper keeps the connection point open.
        /// </summary>
        public void remove_OpeningSelectedAtBuildingLevel(_DSketchEvents_OpeningSelectedAtBuildingLevelEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_OpeningSelectedAtBuildingLevelDelegate != null) && helper.m_OpeningSelectedAtBuildingLevelDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one PlaneSelected subscription. Calling this twice for a handler added once
        /// removes it on the first call and finds nothing on the second.
        /// </summary>
        public void remove_PlaneSelected(_DSketchEvents_PlaneSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_PlaneSelectedDelegate != null) && helper.m_PlaneSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ProgressBegin subscription. The lock is held across Unadvise and
        /// ReleaseComObject, so every other method of this provider waits for these COM calls to
        /// finish.
        /// </summary>
        public void remove_ProgressBegin(_DSketchEvents_ProgressBeginEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ProgressBeginDelegate != null) && helper.m_ProgressBeginDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ProgressEnd subscription. After the release branch runs the list is null, so
        /// further remove_ calls on this provider return at the first test until an add_ runs Init
        /// again.
        /// </summary>
        public void remove_ProgressEnd(_DSketchEvents_ProgressEndEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ProgressEndDelegate != null) && helper.m_ProgressEndDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ProgressStage subscription. Equal ProgressStage handlers may sit at several
        /// indexes; this call takes the one at the lowest index and leaves the rest.
        /// </summary>
        public void remove_ProgressStage(_DSketchEvents_ProgressStageEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ProgressStageDelegate != null) && helper.m_ProgressStageDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one QuantityMeasured subscription. Example: count 5 with a match at index 2:
        /// entries 3 and 4 move to 2 and 3, the loop stops, and the four helpers left keep the
        /// connection point.
        /// </summary>
        public void remove_QuantityMeasured(_DSketchEvents_QuantityMeasuredEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_QuantityMeasuredDelegate != null) && helper.m_QuantityMeasuredDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ResetCommand subscription. The release decision comes from count alone,
        /// without re-reading the list, which holds because exactly one entry has just been
        /// removed.
        /// </summary>
        public void remove_ResetCommand(_DSketchEvents_ResetCommandEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ResetCommandDelegate != null) && helper.m_ResetCommandDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one RightMouseButtonDown subscription. Other helpers' cookies are left
        /// untouched, and each stays valid for its own later Unadvise.
        /// </summary>
        public void remove_RightMouseButtonDown(_DSketchEvents_RightMouseButtonDownEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_RightMouseButtonDownDelegate != null) && helper.m_RightMouseButtonDownDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one SolarTime subscription. The container reference is never released here, and
        /// the release branch runs only when this removal empties the list.
        /// </summary>
        public void remove_SolarTime(_DSketchEvents_SolarTimeEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_SolarTimeDelegate != null) && helper.m_SolarTimeDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one SurfaceSelected subscription. Example: the list was set to null by an
        /// earlier last removal; this call returns at the list test without touching the connection
        /// point.
        /// </summary>
        public void remove_SurfaceSelected(_DSketchEvents_SurfaceSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_SurfaceSelectedDelegate != null) && helper.m_SurfaceSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one UpdateBlockTypeAttribute subscription. A handler subscribed through
        /// add_UpdateBlockTypeAttribute is found here through the same field that method filled.
        /// </summary>
        public void remove_UpdateBlockTypeAttribute(_DSketchEvents_UpdateBlockTypeAttributeEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_UpdateBlockTypeAttributeDelegate != null) && helper.m_UpdateBlockTypeAttributeDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one UpdateCursorPos subscription. UpdateCursorPosition subscriptions use a
        /// different field and their own remove_ method below, so they are never touched here.
        /// </summary>
        public void remove_UpdateCursorPos(_DSketchEvents_UpdateCursorPosEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_UpdateCursorPosDelegate != null) && helper.m_UpdateCursorPosDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one UpdateCursorPosition subscription. Example: one UpdateCursorPos helper and
        /// one UpdateCursorPosition helper are listed; this call can match only the second, since
        /// the first has a null UpdateCursorPosition field.
        /// </summary>
        public void remove_UpdateCursorPosition(_DSketchEvents_UpdateCursorPositionEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_UpdateCursorPositionDelegate != null) && helper.m_UpdateCursorPositionDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one UpdateKeyInControl subscription. In the release branch
        /// Marshal.ReleaseComObject runs before the field is cleared, so the release goes through
        /// the reference the field still holds.
        /// </summary>
        public void remove_UpdateKeyInControl(_DSketchEvents_UpdateKeyInControlEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_UpdateKeyInControlDelegate != null) && helper.m_UpdateKeyInControlDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one UpdateRedoMenuEntry subscription, and the connection point with it if that
        /// helper was the provider's only one.
        /// </summary>
        public void remove_UpdateRedoMenuEntry(_DSketchEvents_UpdateRedoMenuEntryEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_UpdateRedoMenuEntryDelegate != null) && helper.m_UpdateRedoMenuEntryDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one UpdateUndoMenuEntry subscription. The scan stops at the first equal handler,
        /// so later duplicates are left for later calls in subscription order.
        /// </summary>
        public void remove_UpdateUndoMenuEntry(_DSketchEvents_UpdateUndoMenuEntryEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_UpdateUndoMenuEntryDelegate != null) && helper.m_UpdateUndoMenuEntryDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ViewRotating subscription. Example: count 2 with two ViewRotating helpers
        /// holding h; the first call removes index 0 and keeps the connection point, the second
        /// sees count 1, removes the rest and releases it.
        /// </summary>
        public void remove_ViewRotating(_DSketchEvents_ViewRotatingEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ViewRotatingDelegate != null) && helper.m_ViewRotatingDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ViewTypeChanged subscription. If value is a different delegate object built
        /// from the same method and target as the one added, Equals still matches and the
        /// subscription ends.
        /// </summary>
        public void remove_ViewTypeChanged(_DSketchEvents_ViewTypeChangedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ViewTypeChangedDelegate != null) && helper.m_ViewTypeChangedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one WarningCondition subscription. Under the lock, two threads removing equal
        /// handlers at once each end a different subscription or find nothing; the same helper is
        /// never unadvised twice.
        /// </summary>
        public void remove_WarningCondition(_DSketchEvents_WarningConditionEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_WarningConditionDelegate != null) && helper.m_WarningConditionDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ZoneObjectSelected subscription. Only the helper list and the connection
        /// point can change; m_ConnectionPointContainer is left for a later Init.
        /// </summary>
        public void remove_ZoneObjectSelected(_DSketchEvents_ZoneObjectSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ZoneObjectSelectedDelegate != null) && helper.m_ZoneObjectSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ZoneSelected subscription. Example: one ZoneSelected helper among four
        /// helpers of other events; removal sees count 5 and keeps the connection point for the
        /// others.
        /// </summary>
        public void remove_ZoneSelected(_DSketchEvents_ZoneSelectedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ZoneSelectedDelegate != null) && helper.m_ZoneSelectedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removes one ZoningCompleted subscription. As in the others, releasing once the list is
        /// empty means a provider with no handlers holds no connection point until the next add_.
        /// </summary>
        public void remove_ZoningCompleted(_DSketchEvents_ZoningCompletedEventHandler value)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DSketchEvents_SinkHelper helper = (_DSketchEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ZoningCompletedDelegate != null) && helper.m_ZoningCompletedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Takes the COM event source and keeps it as an IConnectionPointContainer; the cast
        /// queries the object for that interface and throws InvalidCastException if it is not
        /// supported. No connection point is looked up here; that waits for the first add_ call
        /// through Init. The attributes hide this constructor from editors and the property browser
        /// and let the debugger step over it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never), Browsable(false), DebuggerNonUserCode]
        public _DSketchEvents_EventProvider(object RCWfromANYCOMOBJECT)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) RCWfromANYCOMOBJECT;
        }
    }
}
