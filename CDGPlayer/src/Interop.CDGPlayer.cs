/*
 * Connects .NET delegates to the outgoing events of a COM playback component, and declares the
 * component's callable methods. For each subscription, an event provider finds the component's
 * connection point on first use, creates a new sink helper holding that one delegate, advises it
 * and keeps the returned cookie. The component then calls every advised sink, and each sink
 * forwards only the event whose delegate it holds. Unsubscribing detaches the first sink holding
 * an equal delegate, and releases the connection point when that sink was the only one left, so
 * the next subscription looks it up again. There are two parallel sets, one for the __CDG source
 * and one for __CDGProcessor, which has no double-click event, while CDGClass forwards screen and
 * playback calls to the COM object.
 */
namespace CDGPlayer {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.Expando;
    
    
    /// <summary>
    /// Receives calls from the component through the __CDG interface; ClassInterfaceType.None means
    /// COM sees only that interface and no extra class interface. Each instance is advised
    /// separately and normally holds exactly one non-null delegate, so for a given event only the
    /// helpers subscribed to it forward anything and the rest return without effect.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __CDG_SinkHelper : __CDG {
        
        /// <summary>
        /// Set by add_DoubleClick right after Advise; remove_DoubleClick compares against this
        /// field to find which helper to unadvise.
        /// </summary>
        public __CDG_DoubleClickEventHandler m_DoubleClickDelegate;
        
        /// <summary>
        /// Filled only by add_FilePlayingEnded; stays null in helpers created for any other event.
        /// </summary>
        public __CDG_FilePlayingEndedEventHandler m_FilePlayingEndedDelegate;
        
        public __CDG_FilePlayingPausedEventHandler m_FilePlayingPausedDelegate;
        
        public __CDG_FilePlayingStoppedEventHandler m_FilePlayingStoppedDelegate;
        
        public __CDG_FileLoadedEventHandler m_FileLoadedDelegate;
        
        /// <summary>
        /// Target for ScreenMouseUp; its four arguments are passed by reference all the way
        /// through.
        /// </summary>
        public __CDG_ScreenMouseUpEventHandler m_ScreenMouseUpDelegate;
        
        /// <summary>
        /// Target for NewBorderColor, which receives a single int from the component.
        /// </summary>
        public __CDG_NewBorderColorEventHandler m_NewBorderColorDelegate;
        
        /// <summary>
        /// Cookie returned by Advise for this helper; Unadvise needs exactly this value to detach
        /// the helper again, and it stays 0 until the provider sets it.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Called by the component on every advised helper; the null check makes helpers subscribed
        /// to other events ignore it. An exception thrown by the handler is not caught here.
        /// </summary>
        public void DoubleClick() {
            if ((this.m_DoubleClickDelegate != null)) {
                this.m_DoubleClickDelegate();
            }
        }
        
        /// <summary>
        /// Same null-guarded forwarding as DoubleClick; with several helpers advised, only those
        /// created by add_FilePlayingEnded carry this delegate.
        /// </summary>
        public void FilePlayingEnded() {
            if ((this.m_FilePlayingEndedDelegate != null)) {
                this.m_FilePlayingEndedDelegate();
            }
        }
        
        /// <summary>
        /// Forwards only from helpers created by add_FilePlayingPaused; all others see a null field
        /// and do nothing.
        /// </summary>
        public void FilePlayingPaused() {
            if ((this.m_FilePlayingPausedDelegate != null)) {
                this.m_FilePlayingPausedDelegate();
            }
        }
        
        /// <summary>
        /// Forwards only from helpers created by add_FilePlayingStopped.
        /// </summary>
        public void FilePlayingStopped() {
            if ((this.m_FilePlayingStoppedDelegate != null)) {
                this.m_FilePlayingStoppedDelegate();
            }
        }
        
        /// <summary>
        /// Forwards only from helpers created by add_FileLoaded.
        /// </summary>
        public void FileLoaded() {
            if ((this.m_FileLoadedDelegate != null)) {
                this.m_FileLoadedDelegate();
            }
        }
        
        /// <summary>
        /// The four values go to the handler by reference, so whatever the handler assigns to them
        /// is written back into the same variables this method received.
        /// </summary>
        public void ScreenMouseUp(ref short a, ref short b, ref float c, ref float d) {
            if ((this.m_ScreenMouseUpDelegate != null)) {
                this.m_ScreenMouseUpDelegate(ref a, ref b, ref c, ref d);
            }
        }
        
