/*
 * Connects .NET event handlers to a COM control's outgoing event interface through the standard
 * connection-point protocol. The constructor takes the control as an IConnectionPointContainer.
 * The first handler added looks up the connection point for the event interface. Every add then
 * advises a fresh sink helper holding just that handler, records its cookie and keeps the helper
 * in a shared list. Each remove finds the first helper whose delegate for that event equals the
 * handler, unadvises it by cookie and drops it. When the last helper goes, the connection point is
 * released and both fields are cleared, so a later add starts over from the lookup.
 */
namespace CCVIEWERLib
{
    internal sealed partial class _DCCViewerEvents_EventProvider : _DCCViewerEvents_Event, System.IDisposable {

        /// <summary>
        /// The control seen through IConnectionPointContainer. The constructor sets it, and Init
        /// uses it to look up the connection point each time the connection is rebuilt, so it must
        /// outlive any release of m_ConnectionPoint.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// One entry per added handler, in add order, each a _DCCViewerEvents_SinkHelper still
        /// advised on m_ConnectionPoint. It is null before the first add and again after the last
        /// remove. Init creates it, and every remove checks for null before scanning.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// The connection point for the event interface, or null when no sinks are advised.
        /// AdviseNewSink treats null as the cue to call Init, and UnadviseSink sets it back to null
        /// after releasing it, so this field and m_aEventSinkHelpers are null or non-null together.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Casting the argument queries it for IConnectionPointContainer, so an object that lacks
        /// it fails here with InvalidCastException. No connection is made until the first handler
        /// is added.
        /// </summary>
        public _DCCViewerEvents_EventProvider(object connectionPointContainer) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(connectionPointContainer));
        }

        /// <summary>
        /// Looks up the connection point for the event interface and starts a new, empty sink list.
        /// AdviseNewSink calls it lazily whenever m_ConnectionPoint is null, both on first use and
        /// after UnadviseSink has released the connection.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
            System.Guid eventsInterfaceId = new System.Guid("5DACF9AC-D960-443C-825D-F13C7B6351A2");
            // A failing HRESULT from FindConnectionPoint surfaces as an exception before either
            // field is assigned. Both fields then stay null, and the next add tries the lookup
            // again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsInterfaceId, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            // AdviseNewSink calls Init only when m_ConnectionPoint is null, and the list is null
            // in that state too. Starting a new list here therefore drops no advised sink.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Creates one sink, registers it with the connection point and returns it with its cookie
        /// set. The caller must then assign the handler and add the sink to m_aEventSinkHelpers,
        /// which each add accessor does under the same lock.
        /// </summary>
        private _DCCViewerEvents_SinkHelper AdviseNewSink() {
            if ((this.m_ConnectionPoint == null)) {
                this.Init();
            }
            _DCCViewerEvents_SinkHelper sinkHelper = new _DCCViewerEvents_SinkHelper();
            int cookie = 0;
            // Advise hands the sink to the control, which from then on calls the sink's methods
            // for the events it raises. The cookie it returns is the key Unadvise needs later. If
            // Advise throws, the sink never reaches the list.
            this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
            sinkHelper.m_dwCookie = cookie;
            return sinkHelper;
        }

        /// <summary>
        /// Removes the sink at index, unadvises it by its stored cookie and, when it was the last
        /// one, tears the connection down. The count argument is the list size read before removal,
        /// so count 1 means the list is now empty. For example, with two sinks the first remove
        /// passes count 2 and keeps the connection, and the second passes count 1 and releases it.
        /// </summary>
        private void UnadviseSink(int index, _DCCViewerEvents_SinkHelper sinkHelper, int count) {
            // The entry leaves the list before Unadvise runs, so if Unadvise throws, the list no
            // longer holds that sink.
            this.m_aEventSinkHelpers.RemoveAt(index);
            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
            if ((count <= 1)) {
                // ReleaseComObject drops this wrapper's reference to the connection point. Nulling
                // both fields afterwards returns the provider to its starting state: the next add
                // runs Init again, and removes see a null list and do nothing.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                this.m_ConnectionPoint = null;
                this.m_aEventSinkHelpers = null;
            }
        }

        /// <summary>
        /// Each added MouseMove handler gets its own advised sink, even when the same delegate is
        /// added twice, so the connection carries one sink per subscription.
        /// </summary>
        public event _DCCViewerEvents_MouseMoveEventHandler MouseMove {
            add {
                // Locking on the provider keeps the advise and the list insert together, so a
                // concurrent remove never sees an advised sink that is missing from the list.
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_MouseMoveDelegate = value;
                    // The sink enters the list only after Advise succeeds and the handler is set,
                    // and the list is what every remove scans.
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    // The list is null before any add and after the last sink is released.
                    // Removing in that state does nothing, as does removing a handler that was
                    // never added.
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        // The scan stops at the first sink whose m_MouseMoveDelegate equals the
                        // handler, so a delegate added twice needs two removes. Sinks serving
                        // other events have a null field here and are skipped.
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Delegate.Equals compares target and method, so a new delegate built
                            // from the same instance method matches the one added earlier. A null
                            // value never matches, because Equals with null is false.
                            if (((sinkHelper.m_MouseMoveDelegate != null) && ((System.Delegate)(sinkHelper.m_MouseMoveDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                // The break is required: UnadviseSink has already shortened the
                                // list or set it to null, so continuing with the old count would
                                // index past its end.
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// MouseDown uses the same add and remove scheme as MouseMove and keeps the handler in the
        /// sink's m_MouseDownDelegate field. Sinks created for other events leave that field null,
        /// so they never match here.
        /// </summary>
        public event _DCCViewerEvents_MouseDownEventHandler MouseDown {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_MouseDownDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_MouseDownDelegate != null) && ((System.Delegate)(sinkHelper.m_MouseDownDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// A MouseUp subscription advises a new sink at once, even when other sinks already exist.
        /// The connection point is shared, but each sink has its own cookie.
        /// </summary>
        public event _DCCViewerEvents_MouseUpEventHandler MouseUp {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_MouseUpDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_MouseUpDelegate != null) && ((System.Delegate)(sinkHelper.m_MouseUpDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// If an OnDoneDrawing handler is the last remaining sink of any kind, removing it releases
        /// the whole connection, not just this event's share.
        /// </summary>
        public event _DCCViewerEvents_OnDoneDrawingEventHandler OnDoneDrawing {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnDoneDrawingDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnDoneDrawingDelegate != null) && ((System.Delegate)(sinkHelper.m_OnDoneDrawingDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Click sinks share m_aEventSinkHelpers with every other event. The index passed to
        /// UnadviseSink is therefore a position in that shared list, not a position among Click
        /// sinks alone.
        /// </summary>
        public event _DCCViewerEvents_ClickEventHandler Click {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_ClickDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ClickDelegate != null) && ((System.Delegate)(sinkHelper.m_ClickDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The count read before the DblClick scan covers sinks of all events. UnadviseSink needs
        /// that total to decide whether this removal empties the list.
        /// </summary>
        public event _DCCViewerEvents_DblClickEventHandler DblClick {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_DblClickDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DblClickDelegate != null) && ((System.Delegate)(sinkHelper.m_DblClickDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// OnPointSelect adds and removes under the same lock as every other event. Subscriptions
        /// to different events from different threads therefore update the shared list one at a
        /// time.
        /// </summary>
        public event _DCCViewerEvents_OnPointSelectEventHandler OnPointSelect {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnPointSelectDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnPointSelectDelegate != null) && ((System.Delegate)(sinkHelper.m_OnPointSelectDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// When no sinks exist, adding an OnNothingSelected handler triggers Init. The lookup
        /// happens inside the lock, so two first adds on different threads cannot each create a
        /// connection point.
        /// </summary>
        public event _DCCViewerEvents_OnNothingSelectedEventHandler OnNothingSelected {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnNothingSelectedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnNothingSelectedDelegate != null) && ((System.Delegate)(sinkHelper.m_OnNothingSelectedDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removal order does not matter. Removing an OnCompSelected sink from the middle of the
        /// list leaves the others advised under their own cookies.
        /// </summary>
        public event _DCCViewerEvents_OnCompSelectedEventHandler OnCompSelected {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnCompSelectedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnCompSelectedDelegate != null) && ((System.Delegate)(sinkHelper.m_OnCompSelectedDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Only m_OnViaSelectedDelegate is compared here. A handler equal to one added for another
        /// event therefore removes nothing through OnViaSelected.
        /// </summary>
        public event _DCCViewerEvents_OnViaSelectedEventHandler OnViaSelected {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnViaSelectedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnViaSelectedDelegate != null) && ((System.Delegate)(sinkHelper.m_OnViaSelectedDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Every OnEtchSelected add costs one Advise call on the control, and every matching remove
        /// costs one Unadvise call.
        /// </summary>
        public event _DCCViewerEvents_OnEtchSelectedEventHandler OnEtchSelected {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnEtchSelectedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnEtchSelectedDelegate != null) && ((System.Delegate)(sinkHelper.m_OnEtchSelectedDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// If AdviseNewSink throws during an OnCompPinSelected add, the list is unchanged, because
        /// the sink is added only after Advise returns.
        /// </summary>
        public event _DCCViewerEvents_OnCompPinSelectedEventHandler OnCompPinSelected {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnCompPinSelectedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnCompPinSelectedDelegate != null) && ((System.Delegate)(sinkHelper.m_OnCompPinSelectedDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// OnItemSelected removal reads the list size once before the loop. The loop never works
        /// with a changed size, because it exits right after the single removal.
        /// </summary>
        public event _DCCViewerEvents_OnItemSelectedEventHandler OnItemSelected {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnItemSelectedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnItemSelectedDelegate != null) && ((System.Delegate)(sinkHelper.m_OnItemSelectedDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The sink for an OnViewportChanged handler stays advised until a remove with an equal
        /// delegate unadvises it.
        /// </summary>
        public event _DCCViewerEvents_OnViewportChangedEventHandler OnViewportChanged {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnViewportChangedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnViewportChangedDelegate != null) && ((System.Delegate)(sinkHelper.m_OnViewportChangedDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// An OnStartDrawing handler added after the connection was released starts a fresh
        /// connection through Init, with a new list holding only this sink.
        /// </summary>
        public event _DCCViewerEvents_OnStartDrawingEventHandler OnStartDrawing {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnStartDrawingDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnStartDrawingDelegate != null) && ((System.Delegate)(sinkHelper.m_OnStartDrawingDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// KeyPress, KeyDown and KeyUp each keep their own delegate field in the sink, so removing
        /// a KeyPress handler never touches sinks created for the other two key events.
        /// </summary>
        public event _DCCViewerEvents_KeyPressEventHandler KeyPress {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_KeyPressDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_KeyPressDelegate != null) && ((System.Delegate)(sinkHelper.m_KeyPressDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adding the same KeyDown handler n times advises n sinks, and each remove unadvises the
        /// earliest of them still in the list.
        /// </summary>
        public event _DCCViewerEvents_KeyDownEventHandler KeyDown {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_KeyDownDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_KeyDownDelegate != null) && ((System.Delegate)(sinkHelper.m_KeyDownDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// If the KeyUp sink being removed is the only sink left, UnadviseSink receives count 1 and
        /// releases the connection point after unadvising it.
        /// </summary>
        public event _DCCViewerEvents_KeyUpEventHandler KeyUp {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_KeyUpDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_KeyUpDelegate != null) && ((System.Delegate)(sinkHelper.m_KeyUpDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// OnWorldViewShow handlers are stored in m_OnWorldViewShowDelegate. The handler is reached
        /// through the sink that the control calls, not through this provider.
        /// </summary>
        public event _DCCViewerEvents_OnWorldViewShowEventHandler OnWorldViewShow {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnWorldViewShowDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnWorldViewShowDelegate != null) && ((System.Delegate)(sinkHelper.m_OnWorldViewShowDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Removing an OnDataFileProgress handler while other sinks remain leaves the connection
        /// point open for them; the list just shrinks by one.
        /// </summary>
        public event _DCCViewerEvents_OnDataFileProgressEventHandler OnDataFileProgress {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnDataFileProgressDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnDataFileProgressDelegate != null) && ((System.Delegate)(sinkHelper.m_OnDataFileProgressDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// An OnLogicSymbolSelected remove on a provider whose list is null returns without
        /// touching the connection point. This happens, for example, after the last sink was
        /// removed.
        /// </summary>
        public event _DCCViewerEvents_OnLogicSymbolSelectedEventHandler OnLogicSymbolSelected {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnLogicSymbolSelectedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnLogicSymbolSelectedDelegate != null) && ((System.Delegate)(sinkHelper.m_OnLogicSymbolSelectedDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// OnPortInstanceSelected follows the same lifecycle: the add advises and records a sink,
        /// and the remove unadvises the first equal one and may end the connection.
        /// </summary>
        public event _DCCViewerEvents_OnPortInstanceSelectedEventHandler OnPortInstanceSelected {
            add {
                lock (this) {
                    _DCCViewerEvents_SinkHelper sinkHelper = this.AdviseNewSink();
                    sinkHelper.m_OnPortInstanceSelectedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
            }
            remove {
                lock (this) {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index++) {
                            _DCCViewerEvents_SinkHelper sinkHelper = ((_DCCViewerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnPortInstanceSelectedDelegate != null) && ((System.Delegate)(sinkHelper.m_OnPortInstanceSelectedDelegate)).Equals(value))) {
                                this.UnadviseSink(index, sinkHelper, count);
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Passes any remaining sinks to ReleaseEventSinks, then calls GC.SuppressFinalize so the
        /// runtime skips finalization for this object.
        /// </summary>
        public void Dispose() {
            this.ReleaseEventSinks();
            System.GC.SuppressFinalize(this);
        }
    }
}
