/*
 * Hosts a disc-graphics player ActiveX control inside Windows Forms and forwards its events to
 * .NET handlers. AxCDG creates the control by class id, stores its interface in ocx and passes
 * every property and method call straight through to it. A multicaster object subscribes to the
 * control's events and calls AxCDG's internal Raise methods, which run whatever handlers forms
 * have added. AttachInterfaces must set ocx before any member is used, and before CreateSink uses
 * it to connect the event subscription. Warning 1591, about missing XML documentation on public
 * members, is switched off for the file.
 */
#pragma warning disable 1591

namespace AxCDGPlayer
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DefaultEvent makes NewBorderColor the event the designer opens on double-click, and the
    /// class id must match the one passed to the base constructor.
    /// </summary>
    [
        DefaultEvent("NewBorderColor"),
        ClsidAttribute("{c89a3319-940d-4762-9fa8-25a9f391b10f}"),
        DesignTimeVisible(true)
    ]
    public class AxCDG : AxHost
    {
        /// <summary>
        /// Stays null until AttachInterfaces succeeds, and every member checks it first so a call
        /// made too early throws InvalidActiveXStateException rather than NullReferenceException.
        /// </summary>
        private CDGPlayer._CDG ocx = null;
        private EventHandler doubleClickEvent;
        private EventHandler filePlayingEnded;
        private EventHandler filePlayingPaused;
        private EventHandler filePlayingStopped;
        private EventHandler fileLoaded;
        /// <summary>
        /// Handler lists for the two events whose arguments carry data, with delegate types
        /// declared later in this file.
        /// </summary>
        private __CDG_ScreenMouseUpEventHandler screenMouseUp;
        private __CDG_NewBorderColorEventHandler newBorderColor;
        /// <summary>
        /// Holds the sink object for as long as the connection lasts.
        /// </summary>
        private AxCDGEventMulticaster eventMulticaster = null;
        /// <summary>
        /// Represents the event subscription made in CreateSink, and DetachSink ends it through
        /// Disconnect.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// AxHost uses this class id to create the ActiveX control when the host needs it.
        /// </summary>
        public AxCDG() : base("c89a3319-940d-4762-9fa8-25a9f391b10f")
        {
        }

        #region Properties

        /// <summary>
        /// Write-only and hidden from the designer, so it can only be set from code, and the value
        /// goes straight to the control.
        /// </summary>
        [DispId(1745027074), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual string Zimbar
        {
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Zimbar", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Zimbar = value;
            }
        }

        [DispId(1745027073), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool StretchDisplay
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("StretchDisplay", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.StretchDisplay;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("StretchDisplay", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.StretchDisplay = value;
            }
        }

        /// <summary>
        /// The value is a 16-bit short because the control's property is typed that way, and no
        /// range is checked here.
        /// </summary>
        [DispId(1745027072), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short RefreshRate
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RefreshRate", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.RefreshRate;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RefreshRate", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.RefreshRate = value;
            }
        }
        #endregion

        #region Events

        /// <summary>
        /// Synchronized accessors lock on this instance, so adding or removing handlers from
        /// several threads cannot lose an update to the delegate field.
        /// </summary>
        public event System.EventHandler DoubleClickEvent { [MethodImpl(MethodImplOptions.Synchronized)] add { doubleClickEvent += value; } [MethodImpl(MethodImplOptions.Synchronized)] remove { doubleClickEvent -= value; } }

        public event System.EventHandler FilePlayingEnded { [MethodImpl(MethodImplOptions.Synchronized)] add { filePlayingEnded += value; } [MethodImpl(MethodImplOptions.Synchronized)] remove { filePlayingEnded -= value; } }

        public event System.EventHandler FilePlayingPaused { [MethodImpl(MethodImplOptions.Synchronized)] add { filePlayingPaused += value; } [MethodImpl(MethodImplOptions.Synchronized)] remove { filePlayingPaused -= value; } }

        public event System.EventHandler FilePlayingStopped { [MethodImpl(MethodImplOptions.Synchronized)] add { filePlayingStopped += value; } [MethodImpl(MethodImplOptions.Synchronized)] remove { filePlayingStopped -= value; } }

        public event System.EventHandler FileLoaded { [MethodImpl(MethodImplOptions.Synchronized)] add { fileLoaded += value; } [MethodImpl(MethodImplOptions.Synchronized)] remove { fileLoaded -= value; } }

        public event __CDG_ScreenMouseUpEventHandler ScreenMouseUp { [MethodImpl(MethodImplOptions.Synchronized)] add { screenMouseUp += value; } [MethodImpl(MethodImplOptions.Synchronized)] remove { screenMouseUp -= value; } }

        public event __CDG_NewBorderColorEventHandler NewBorderColor { [MethodImpl(MethodImplOptions.Synchronized)] add { newBorderColor += value; } [MethodImpl(MethodImplOptions.Synchronized)] remove { newBorderColor -= value; } }
        #endregion

        #region Methods
        public virtual void Pause()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Pause", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Pause();
        }

        public virtual void StopPlaying()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("StopPlaying", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.StopPlaying();
        }

        public virtual void Play()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Play", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Play();
        }

        /// <summary>
        /// The path is passed by reference to the control, so after the call the caller's string
        /// holds whatever the control wrote back.
        /// </summary>
        public virtual void LoadCDGFile(ref string filePath)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("LoadCDGFile", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.LoadCDGFile(ref filePath);
        }

        public virtual void HideScreen()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("HideScreen", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.HideScreen();
        }

        public virtual void ShowScreen()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ShowScreen", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ShowScreen();
        }
        #endregion

        #region Utils

        /// <summary>
        /// Connects the multicaster to the control's event interface, so the control's events reach
        /// AxCDG. It reads ocx, so AttachInterfaces must already have set it.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxCDGEventMulticaster(this);
                // The interface type given here names the event interface that the multicaster
                // implements.
                cookie = new AxHost.ConnectionPointCookie(this.ocx, eventMulticaster, typeof(CDGPlayer.__CDG));
            }
            catch (Exception)
            {
            }

        }

        /// <summary>
        /// Ends the event connection made by CreateSink.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }

        }

        /// <summary>
        /// Casts the object AxHost created to the player interface that every property and method
        /// uses.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = (CDGPlayer._CDG)this.GetOcx();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Each Raise method runs the handlers for one event, and the null check means nothing
        /// happens when no handler is attached.
        /// </summary>
        internal void RaiseOnDoubleClickEvent(object sender, EventArgs e)
        {
            if (doubleClickEvent != null)
            {
                doubleClickEvent(sender, e);
            }
        }
        internal void RaiseOnFilePlayingEnded(object sender, EventArgs e)
        {
            if (filePlayingEnded != null)
            {
                filePlayingEnded(sender, e);
            }
        }
        internal void RaiseOnFilePlayingPaused(object sender, EventArgs e)
        {
            if (filePlayingPaused != null)
            {
                filePlayingPaused(sender, e);
            }
        }
        internal void RaiseOnFilePlayingStopped(object sender, EventArgs e)
        {
            if (filePlayingStopped != null)
            {
                filePlayingStopped(sender, e);
            }
        }
        internal void RaiseOnFileLoaded(object sender, EventArgs e)
        {
            if (fileLoaded != null)
            {
                fileLoaded(sender, e);
            }
        }
        /// <summary>
        /// Handlers get the same argument object that the multicaster later reads back, so changes
        /// a handler makes to its fields return to the control.
        /// </summary>
        internal void RaiseOnScreenMouseUp(object sender, __CDG_ScreenMouseUpEvent e)
        {
            if (screenMouseUp != null)
            {
                screenMouseUp(sender, e);
            }
        }
        internal void RaiseOnNewBorderColor(object sender, __CDG_NewBorderColorEvent e)
        {
            if (newBorderColor != null)
            {
                newBorderColor(sender, e);
            }
        }
        #endregion
    }


    #region Delegates

    public delegate void __CDG_ScreenMouseUpEventHandler(object sender, __CDG_ScreenMouseUpEvent e);

    public delegate void __CDG_NewBorderColorEventHandler(object sender, __CDG_NewBorderColorEvent e);
    #endregion

    #region EventArgs

    /// <summary>
    /// The fields are public and writable so handlers can change the mouse values that are copied
    /// back to the control.
    /// </summary>
    public class __CDG_ScreenMouseUpEvent
    {

        public short button;

        public short shift;

        public float x;

        public float y;

        public __CDG_ScreenMouseUpEvent(short button, short shift, float x, float y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// The colour arrives as a plain 32-bit integer, and no conversion to a .NET colour is done.
    /// </summary>
    public class __CDG_NewBorderColorEvent
    {
        public System.Int32 newColor;

        public __CDG_NewBorderColorEvent(System.Int32 newColor)
        {
            this.newColor = newColor;
        }

    }
    #endregion

    /// <summary>
    ///Handles AxCDG events and translates them to .NET delegates.
    /// </summary>
    public class AxCDGEventMulticaster : CDGPlayer.__CDG
    {
        /// <summary>
        /// The control whose handler lists every event is sent to.
        /// </summary>
        private AxCDG parent;

        public AxCDGEventMulticaster(AxCDG parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// Each event method creates fresh arguments and passes the parent as sender, so handlers
        /// see the AxCDG control rather than the sink.
        /// </summary>
        public virtual void DoubleClick()
        {

            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDoubleClickEvent(parent, e);
        }

        public virtual void FilePlayingEnded()
        {

            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnFilePlayingEnded(parent, e);
        }

        public virtual void FilePlayingPaused()
        {

            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnFilePlayingPaused(parent, e);
        }

        public virtual void FilePlayingStopped()
        {

            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnFilePlayingStopped(parent, e);
        }

        public virtual void FileLoaded()
        {

            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnFileLoaded(parent, e);
        }

        /// <summary>
        /// The control passes all four values by reference, so this method builds the argument
        /// object from them, raises the event and then writes the object's fields back.
        /// </summary>
        public virtual void ScreenMouseUp(ref short button, ref short shift, ref float x, ref float y)
        {

            __CDG_ScreenMouseUpEvent e = new __CDG_ScreenMouseUpEvent(button, shift, x, y);

            parent.RaiseOnScreenMouseUp(parent, e);

            // The copy-back runs after every handler has returned. For example, if a handler sets
            // e.x to 10 and e.y to 20, the control's x and y become 10 and 20. If no handler
            // changes anything, the original values are written back unchanged.
            button = e.button;
            shift = e.shift;
            x = e.x;
            y = e.y;
        }

        /// <summary>
        /// The colour is passed by value, so unlike ScreenMouseUp nothing is copied back after the
        /// handlers run.
        /// </summary>
        public virtual void NewBorderColor(System.Int32 newColor)
        {

            __CDG_NewBorderColorEvent e = new __CDG_NewBorderColorEvent(newColor);

            parent.RaiseOnNewBorderColor(parent, e);
        }

    }

}