        /// <summary>
        /// The int is passed through unchanged; this code gives it no meaning of its own.
        /// </summary>
        public void NewBorderColor(int a) {
            if ((this.m_NewBorderColorDelegate != null)) {
                this.m_NewBorderColorDelegate(a);
            }
        }
        
        /// <summary>
        /// Internal, so only code in this assembly, such as the event providers, creates helpers.
        /// Everything starts null and the cookie at 0; the provider then sets the cookie and one
        /// delegate after Advise returns.
        /// </summary>
        internal __CDG_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_DoubleClickDelegate = null;
            this.m_FilePlayingEndedDelegate = null;
            this.m_FilePlayingPausedDelegate = null;
            this.m_FilePlayingStoppedDelegate = null;
            this.m_FileLoadedDelegate = null;
            this.m_ScreenMouseUpDelegate = null;
            this.m_NewBorderColorDelegate = null;
        }
    }
    
    /// <summary>
    /// Implements the __CDG_Event add/remove pairs by managing one connection point on the
    /// component and a list of advised sink helpers. m_ConnectionPoint and m_aEventSinkHelpers are
    /// null until the first add, and are set back to null when the last helper is removed. Every
    /// add and remove holds a lock on this instance, so list changes and Advise/Unadvise calls do
    /// not interleave.
    /// </summary>
    internal sealed class __CDG_EventProvider : __CDG_Event, System.IDisposable {
        
        /// <summary>
        /// The component object passed to the constructor; it is kept so that Init can look up the
        /// connection point again after a release.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One entry per add call, in subscription order. Remove scans it from index 0, so the
        /// earliest equal delegate is detached first.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Also works as the initialised flag: each add calls Init while this is null.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point for the event interface identified by the Guid below, and
        /// starts an empty helper list. It runs only from an add, so a provider that never gets a
        /// subscriber never queries the component.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint tmp;
            // Built from its 16-byte form; it has to be the IID of the event interface the
            // component exposes, or no connection point is found.
            System.Guid IID___CDG_Event = new System.Guid(new byte[] {
                    48, 
                    59, 
                    23, 
                    127, 
                    74, 
                    144, 
                    32, 
                    71, 
                    177, 
                    153, 
                    198, 
                    63, 
                    158, 
                    62, 
                    179, 
                    8});
            // Under the COM connection point contract, asking for an IID the component does not
            // source fails, and interop turns that failure into an exception here.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref IID___CDG_Event, out tmp);
            this.m_ConnectionPoint = tmp;
            // A fresh list here also replaces the null left behind when the last helper was
            // removed.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Every subscription gets its own helper and its own Advise cookie, even for a delegate
        /// that is already subscribed. Adding the same handler twice therefore runs it twice per
        /// event, and it then needs two remove calls.
        /// </summary>
        public void add_DoubleClick(__CDG_DoubleClickEventHandler handler) {
            // Locking on the provider serialises Init, Advise and the list update against
            // concurrent add and remove calls on this instance.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDG_SinkHelper helper = new CDGPlayer.__CDG_SinkHelper();
                int cookie = 0;
                // Advise hands the helper to the component and returns its cookie. The delegate is
                // stored only afterwards, so the helper forwards nothing until the assignment
                // below.
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_DoubleClickDelegate = handler;
                // Keeping the helper in the list lets remove find it later by delegate and
                // unadvise it with its cookie.
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Finds the first helper whose DoubleClick delegate equals handler by delegate equality
        /// (same target and method, not necessarily the same instance), removes it and unadvises
        /// its cookie. A handler that was never added, or null, matches nothing and leaves
        /// everything unchanged.
        /// </summary>
        public void remove_DoubleClick(__CDG_DoubleClickEventHandler handler) {
            lock (this) {
                // cnt is the count taken before any removal, which is what the later cnt > 1 test
                // relies on.
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDG_SinkHelper helper = ((CDGPlayer.__CDG_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // The null test skips helpers that were created for other events, whose
                        // DoubleClick field is null.
                        if (((helper.m_DoubleClickDelegate != null) 
                                    && ((helper.m_DoubleClickDelegate == handler) 
                                    == true))) {
                            // At most one helper is detached per call; the break that follows
                            // stops the loop before it indexes the list that has just become
                            // shorter.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Example: with 3 helpers advised, cnt is 3, so the loop stops here
                            // and 2 stay advised. With 1 helper, cnt is 1, so this was the last
                            // sink and the connection point is released below.
                            if ((cnt > 1)) {
                                break;
                            }
                            // Releases the runtime wrapper's reference to the connection point.
                            // Nulling both fields then makes the next add call Init to look it up
                            // anew.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_DoubleClick, storing the handler in m_FilePlayingEndedDelegate of a
        /// new helper.
        /// </summary>
        public void add_FilePlayingEnded(__CDG_FilePlayingEndedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDG_SinkHelper helper = new CDGPlayer.__CDG_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FilePlayingEndedDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Same search-and-detach as remove_DoubleClick, matched on m_FilePlayingEndedDelegate.
        /// </summary>
        public void remove_FilePlayingEnded(__CDG_FilePlayingEndedEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDG_SinkHelper helper = ((CDGPlayer.__CDG_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_FilePlayingEndedDelegate != null) 
                                    && ((helper.m_FilePlayingEndedDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // cnt counts helpers for all events, not just this one. Example: one
                            // FilePlayingEnded helper plus one DoubleClick helper gives cnt 2, so
                            // removing the ended handler keeps the connection point.
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_DoubleClick, storing the handler in m_FilePlayingPausedDelegate.
        /// </summary>
        public void add_FilePlayingPaused(__CDG_FilePlayingPausedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDG_SinkHelper helper = new CDGPlayer.__CDG_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FilePlayingPausedDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first helper whose paused delegate equals handler; does nothing when none
        /// matches.
        /// </summary>
        public void remove_FilePlayingPaused(__CDG_FilePlayingPausedEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDG_SinkHelper helper = ((CDGPlayer.__CDG_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_FilePlayingPausedDelegate != null) 
                                    && ((helper.m_FilePlayingPausedDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_DoubleClick, storing the handler in m_FilePlayingStoppedDelegate.
        /// </summary>
        public void add_FilePlayingStopped(__CDG_FilePlayingStoppedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDG_SinkHelper helper = new CDGPlayer.__CDG_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FilePlayingStoppedDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first helper whose stopped delegate equals handler, releasing the
        /// connection point when it was the only helper.
        /// </summary>
        public void remove_FilePlayingStopped(__CDG_FilePlayingStoppedEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDG_SinkHelper helper = ((CDGPlayer.__CDG_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_FilePlayingStoppedDelegate != null) 
                                    && ((helper.m_FilePlayingStoppedDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_DoubleClick, storing the handler in m_FileLoadedDelegate.
        /// </summary>
        public void add_FileLoaded(__CDG_FileLoadedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDG_SinkHelper helper = new CDGPlayer.__CDG_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FileLoadedDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first helper whose loaded delegate equals handler; a second equal
        /// subscription stays advised until removed again.
        /// </summary>
        public void remove_FileLoaded(__CDG_FileLoadedEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDG_SinkHelper helper = ((CDGPlayer.__CDG_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_FileLoadedDelegate != null) 
                                    && ((helper.m_FileLoadedDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_DoubleClick, storing the handler in m_ScreenMouseUpDelegate.
        /// </summary>
        public void add_ScreenMouseUp(__CDG_ScreenMouseUpEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDG_SinkHelper helper = new CDGPlayer.__CDG_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ScreenMouseUpDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first helper whose mouse-up delegate equals handler.
        /// </summary>
        public void remove_ScreenMouseUp(__CDG_ScreenMouseUpEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDG_SinkHelper helper = ((CDGPlayer.__CDG_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_ScreenMouseUpDelegate != null) 
                                    && ((helper.m_ScreenMouseUpDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_DoubleClick, storing the handler in m_NewBorderColorDelegate.
        /// </summary>
        public void add_NewBorderColor(__CDG_NewBorderColorEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDG_SinkHelper helper = new CDGPlayer.__CDG_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_NewBorderColorDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first helper whose border-colour delegate equals handler, releasing the
        /// connection point when cnt was 1.
        /// </summary>
        public void remove_NewBorderColor(__CDG_NewBorderColorEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDG_SinkHelper helper = ((CDGPlayer.__CDG_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_NewBorderColorDelegate != null) 
                                    && ((helper.m_NewBorderColorDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Only stores the container; the cast throws InvalidCastException when the object is not a
        /// connection point container, and no COM call happens until the first add.
        /// </summary>
        public __CDG_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Unadvises every helper still in the list and releases the connection point. The fields
        /// are cleared, so a second call finds nothing to do.
        /// </summary>
        private void Finalize() {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    return;
                }
                foreach (CDGPlayer.__CDG_SinkHelper helper in this.m_aEventSinkHelpers) {
                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                }
                System.Runtime.InteropServices.UCOMIConnectionPoint connectionPoint = this.m_ConnectionPoint;
                this.m_ConnectionPoint = null;
                this.m_aEventSinkHelpers = null;
                System.Runtime.InteropServices.Marshal.ReleaseComObject(connectionPoint);
            }
        }
        
        /// <summary>
        /// Runs Finalize now and then suppresses the later finalizer call, so that cleanup runs
        /// only once.
        /// </summary>
        public void Dispose() {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Counterpart of __CDG_SinkHelper for the __CDGProcessor source interface, with the same
    /// null-guarded forwarding but no double-click event, so it has one delegate field fewer.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __CDGProcessor_SinkHelper : __CDGProcessor {
        
        /// <summary>
        /// Set by add_FilePlayingEnded on the processor provider, and matched by its remove.
        /// </summary>
        public __CDGProcessor_FilePlayingEndedEventHandler m_FilePlayingEndedDelegate;
        
        public __CDGProcessor_FilePlayingPausedEventHandler m_FilePlayingPausedDelegate;
        
        public __CDGProcessor_FilePlayingStoppedEventHandler m_FilePlayingStoppedDelegate;
        
        public __CDGProcessor_FileLoadedEventHandler m_FileLoadedDelegate;
        
        /// <summary>
        /// Mouse-up target; the four arguments stay by reference, as in __CDG_SinkHelper.
        /// </summary>
        public __CDGProcessor_ScreenMouseUpEventHandler m_ScreenMouseUpDelegate;
        
        public __CDGProcessor_NewBorderColorEventHandler m_NewBorderColorDelegate;
        
        /// <summary>
        /// Advise cookie for this helper, needed by Unadvise; 0 until set.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Called by the component on every advised helper; only helpers holding this delegate
        /// forward the call.
        /// </summary>
        public void FilePlayingEnded() {
            if ((this.m_FilePlayingEndedDelegate != null)) {
                this.m_FilePlayingEndedDelegate();
            }
        }
        
        /// <summary>
        /// Forwards only from helpers created for the paused event.
        /// </summary>
        public void FilePlayingPaused() {
            if ((this.m_FilePlayingPausedDelegate != null)) {
                this.m_FilePlayingPausedDelegate();
            }
        }
        
        /// <summary>
        /// Forwards only from helpers created for the stopped event.
        /// </summary>
        public void FilePlayingStopped() {
            if ((this.m_FilePlayingStoppedDelegate != null)) {
                this.m_FilePlayingStoppedDelegate();
            }
        }
        
        /// <summary>
        /// Forwards only from helpers created for the loaded event.
        /// </summary>
        public void FileLoaded() {
            if ((this.m_FileLoadedDelegate != null)) {
                this.m_FileLoadedDelegate();
            }
        }
        
        /// <summary>
        /// Values the handler assigns to the four references are written back into the variables
        /// this method received.
        /// </summary>
        public void ScreenMouseUp(ref short a, ref short b, ref float c, ref float d) {
            if ((this.m_ScreenMouseUpDelegate != null)) {
                this.m_ScreenMouseUpDelegate(ref a, ref b, ref c, ref d);
            }
        }
        
        /// <summary>
        /// Passes the int through unchanged.
        /// </summary>
        public void NewBorderColor(int a) {
            if ((this.m_NewBorderColorDelegate != null)) {
                this.m_NewBorderColorDelegate(a);
            }
        }
        
        /// <summary>
        /// Internal, so only code in this assembly creates these helpers; the fields start empty
        /// until the provider advises the helper and fills in one delegate.
        /// </summary>
        internal __CDGProcessor_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_FilePlayingEndedDelegate = null;
            this.m_FilePlayingPausedDelegate = null;
            this.m_FilePlayingStoppedDelegate = null;
            this.m_FileLoadedDelegate = null;
            this.m_ScreenMouseUpDelegate = null;
            this.m_NewBorderColorDelegate = null;
        }
    }
    
    /// <summary>
    /// Same lazy connection-point and one-helper-per-subscription scheme as __CDG_EventProvider,
    /// but against the __CDGProcessor event interface. It has its own connection point, list and
    /// cookies, so subscriptions here and on the other provider are tracked separately.
    /// </summary>
    internal sealed class __CDGProcessor_EventProvider : __CDGProcessor_Event, System.IDisposable {
        
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the processor event connection point and starts an empty list; it is called
        /// from an add whenever m_ConnectionPoint is null.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint tmp;
            // The processor event interface's IID in 16-byte form; it differs from the one in
            // __CDG_EventProvider, so a different connection point is returned.
            System.Guid IID_e__CDGProcessor_Event = new System.Guid(new byte[] {
                    104, 
                    244, 
                    5, 
                    199, 
                    69, 
                    117, 
                    126, 
                    71, 
                    135, 
                    177, 
                    200, 
                    152, 
                    234, 
                    220, 
                    64, 
                    179});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref IID_e__CDGProcessor_Event, out tmp);
            this.m_ConnectionPoint = tmp;
            // Also replaces the null list left after the last removal.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// New helper and cookie for each call; the delegate is stored after Advise, as in the
        /// other provider.
        /// </summary>
        public void add_FilePlayingEnded(__CDGProcessor_FilePlayingEndedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDGProcessor_SinkHelper helper = new CDGPlayer.__CDGProcessor_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FilePlayingEndedDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first helper whose ended delegate equals handler. cnt is taken before
        /// removal and counts helpers for every event, so the connection point is released only
        /// when the list held just this one helper.
        /// </summary>
        public void remove_FilePlayingEnded(__CDGProcessor_FilePlayingEndedEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDGProcessor_SinkHelper helper = ((CDGPlayer.__CDGProcessor_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_FilePlayingEndedDelegate != null) 
                                    && ((helper.m_FilePlayingEndedDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same add pattern, storing the handler in m_FilePlayingPausedDelegate.
        /// </summary>
        public void add_FilePlayingPaused(__CDGProcessor_FilePlayingPausedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDGProcessor_SinkHelper helper = new CDGPlayer.__CDGProcessor_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FilePlayingPausedDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first matching paused helper, or does nothing if none matches.
        /// </summary>
        public void remove_FilePlayingPaused(__CDGProcessor_FilePlayingPausedEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDGProcessor_SinkHelper helper = ((CDGPlayer.__CDGProcessor_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_FilePlayingPausedDelegate != null) 
                                    && ((helper.m_FilePlayingPausedDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same add pattern, storing the handler in m_FilePlayingStoppedDelegate.
        /// </summary>
        public void add_FilePlayingStopped(__CDGProcessor_FilePlayingStoppedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDGProcessor_SinkHelper helper = new CDGPlayer.__CDGProcessor_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FilePlayingStoppedDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first matching stopped helper.
        /// </summary>
        public void remove_FilePlayingStopped(__CDGProcessor_FilePlayingStoppedEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDGProcessor_SinkHelper helper = ((CDGPlayer.__CDGProcessor_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_FilePlayingStoppedDelegate != null) 
                                    && ((helper.m_FilePlayingStoppedDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same add pattern, storing the handler in m_FileLoadedDelegate.
        /// </summary>
        public void add_FileLoaded(__CDGProcessor_FileLoadedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDGProcessor_SinkHelper helper = new CDGPlayer.__CDGProcessor_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_FileLoadedDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first matching loaded helper.
        /// </summary>
        public void remove_FileLoaded(__CDGProcessor_FileLoadedEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDGProcessor_SinkHelper helper = ((CDGPlayer.__CDGProcessor_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_FileLoadedDelegate != null) 
                                    && ((helper.m_FileLoadedDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same add pattern, storing the handler in m_ScreenMouseUpDelegate.
        /// </summary>
        public void add_ScreenMouseUp(__CDGProcessor_ScreenMouseUpEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDGProcessor_SinkHelper helper = new CDGPlayer.__CDGProcessor_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ScreenMouseUpDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first matching mouse-up helper.
        /// </summary>
        public void remove_ScreenMouseUp(__CDGProcessor_ScreenMouseUpEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDGProcessor_SinkHelper helper = ((CDGPlayer.__CDGProcessor_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_ScreenMouseUpDelegate != null) 
                                    && ((helper.m_ScreenMouseUpDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Same add pattern, storing the handler in m_NewBorderColorDelegate.
        /// </summary>
        public void add_NewBorderColor(__CDGProcessor_NewBorderColorEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                CDGPlayer.__CDGProcessor_SinkHelper helper = new CDGPlayer.__CDGProcessor_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_NewBorderColorDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }
        
        /// <summary>
        /// Detaches the first matching border-colour helper. Example: with two equal subscriptions,
        /// cnt is 2, so the first is removed, the second stays advised and the connection point is
        /// kept.
        /// </summary>
        public void remove_NewBorderColor(__CDGProcessor_NewBorderColorEventHandler handler) {
            lock (this) {
                int cnt = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((0 < cnt)) {
                    do  {
                        CDGPlayer.__CDGProcessor_SinkHelper helper = ((CDGPlayer.__CDGProcessor_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((helper.m_NewBorderColorDelegate != null) 
                                    && ((helper.m_NewBorderColorDelegate == handler) 
                                    == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((cnt > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < cnt));
                }
            }
        }
        
        /// <summary>
        /// Only stores the container; Init runs later on the first add.
        /// </summary>
        public __CDGProcessor_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Unadvises every helper still in the list and releases the connection point. The fields
        /// are cleared, so a second call finds nothing to do.
        /// </summary>
        private void Finalize() {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    return;
                }
                foreach (CDGPlayer.__CDGProcessor_SinkHelper helper in this.m_aEventSinkHelpers) {
                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                }
                System.Runtime.InteropServices.UCOMIConnectionPoint connectionPoint = this.m_ConnectionPoint;
                this.m_ConnectionPoint = null;
                this.m_aEventSinkHelpers = null;
                System.Runtime.InteropServices.Marshal.ReleaseComObject(connectionPoint);
            }
        }
        
        /// <summary>
        /// Runs Finalize directly, then suppresses the finalizer so it does not run a second time.
        /// </summary>
        public void Dispose() {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// ComImport with this Guid makes "new CDGClass()" create the registered COM class with that
    /// CLSID rather than a managed object. FControl marks it as a control in the type library, and
    /// ComSourceInterfaces names __CDG as its event source, the interface __CDG_SinkHelper
    /// implements.
    /// </summary>
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FControl)]
    [Guid("C89A3319-940D-4762-9FA8-25A9F391B10F")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("CDGPlayer.__CDG\0\0")]
    public class CDGClass : _CDG, CDG, __CDG_Event {
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        public virtual extern void _VtblGap7_482();
        
        [DispId(1745027072)]
        public virtual extern short RefreshRate { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        
        [DispId(1745027073)]
        public virtual extern bool StretchDisplay { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        
        [DispId(1745027074)]
        public virtual extern string Zimbar { [MethodImpl(MethodImplOptions.InternalCall)] set; }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_NewBorderColor(__CDG_NewBorderColorEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_NewBorderColor(__CDG_NewBorderColorEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_ScreenMouseUp(__CDG_ScreenMouseUpEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_ScreenMouseUp(__CDG_ScreenMouseUpEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_FileLoaded(__CDG_FileLoadedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_FileLoaded(__CDG_FileLoadedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_FilePlayingStopped(__CDG_FilePlayingStoppedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_FilePlayingStopped(__CDG_FilePlayingStoppedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_FilePlayingPaused(__CDG_FilePlayingPausedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_FilePlayingPaused(__CDG_FilePlayingPausedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_FilePlayingEnded(__CDG_FilePlayingEndedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_FilePlayingEnded(__CDG_FilePlayingEndedEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_DoubleClick(__CDG_DoubleClickEventHandler handler);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_DoubleClick(__CDG_DoubleClickEventHandler handler);
        
        /// <summary>
        /// InternalCall with extern means there is no managed body: the runtime forwards the call
        /// to the COM object, and DispId gives the dispatch id the component uses for it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809347)]
        public virtual extern void ShowScreen();
        
        /// <summary>
        /// Forwarded to the COM object like ShowScreen, under its own dispatch id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        public virtual extern void HideScreen();
        
        /// <summary>
        /// FilePath is marshalled as a BSTR in both directions, so after the call the caller's
        /// variable holds whatever string the component left in it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        public virtual extern void LoadCDGFile([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string FilePath);
        
        /// <summary>
        /// Forwarded to the COM object with no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809350)]
        public virtual extern void Play();
        
        /// <summary>
        /// Forwarded to the COM object with no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809351)]
        public virtual extern void StopPlaying();
        
        /// <summary>
        /// Forwarded to the COM object with no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809352)]
        public virtual extern void Pause();
    }
}
