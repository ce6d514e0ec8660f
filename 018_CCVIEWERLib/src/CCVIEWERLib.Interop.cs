// The generated interop pieces of the viewer control's event interface that the provider in
// CCVIEWERLib.NET.cs uses: the source interface, one delegate per event, the event interface, the
// sink that forwards each event to its delegate, and the provider's release of its sinks. The
// control's type library is not at hand, so the event arguments are chosen from the event names.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CCVIEWERLib.Tests")]

namespace CCVIEWERLib
{
    /// <summary>The control's outgoing event interface, which the sink implements.</summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("5DACF9AC-D960-443C-825D-F13C7B6351A2")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DCCViewerEvents
    {
        /// <summary>
        /// The control calls these methods through IDispatch by dispatch id, so each DispId number,
        /// not the method's name or position, decides which method an event reaches. The runtime
        /// converts the dispatched arguments to the parameter types declared here.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)] void MouseMove(short button, short shift, int x, int y);
        [System.Runtime.InteropServices.DispId(2)] void MouseDown(short button, short shift, int x, int y);
        [System.Runtime.InteropServices.DispId(3)] void MouseUp(short button, short shift, int x, int y);
        [System.Runtime.InteropServices.DispId(4)] void Click();
        [System.Runtime.InteropServices.DispId(5)] void DblClick();
        /// <summary>
        /// The ref parameter is passed by reference, so a value a handler assigns goes back to the
        /// control when the call returns.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)] void KeyPress(ref short keyAscii);
        /// <summary>
        /// Only keyCode is by reference; shift is passed by value, so a handler's change to shift
        /// stays local.
        /// </summary>
        [System.Runtime.InteropServices.DispId(7)] void KeyDown(ref short keyCode, short shift);
        [System.Runtime.InteropServices.DispId(8)] void KeyUp(ref short keyCode, short shift);
        [System.Runtime.InteropServices.DispId(9)] void OnDoneDrawing();
        [System.Runtime.InteropServices.DispId(10)] void OnStartDrawing();
        [System.Runtime.InteropServices.DispId(11)] void OnPointSelect(double x, double y);
        [System.Runtime.InteropServices.DispId(12)] void OnNothingSelected();
        [System.Runtime.InteropServices.DispId(13)] void OnCompSelected(string compName);
        [System.Runtime.InteropServices.DispId(14)] void OnViaSelected(string viaName);
        [System.Runtime.InteropServices.DispId(15)] void OnEtchSelected(string netName);
        [System.Runtime.InteropServices.DispId(16)] void OnCompPinSelected(string compName, string pinName);
        [System.Runtime.InteropServices.DispId(17)] void OnItemSelected(int entityNumber);
        [System.Runtime.InteropServices.DispId(18)] void OnLogicSymbolSelected(string symbolName);
        [System.Runtime.InteropServices.DispId(19)] void OnPortInstanceSelected(string portName);
        /// <summary>
        /// The order left, right, bottom, top is the order the dispatched arguments bind to, and
        /// the sink and delegate keep the same order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(20)] void OnViewportChanged(double left, double right, double bottom, double top);
        [System.Runtime.InteropServices.DispId(21)] void OnWorldViewShow(bool show);
        [System.Runtime.InteropServices.DispId(22)] void OnDataFileProgress(int percent);
    }

