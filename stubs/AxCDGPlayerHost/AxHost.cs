/*
 * Stand-in for the Windows Forms ActiveX host (System.Windows.Forms.AxHost), whose hosting members
 * Mono does not implement. It creates the control registered here for the class id, attaches it,
 * connects its event sink, and detaches the sink again on dispose, in the order the real host
 * does. Only the class id of the CD+G player is known to it.
 */
namespace AxCDGPlayer
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    public class AxHost : Control, ISupportInitialize
    {
        private readonly Guid clsid;
        private object instance;
        private bool initializing;

        protected AxHost(string clsid)
        {
            this.clsid = new Guid(clsid);
        }

        public Control ContainingControl { get; set; }

        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        public void BeginInit()
        {
            initializing = true;
        }

        /// <summary>
        /// The control is created once initialisation ends, as the real host does for a control
        /// placed on a form by the designer.
        /// </summary>
        public void EndInit()
        {
            initializing = false;
            CreateInstance();
        }

        public object GetOcx()
        {
            return instance;
        }

        protected virtual void AttachInterfaces()
        {
        }

        protected virtual void CreateSink()
        {
        }

        protected virtual void DetachSink()
        {
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (!initializing) CreateInstance();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && instance != null)
            {
                DetachSink();
                IDisposable control = instance as IDisposable;
                instance = null;
                if (control != null) control.Dispose();
            }
            base.Dispose(disposing);
        }

        private void CreateInstance()
        {
            if (instance != null) return;
            if (clsid != CDGPlayer.CDGControl.ClassId)
                throw new COMException("Class not registered: " + clsid.ToString("B"), unchecked((int)0x80040154));
            instance = new CDGPlayer.CDGControl();
            AttachInterfaces();
            CreateSink();
        }

        public enum ActiveXInvokeKind
        {
            MethodInvoke,
            PropertyGet,
            PropertySet
        }

        public class InvalidActiveXStateException : Exception
        {
            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
                : base("'" + name + "' (" + kind + ") cannot be used before the ActiveX control has been created.")
            {
            }
        }

        /// <summary>
        /// Advises the sink on the source's connection point for the event interface, and
        /// unadvises it on Disconnect.
        /// </summary>
        public class ConnectionPointCookie
        {
            private UCOMIConnectionPoint connectionPoint;
            private int cookie;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                Guid iid = eventInterface.GUID;
                ((UCOMIConnectionPointContainer)source).FindConnectionPoint(ref iid, out connectionPoint);
                connectionPoint.Advise(sink, out cookie);
            }

            public void Disconnect()
            {
                if (connectionPoint == null) return;
                connectionPoint.Unadvise(cookie);
                connectionPoint = null;
            }
        }

        [AttributeUsage(AttributeTargets.Class, Inherited = false)]
        public sealed class ClsidAttribute : Attribute
        {
            public ClsidAttribute(string clsid)
            {
                Value = clsid;
            }

            public string Value { get; private set; }
        }
    }
}
