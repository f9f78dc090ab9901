// Stand-in for System.Windows.Forms.AxHost, whose ActiveX hosting Mono doesn't do (a form that
// holds one can't be shown). Declared in namespace AxCrystal so that AxCrystalReport binds to it
// ahead of the System.Windows.Forms one. It stays invisible, as the Crystal control does; when
// initialisation ends it creates the class registered under its CLSID, the way COM would, then
// calls AttachInterfaces and CreateSink. Dispose calls DetachSink.
namespace AxCrystal
{
    using System;
    using System.ComponentModel;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    public abstract class AxHost : Control, ISupportInitialize
    {
        private readonly Guid clsid;
        private object ocx;
        private AboutBoxDelegate aboutBox;

        protected AxHost(string clsid)
        {
            this.clsid = new Guid(clsid);
            this.Visible = false;
        }

        public delegate void AboutBoxDelegate();

        public enum ActiveXInvokeKind
        {
            MethodInvoke,
            PropertyGet,
            PropertySet
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        protected void SetAboutBoxDelegate(AboutBoxDelegate d)
        {
            this.aboutBox = d;
        }

        public object GetOcx()
        {
            return this.ocx;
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

        public void BeginInit()
        {
        }

        public void EndInit()
        {
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type[] types;
                try
                {
                    types = assembly.GetTypes();
                }
                catch (ReflectionTypeLoadException e)
                {
                    types = e.Types;
                }
                foreach (Type type in types)
                {
                    if (this.ocx == null && type != null && type.IsClass && type.IsDefined(typeof(GuidAttribute), false) && type.GUID == this.clsid)
                    {
                        this.ocx = Activator.CreateInstance(type);
                    }
                }
            }
            this.AttachInterfaces();
            this.CreateSink();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.DetachSink();
            }
            base.Dispose(disposing);
        }

        [AttributeUsage(AttributeTargets.Class)]
        public sealed class ClsidAttribute : Attribute
        {
            public ClsidAttribute(string clsid)
            {
                this.Value = clsid;
            }

            public string Value { get; }
        }

        /// <summary>
        /// Joins an event sink to the control's events. The source must be a control and the sink
        /// must implement the event interface.
        /// </summary>
        public class ConnectionPointCookie
        {
            private object source;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                if (source == null || !eventInterface.IsInstanceOfType(sink))
                {
                    throw new ArgumentException("No connection point for " + eventInterface.Name);
                }
                this.source = source;
            }

            public void Disconnect()
            {
                this.source = null;
            }
        }

        public class InvalidActiveXStateException : Exception
        {
            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
                : base("The ActiveX control is not there for " + name + " (" + kind + ")")
            {
            }
        }
    }
}