    /// <summary>
    /// Each delegate has the same parameter list as its interface method, so the sink can pass the
    /// control's arguments on unchanged.
    /// </summary>
    public delegate void _DCCViewerEvents_MouseMoveEventHandler(short button, short shift, int x, int y);
    public delegate void _DCCViewerEvents_MouseDownEventHandler(short button, short shift, int x, int y);
    public delegate void _DCCViewerEvents_MouseUpEventHandler(short button, short shift, int x, int y);
    public delegate void _DCCViewerEvents_ClickEventHandler();
    public delegate void _DCCViewerEvents_DblClickEventHandler();
    /// <summary>
    /// The three key delegates keep the ref parameters, so a handler's change goes back to the
    /// sink's ref argument and from there to the control.
    /// </summary>
    public delegate void _DCCViewerEvents_KeyPressEventHandler(ref short keyAscii);
    public delegate void _DCCViewerEvents_KeyDownEventHandler(ref short keyCode, short shift);
    public delegate void _DCCViewerEvents_KeyUpEventHandler(ref short keyCode, short shift);
    public delegate void _DCCViewerEvents_OnDoneDrawingEventHandler();
    public delegate void _DCCViewerEvents_OnStartDrawingEventHandler();
    public delegate void _DCCViewerEvents_OnPointSelectEventHandler(double x, double y);
    public delegate void _DCCViewerEvents_OnNothingSelectedEventHandler();
    public delegate void _DCCViewerEvents_OnCompSelectedEventHandler(string compName);
    public delegate void _DCCViewerEvents_OnViaSelectedEventHandler(string viaName);
    public delegate void _DCCViewerEvents_OnEtchSelectedEventHandler(string netName);
    public delegate void _DCCViewerEvents_OnCompPinSelectedEventHandler(string compName, string pinName);
    public delegate void _DCCViewerEvents_OnItemSelectedEventHandler(int entityNumber);
    public delegate void _DCCViewerEvents_OnLogicSymbolSelectedEventHandler(string symbolName);
    public delegate void _DCCViewerEvents_OnPortInstanceSelectedEventHandler(string portName);
    public delegate void _DCCViewerEvents_OnViewportChangedEventHandler(double left, double right, double bottom, double top);
    public delegate void _DCCViewerEvents_OnWorldViewShowEventHandler(bool show);
    public delegate void _DCCViewerEvents_OnDataFileProgressEventHandler(int percent);

    /// <summary>The events of the control as .NET events, which the provider implements.</summary>
    public interface _DCCViewerEvents_Event
    {
        /// <summary>
        /// Each event has the same name as a method of _DCCViewerEvents and uses the delegate type
        /// that matches it, so a subscriber sees the control's events under their dispatch names.
        /// </summary>
        event _DCCViewerEvents_MouseMoveEventHandler MouseMove;
        event _DCCViewerEvents_MouseDownEventHandler MouseDown;
        event _DCCViewerEvents_MouseUpEventHandler MouseUp;
        event _DCCViewerEvents_ClickEventHandler Click;
        event _DCCViewerEvents_DblClickEventHandler DblClick;
        event _DCCViewerEvents_KeyPressEventHandler KeyPress;
        event _DCCViewerEvents_KeyDownEventHandler KeyDown;
        event _DCCViewerEvents_KeyUpEventHandler KeyUp;
        event _DCCViewerEvents_OnDoneDrawingEventHandler OnDoneDrawing;
        event _DCCViewerEvents_OnStartDrawingEventHandler OnStartDrawing;
        event _DCCViewerEvents_OnPointSelectEventHandler OnPointSelect;
        event _DCCViewerEvents_OnNothingSelectedEventHandler OnNothingSelected;
        event _DCCViewerEvents_OnCompSelectedEventHandler OnCompSelected;
        event _DCCViewerEvents_OnViaSelectedEventHandler OnViaSelected;
        event _DCCViewerEvents_OnEtchSelectedEventHandler OnEtchSelected;
        event _DCCViewerEvents_OnCompPinSelectedEventHandler OnCompPinSelected;
        event _DCCViewerEvents_OnItemSelectedEventHandler OnItemSelected;
        event _DCCViewerEvents_OnLogicSymbolSelectedEventHandler OnLogicSymbolSelected;
        event _DCCViewerEvents_OnPortInstanceSelectedEventHandler OnPortInstanceSelected;
        event _DCCViewerEvents_OnViewportChangedEventHandler OnViewportChanged;
        event _DCCViewerEvents_OnWorldViewShowEventHandler OnWorldViewShow;
        event _DCCViewerEvents_OnDataFileProgressEventHandler OnDataFileProgress;
    }

    /// <summary>
    /// One sink per added handler: the control calls the event method, and the sink passes it on to
    /// the one delegate the provider set; the cookie is the one Advise returned.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    internal sealed class _DCCViewerEvents_SinkHelper : _DCCViewerEvents
    {
        /// <summary>
        /// ReleaseEventSinks passes this cookie to Unadvise to disconnect this sink, so it must
        /// keep the value for this sink.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// These fields are public so the provider can set them directly. A field left null makes
        /// the matching method below return without doing anything.
        /// </summary>
        public _DCCViewerEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        public _DCCViewerEvents_MouseDownEventHandler m_MouseDownDelegate;
        public _DCCViewerEvents_MouseUpEventHandler m_MouseUpDelegate;
        public _DCCViewerEvents_ClickEventHandler m_ClickDelegate;
        public _DCCViewerEvents_DblClickEventHandler m_DblClickDelegate;
        public _DCCViewerEvents_KeyPressEventHandler m_KeyPressDelegate;
        public _DCCViewerEvents_KeyDownEventHandler m_KeyDownDelegate;
        public _DCCViewerEvents_KeyUpEventHandler m_KeyUpDelegate;
        public _DCCViewerEvents_OnDoneDrawingEventHandler m_OnDoneDrawingDelegate;
        public _DCCViewerEvents_OnStartDrawingEventHandler m_OnStartDrawingDelegate;
        public _DCCViewerEvents_OnPointSelectEventHandler m_OnPointSelectDelegate;
        public _DCCViewerEvents_OnNothingSelectedEventHandler m_OnNothingSelectedDelegate;
        public _DCCViewerEvents_OnCompSelectedEventHandler m_OnCompSelectedDelegate;
        public _DCCViewerEvents_OnViaSelectedEventHandler m_OnViaSelectedDelegate;
        public _DCCViewerEvents_OnEtchSelectedEventHandler m_OnEtchSelectedDelegate;
        public _DCCViewerEvents_OnCompPinSelectedEventHandler m_OnCompPinSelectedDelegate;
        public _DCCViewerEvents_OnItemSelectedEventHandler m_OnItemSelectedDelegate;
        public _DCCViewerEvents_OnLogicSymbolSelectedEventHandler m_OnLogicSymbolSelectedDelegate;
        public _DCCViewerEvents_OnPortInstanceSelectedEventHandler m_OnPortInstanceSelectedDelegate;
        public _DCCViewerEvents_OnViewportChangedEventHandler m_OnViewportChangedDelegate;
        public _DCCViewerEvents_OnWorldViewShowEventHandler m_OnWorldViewShowDelegate;
        public _DCCViewerEvents_OnDataFileProgressEventHandler m_OnDataFileProgressDelegate;

        /// <summary>
        /// Every forwarding method works the same way: it checks its one delegate field for null,
        /// then calls it with the control's arguments. An exception from a handler is not caught
        /// here.
        /// </summary>
        public void MouseMove(short button, short shift, int x, int y) {
            if ((this.m_MouseMoveDelegate != null)) {
                this.m_MouseMoveDelegate(button, shift, x, y);
            }
        }

        public void MouseDown(short button, short shift, int x, int y) {
            if ((this.m_MouseDownDelegate != null)) {
                this.m_MouseDownDelegate(button, shift, x, y);
            }
        }

        public void MouseUp(short button, short shift, int x, int y) {
            if ((this.m_MouseUpDelegate != null)) {
                this.m_MouseUpDelegate(button, shift, x, y);
            }
        }

        public void Click() {
            if ((this.m_ClickDelegate != null)) {
                this.m_ClickDelegate();
            }
        }

        public void DblClick() {
            if ((this.m_DblClickDelegate != null)) {
                this.m_DblClickDelegate();
            }
        }

        /// <summary>
        /// Passing keyAscii by ref into the delegate lets the handler's assignment reach this
        /// method's ref parameter, which is then returned to the control.
        /// </summary>
        public void KeyPress(ref short keyAscii) {
            if ((this.m_KeyPressDelegate != null)) {
                this.m_KeyPressDelegate(ref keyAscii);
            }
        }

        /// <summary>
        /// keyCode goes on by reference and shift by value, in the same order as the interface
        /// method.
        /// </summary>
        public void KeyDown(ref short keyCode, short shift) {
            if ((this.m_KeyDownDelegate != null)) {
                this.m_KeyDownDelegate(ref keyCode, shift);
            }
        }

        public void KeyUp(ref short keyCode, short shift) {
            if ((this.m_KeyUpDelegate != null)) {
                this.m_KeyUpDelegate(ref keyCode, shift);
            }
        }

        public void OnDoneDrawing() {
            if ((this.m_OnDoneDrawingDelegate != null)) {
                this.m_OnDoneDrawingDelegate();
            }
        }

        public void OnStartDrawing() {
            if ((this.m_OnStartDrawingDelegate != null)) {
                this.m_OnStartDrawingDelegate();
            }
        }

        public void OnPointSelect(double x, double y) {
            if ((this.m_OnPointSelectDelegate != null)) {
                this.m_OnPointSelectDelegate(x, y);
            }
        }

        public void OnNothingSelected() {
            if ((this.m_OnNothingSelectedDelegate != null)) {
                this.m_OnNothingSelectedDelegate();
            }
        }

        public void OnCompSelected(string compName) {
            if ((this.m_OnCompSelectedDelegate != null)) {
                this.m_OnCompSelectedDelegate(compName);
            }
        }

        public void OnViaSelected(string viaName) {
            if ((this.m_OnViaSelectedDelegate != null)) {
                this.m_OnViaSelectedDelegate(viaName);
            }
        }

        public void OnEtchSelected(string netName) {
            if ((this.m_OnEtchSelectedDelegate != null)) {
                this.m_OnEtchSelectedDelegate(netName);
            }
        }

        /// <summary>
        /// Both names go to the single delegate in the order the control passes them, component
        /// first and pin second.
        /// </summary>
        public void OnCompPinSelected(string compName, string pinName) {
            if ((this.m_OnCompPinSelectedDelegate != null)) {
                this.m_OnCompPinSelectedDelegate(compName, pinName);
            }
        }

        public void OnItemSelected(int entityNumber) {
            if ((this.m_OnItemSelectedDelegate != null)) {
                this.m_OnItemSelectedDelegate(entityNumber);
            }
        }

        public void OnLogicSymbolSelected(string symbolName) {
            if ((this.m_OnLogicSymbolSelectedDelegate != null)) {
                this.m_OnLogicSymbolSelectedDelegate(symbolName);
            }
        }

        public void OnPortInstanceSelected(string portName) {
            if ((this.m_OnPortInstanceSelectedDelegate != null)) {
                this.m_OnPortInstanceSelectedDelegate(portName);
            }
        }

        public void OnViewportChanged(double left, double right, double bottom, double top) {
            if ((this.m_OnViewportChangedDelegate != null)) {
                this.m_OnViewportChangedDelegate(left, right, bottom, top);
            }
        }

        /// <summary>
        /// The bool is forwarded as received. The runtime converts the dispatched boolean to a .NET
        /// bool before this method runs.
        /// </summary>
        public void OnWorldViewShow(bool show) {
            if ((this.m_OnWorldViewShowDelegate != null)) {
                this.m_OnWorldViewShowDelegate(show);
            }
        }

        /// <summary>
        /// The percent value is passed on unchanged. Nothing here checks or clamps its range.
        /// </summary>
        public void OnDataFileProgress(int percent) {
            if ((this.m_OnDataFileProgressDelegate != null)) {
                this.m_OnDataFileProgressDelegate(percent);
            }
        }
    }

    internal sealed partial class _DCCViewerEvents_EventProvider
    {
        /// <summary>
        /// Unadvises every sink still on the connection point and releases it, leaving the provider
        /// as before the first add.
        /// </summary>
        private void ReleaseEventSinks() {
            // The lock on the provider object holds for the whole release, so any other code that
            // locks the same object cannot run between the unadvise calls and the clearing of the
            // fields.
            lock (this) {
                // A null connection point means there is nothing to release, so calling this again
                // after a release does nothing.
                if ((this.m_ConnectionPoint != null)) {
                    // Each sink still in the list is disconnected by its own cookie, one Unadvise
                    // call per sink.
                    foreach (_DCCViewerEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    // Once every sink is unadvised, the list is dropped along with the connection
                    // point.
                    this.m_aEventSinkHelpers = null;
                    // This releases the runtime wrapper's reference to the connection point. The
                    // field is then set to null so the check above treats the provider as
                    // released.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                }
            }
        }
    }
}
