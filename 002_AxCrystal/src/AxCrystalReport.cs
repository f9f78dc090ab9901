/*
 * Hosts a COM reporting control inside a Windows Forms AxHost so managed code can configure it,
 * run it and receive its events. The constructor hands AxHost the control's class identifier; once
 * AxHost has created the COM object it calls AttachInterfaces, which casts that object to
 * CrystalCtrl and keeps it in ocx, and CreateSink and DetachSink attach and remove an event sink
 * through a connection point. Every property and method in the class forwards straight to ocx and
 * throws InvalidActiveXStateException while ocx is null, so nothing works until the COM object
 * exists and has been attached. Values the control exposes per index are reached through paired
 * get_ and set_ methods that take a short index.
 */
namespace AxCrystal
{
    using System.ComponentModel;
    using System;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;
    using System.Windows.Forms;
    using Crystal;

    /// <summary>
    /// AxHost reads this class identifier to know which COM class to create, so it has to stay
    /// identical to the string passed to the base constructor below; if the two differ, the
    /// attribute and the constructor name different classes. DesignTimeVisible(true) lets the
    /// control show up on a designer surface like any other Windows Forms control.
    /// </summary>
    [AxHost.ClsidAttribute("{00025601-0000-0000-C000-000000000046}"), DesignTimeVisible(true)]
    public class AxCrystalReport : AxHost
    {
        /// <summary>
        /// Sink object handed to the COM connection point in CreateSink, built with a reference
        /// back to this wrapper. Keeping it in a field holds it reachable for as long as the
        /// subscription lasts. It is assigned before the cookie, so if connecting fails this field
        /// can be set while cookie is still null.
        /// </summary>
        private AxCrystalReportEventMulticaster eventMulticaster;
        /// <summary>
        /// Subscription handle returned when the sink is connected in CreateSink. DetachSink calls
        /// Disconnect on it to end the subscription. It remains null if CreateSink threw before the
        /// assignment.
        /// </summary>
        private ConnectionPointCookie cookie;
        /// <summary>
        /// Typed view of the live COM object, assigned only in AttachInterfaces. Each member of
        /// this class tests it for null before doing anything, so it also acts as the readiness
        /// flag: null means every call throws InvalidActiveXStateException, non-null means calls go
        /// through to COM.
        /// </summary>
        private CrystalCtrl ocx;

        /// <summary>
        /// The base constructor only records the class identifier. AxHost creates the COM object
        /// later, when the control's handle or state is first needed, so ocx is still null when
        /// this constructor returns, and touching any property right after new throws until the
        /// control has been created.
        /// </summary>
        public AxCrystalReport() :
            base("00025601-0000-0000-C000-000000000046")
        {
            // Registers AboutBox as the handler AxHost uses for its About command. Because
            // AboutBox checks ocx, invoking that command before the COM object is attached raises
            // InvalidActiveXStateException rather than showing anything.
            base.SetAboutBoxDelegate(new AboutBoxDelegate(this.AboutBox));
        }

        /// <summary>
        /// Each property in this class follows this shape: the getter returns the COM control's
        /// current value and the setter writes straight through, with no cached copy on the managed
        /// side, so every read is a fresh COM call. DesignerSerializationVisibility.Hidden stops
        /// the designer from writing the value into generated initialization code, so any value the
        /// program needs has to be assigned at run time after the control exists. Being virtual, a
        /// subclass may override the accessors, for instance to add checks.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(15)]
        public virtual int WindowParentHandle
        {
            get
            {
                // The null test comes before any COM access; calling through a null ocx would
                // throw a NullReferenceException, whereas this branch raises the more specific
                // AxHost state exception.
                if (this.ocx != null)
                {
                    return this.ocx.WindowParentHandle;
                }
                // Reached when AttachInterfaces has not run yet or its cast failed. The getter
                // never falls back to a default value in that state, so a caller cannot mistake an
                // unattached control for one holding zero.
                throw new InvalidActiveXStateException("WindowParentHandle", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowParentHandle = value;
                }
                else
                {
                    // When ocx is null the assigned value is dropped, not queued; nothing set here
                    // is replayed once the control is attached later, so setters must be called
                    // after attachment.
                    throw new InvalidActiveXStateException("WindowParentHandle", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Typed as short, so the managed side accepts any value from -32768 to 32767 and the
        /// wrapper forwards it without a range check; a zero or negative count reaches the control
        /// exactly as given, and whatever the control does with it decides the outcome.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x10)]
        public virtual short CopiesToPrinter
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.CopiesToPrinter;
                }
                // The property name string and ActiveXInvokeKind.PropertyGet go into the exception
                // so the caller can tell which accessor, and which direction, was used before
                // attachment.
                throw new InvalidActiveXStateException("CopiesToPrinter", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.CopiesToPrinter = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("CopiesToPrinter", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Both accessors are plain synchronous COM calls. Any failure the control reports comes
        /// back to the caller as an exception thrown from this accessor, because nothing in the
        /// wrapper catches it; the same holds for every other forwarding member in this class.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x11)]
        public virtual short Action
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.Action;
                }
                throw new InvalidActiveXStateException("Action", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.Action = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("Action", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Readable and writable; the wrapper interprets neither direction, so the number is
        /// whatever the control holds, and writing it changes the control's own value rather than
        /// anything kept here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x12)]
        public virtual short LastErrorNumber
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.LastErrorNumber;
                }
                throw new InvalidActiveXStateException("LastErrorNumber", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.LastErrorNumber = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("LastErrorNumber", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// String values cross to COM through interop marshalling; the wrapper adds no trimming,
        /// null substitution or length limit, so a null or empty string is passed on as given and
        /// the control's handling decides the result.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x13)]
        public virtual string LastErrorString
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.LastErrorString;
                }
                throw new InvalidActiveXStateException("LastErrorString", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.LastErrorString = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("LastErrorString", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// DispId(20) is written in decimal while most neighbours use hex; 20 equals 0x14, so
        /// together with 0x13 above and 0x15 below it keeps the run of identifiers unbroken. The
        /// identifier, not the declaration order in this class, is what names the member to COM.
        /// </summary>
        [DispId(20), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string Connect
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.Connect;
                }
                throw new InvalidActiveXStateException("Connect", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.Connect = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("Connect", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// An int handle value passed through untouched; the wrapper neither opens nor closes
        /// anything with it, so any lifetime tied to the number belongs to the control and to
        /// whoever supplied it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x15)]
        public virtual int SessionHandle
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.SessionHandle;
                }
                throw new InvalidActiveXStateException("SessionHandle", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.SessionHandle = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("SessionHandle", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Forwarded the same way as the other strings; this class has no field for it, so after
        /// the setter returns the value lives only in the COM control.
        /// </summary>
        [DispId(0x16), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string UserName
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.UserName;
                }
                throw new InvalidActiveXStateException("UserName", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.UserName = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("UserName", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// The getter returns whatever string the control hands back and the setter passes the
        /// caller's string straight through; like every other value here, no copy is kept in any
        /// field of this class.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x17)]
        public virtual string Password
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.Password;
                }
                throw new InvalidActiveXStateException("Password", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.Password = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("Password", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Enum-typed, so what reaches COM is the enum's underlying integer; C# allows casting an
        /// integer outside the named members to the enum, and such a value is forwarded unchecked,
        /// leaving its meaning to the control.
        /// </summary>
        [DispId(0x18), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual DestinationConstants Destination
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.Destination;
                }
                throw new InvalidActiveXStateException("Destination", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.Destination = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("Destination", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Like Destination, an enum passed through as its underlying number; the wrapper does not
        /// relate it to PrintFileName or Destination, so any combination of the three is forwarded
        /// exactly as set.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x19)]
        public virtual PrintFileTypeConstants PrintFileType
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrintFileType;
                }
                throw new InvalidActiveXStateException("PrintFileType", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrintFileType = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrintFileType", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Another enum-typed pass-through; setting it has effect only through the control, and
        /// reading it back returns the control's current value, which may differ from what was last
        /// written if the control adjusts it.
        /// </summary>
        [DispId(0x1a), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual WindowBorderStyleConstants WindowBorderStyle
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowBorderStyle;
                }
                throw new InvalidActiveXStateException("WindowBorderStyle", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowBorderStyle = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowBorderStyle", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// DispIds 1 and 2 belong to this property and BoundReportFooter even though they sit in
        /// the middle of the class; the numbers are fixed per member, so moving declarations around
        /// changes nothing about how COM identifies them.
        /// </summary>
        [DispId(1), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string BoundReportHeading
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.BoundReportHeading;
                }
                throw new InvalidActiveXStateException("BoundReportHeading", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.BoundReportHeading = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("BoundReportHeading", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A bool on the managed side; the interop layer converts it for COM, and the wrapper adds
        /// no logic of its own around true or false.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(2)]
        public virtual bool BoundReportFooter
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.BoundReportFooter;
                }
                throw new InvalidActiveXStateException("BoundReportFooter", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.BoundReportFooter = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("BoundReportFooter", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Enum-typed like Destination; which source the control uses is decided entirely by the
        /// control from the value forwarded here, and the wrapper does not tie it to DataSource or
        /// ReportFileName.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x1b)]
        public virtual ReportSourceConstants ReportSource
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.ReportSource;
                }
                throw new InvalidActiveXStateException("ReportSource", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.ReportSource = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("ReportSource", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A short forwarded unchanged; the wrapper keeps it separate from CopiesToPrinter and
        /// PrinterCopies, so setting one never alters the other two from this side.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x21)]
        public virtual short DetailCopies
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.DetailCopies;
                }
                throw new InvalidActiveXStateException("DetailCopies", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.DetailCopies = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("DetailCopies", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A bool flag forwarded as is. Reading it returns the control's present value, so a read
        /// after a failed write shows the old value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x22)]
        public virtual bool DiscardSavedData
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.DiscardSavedData;
                }
                throw new InvalidActiveXStateException("DiscardSavedData", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.DiscardSavedData = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("DiscardSavedData", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// The four EMail properties, CC list, message, subject and to list, are independent
        /// strings; the wrapper joins, splits and validates none of them, so any separator format
        /// inside a list string is passed on as written.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x23)]
        public virtual string EMailCCList
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.EMailCCList;
                }
                throw new InvalidActiveXStateException("EMailCCList", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.EMailCCList = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("EMailCCList", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Forwarded like EMailCCList; an empty string and null are both passed to the control
        /// without change.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x24)]
        public virtual string EMailMessage
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.EMailMessage;
                }
                throw new InvalidActiveXStateException("EMailMessage", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.EMailMessage = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("EMailMessage", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Same pass-through as the other mail fields; no length limit is enforced here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x25)]
        public virtual string EMailSubject
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.EMailSubject;
                }
                throw new InvalidActiveXStateException("EMailSubject", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.EMailSubject = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("EMailSubject", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Independent of EMailCCList; setting one list leaves the other as it was on the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x26)]
        public virtual string EMailToList
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.EMailToList;
                }
                throw new InvalidActiveXStateException("EMailToList", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.EMailToList = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("EMailToList", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// DispId(40) is decimal, equal to 0x28, which sits directly before MarginLeft's 0x29. The
        /// four margins are separate shorts, and setting one never touches the others through this
        /// wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(40)]
        public virtual short MarginBottom
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.MarginBottom;
                }
                throw new InvalidActiveXStateException("MarginBottom", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.MarginBottom = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("MarginBottom", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A short forwarded unchanged; negative values are not rejected here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x29)]
        public virtual short MarginLeft
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.MarginLeft;
                }
                throw new InvalidActiveXStateException("MarginLeft", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.MarginLeft = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("MarginLeft", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Forwarded like the other margins; the wrapper does not check that left plus right fits
        /// the page, leaving any such check to the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x2a)]
        public virtual short MarginRight
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.MarginRight;
                }
                throw new InvalidActiveXStateException("MarginRight", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.MarginRight = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("MarginRight", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Last of the four margin properties; like the rest, its value is only ever stored in the
        /// control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x2b)]
        public virtual short MarginTop
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.MarginTop;
                }
                throw new InvalidActiveXStateException("MarginTop", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.MarginTop = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("MarginTop", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Day, month and year are three separate shorts, and no combined date is built or checked
        /// here; for example, day 31 with month 2 is forwarded value by value, so any check of the
        /// combined date is left to the control.
        /// </summary>
        [DispId(0x2c), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short PrintDay
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrintDay;
                }
                throw new InvalidActiveXStateException("PrintDay", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrintDay = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrintDay", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Enum-typed pass-through; an integer cast to the enum that matches no named member still
        /// reaches the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x2d)]
        public virtual PrinterCollationConstants PrinterCollation
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrinterCollation;
                }
                throw new InvalidActiveXStateException("PrinterCollation", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrinterCollation = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrinterCollation", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A separate property from CopiesToPrinter at 0x10; the wrapper forwards each one
        /// independently and never copies a value from one to the other.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x2e)]
        public virtual short PrinterCopies
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrinterCopies;
                }
                throw new InvalidActiveXStateException("PrinterCopies", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrinterCopies = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrinterCopies", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Driver, name and port are three independent strings here; the wrapper does not check
        /// that they describe the same printer, and each setter changes only its own value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x2f)]
        public virtual string PrinterDriver
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrinterDriver;
                }
                throw new InvalidActiveXStateException("PrinterDriver", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrinterDriver = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrinterDriver", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Forwarded unchanged; reading it returns the control's current setting, not a value
        /// cached by the wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x30)]
        public virtual string PrinterName
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrinterName;
                }
                throw new InvalidActiveXStateException("PrinterName", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrinterName = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrinterName", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Like PrinterDriver and PrinterName, a bare string pass-through.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x31)]
        public virtual string PrinterPort
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrinterPort;
                }
                throw new InvalidActiveXStateException("PrinterPort", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrinterPort = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrinterPort", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// DispId(50) is decimal for 0x32's predecessor, 0x32 being 50 as well, so it slots in
        /// directly before PrinterStopPage's 0x33. The wrapper forwards start and stop separately
        /// and does not compare them; a start of 5 with a stop of 2 is passed on as given.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(50)]
        public virtual short PrinterStartPage
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrinterStartPage;
                }
                throw new InvalidActiveXStateException("PrinterStartPage", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrinterStartPage = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrinterStartPage", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Independent of PrinterStartPage on the managed side; the order in which the two are set
        /// makes no difference to the wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x33)]
        public virtual short PrinterStopPage
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrinterStopPage;
                }
                throw new InvalidActiveXStateException("PrinterStopPage", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrinterStopPage = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrinterStopPage", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// The quote and separator strings are forwarded as given, whatever their length; the
        /// wrapper does not limit them to one character.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x34)]
        public virtual string PrintFileCharSepQuote
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrintFileCharSepQuote;
                }
                throw new InvalidActiveXStateException("PrintFileCharSepQuote", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrintFileCharSepQuote = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrintFileCharSepQuote", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Forwarded independently of the quote string; if both hold the same text, the wrapper
        /// passes both on without complaint.
        /// </summary>
        [DispId(0x35), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string PrintFileCharSepSeparator
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrintFileCharSepSeparator;
                }
                throw new InvalidActiveXStateException("PrintFileCharSepSeparator", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrintFileCharSepSeparator = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrintFileCharSepSeparator", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Date and number formatting flags are separate bools; each setter changes only its own
        /// flag on the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x36)]
        public virtual bool PrintFileUseRptDateFmt
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrintFileUseRptDateFmt;
                }
                throw new InvalidActiveXStateException("PrintFileUseRptDateFmt", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrintFileUseRptDateFmt = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrintFileUseRptDateFmt", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Companion of PrintFileUseRptDateFmt; the two are never set together by this class.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x37)]
        public virtual bool PrintFileUseRptNumberFmt
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrintFileUseRptNumberFmt;
                }
                throw new InvalidActiveXStateException("PrintFileUseRptNumberFmt", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrintFileUseRptNumberFmt = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrintFileUseRptNumberFmt", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// See PrintDay: a short forwarded with no check that it lies between 1 and 12.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x38)]
        public virtual short PrintMonth
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrintMonth;
                }
                throw new InvalidActiveXStateException("PrintMonth", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrintMonth = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrintMonth", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A short, so years above 32767 cannot be expressed in this property, and the wrapper adds
        /// no further limits.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x39)]
        public virtual short PrintYear
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrintYear;
                }
                throw new InvalidActiveXStateException("PrintYear", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrintYear = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrintYear", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// DispId 0x3a equals 58; these three counts use int rather than short, so they span up to
        /// 2,147,483,647 on the managed side. They are settable here simply because the wrapper
        /// forwards both accessors for every property.
        /// </summary>
        [DispId(0x3a), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int RecordsPrinted
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.RecordsPrinted;
                }
                throw new InvalidActiveXStateException("RecordsPrinted", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.RecordsPrinted = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("RecordsPrinted", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// An int count forwarded in both directions; the wrapper never computes or resets it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x3b)]
        public virtual int RecordsRead
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.RecordsRead;
                }
                throw new InvalidActiveXStateException("RecordsRead", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.RecordsRead = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("RecordsRead", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// DispId(60) is decimal for 0x3c, between RecordsRead's 0x3b and ReportDisplayPage's 0x3d.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(60)]
        public virtual int RecordsSelected
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.RecordsSelected;
                }
                throw new InvalidActiveXStateException("RecordsSelected", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.RecordsSelected = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("RecordsSelected", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Page numbers here are shorts, unlike the int record counts above, so they cannot exceed
        /// 32767 on the managed side.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x3d)]
        public virtual short ReportDisplayPage
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.ReportDisplayPage;
                }
                throw new InvalidActiveXStateException("ReportDisplayPage", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.ReportDisplayPage = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("ReportDisplayPage", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Forwarded like ReportDisplayPage; the wrapper does not relate the display, latest and
        /// start page values to each other.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x3e)]
        public virtual short ReportLatestPage
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.ReportLatestPage;
                }
                throw new InvalidActiveXStateException("ReportLatestPage", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.ReportLatestPage = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("ReportLatestPage", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A short pass-through; the wrapper makes no comparison with PrinterStartPage either.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x3f)]
        public virtual short ReportStartPage
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.ReportStartPage;
                }
                throw new InvalidActiveXStateException("ReportStartPage", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.ReportStartPage = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("ReportStartPage", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// The query text is forwarded verbatim; the wrapper neither parses nor escapes it, so the
        /// string reaches the control exactly as supplied.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x40)]
        public virtual string SQLQuery
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.SQLQuery;
                }
                throw new InvalidActiveXStateException("SQLQuery", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.SQLQuery = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("SQLQuery", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Both readable and writable through the wrapper; writing replaces the control's value
        /// rather than any managed copy.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x41)]
        public virtual short Status
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.Status;
                }
                throw new InvalidActiveXStateException("Status", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.Status = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("Status", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A bool forwarded unchanged, with no link to WindowControlBox, WindowMaxButton or
        /// WindowMinButton on this side.
        /// </summary>
        [DispId(0x42), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool WindowControls
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowControls;
                }
                throw new InvalidActiveXStateException("WindowControls", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowControls = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowControls", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Enum-typed pass-through, independent of the WindowLeft, WindowTop, WindowWidth and
        /// WindowHeight properties here.
        /// </summary>
        [DispId(0x43), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual WindowStateConstants WindowState
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowState;
                }
                throw new InvalidActiveXStateException("WindowState", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowState = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowState", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Bindable(Yes) lets Windows Forms data binding target this property, Browsable(false)
        /// hides it from the property grid, and Hidden keeps it out of generated designer code.
        /// DispId 0x100 is 256, far above the other identifiers. The IRowCursor object is forwarded
        /// as a reference; the wrapper neither wraps nor releases it.
        /// </summary>
        [Bindable(BindableSupport.Yes), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false), DispId(0x100)]
        public virtual IRowCursor DataSource
        {
            get
            {
                if (this.ocx != null)
                {
                    // Returns the object the control hands back, so it may differ from the
                    // instance last assigned if the control substitutes its own.
                    return this.ocx.DataSource;
                }
                throw new InvalidActiveXStateException("DataSource", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.DataSource = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("DataSource", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// AxHost calls this override once it has created the COM object, and it is the only place
        /// ocx is assigned. GetOcx returns the raw object and the cast narrows it to CrystalCtrl.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // If the object does not implement CrystalCtrl the cast throws and the empty catch
                // below absorbs it, leaving ocx null; from then on every member throws
                // InvalidActiveXStateException rather than the cast's own exception, so that
                // failure is only visible through those later exceptions.
                this.ocx = (CrystalCtrl)this.GetOcx();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// AxHost calls this to start event delivery after attachment. It builds the multicaster
        /// first, then connects it through a connection point for the CrystalReportEvents interface
        /// on ocx; the multicaster has to exist before the cookie constructor runs because it is
        /// the sink being connected.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxCrystalReportEventMulticaster(this);
                // ConnectionPointCookie looks up the connection point matching the
                // CrystalReportEvents type and subscribes the sink to it. If ocx is null, or that
                // connection point cannot be found or joined, the constructor throws, the catch
                // absorbs it, cookie stays null and no events arrive, while property and method
                // calls can still work.
                this.cookie = new ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(CrystalReportEvents));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// AxHost calls this when event delivery should stop, such as when the control is torn
        /// down. It is the counterpart of CreateSink and ends the subscription made there.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                // If CreateSink never assigned cookie, this call throws on the null field and the
                // catch absorbs it, so disconnecting a control that never connected has no visible
                // effect.
                this.cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// First of the indexed getters: each takes a short index and returns the control's string
        /// at that position, forwarding the index untouched. The wrapper checks no bounds, so a
        /// negative or too-large index, for example -1, reaches the control, and any error it
        /// raises surfaces as an exception from this call.
        /// </summary>
        public virtual string get_DataFiles(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_DataFiles(index);
            }
            // ActiveXInvokeKind.MethodInvoke is used here, not PropertyGet, because the indexed
            // values are exposed as methods in this class rather than as C# properties.
            throw new InvalidActiveXStateException("get_DataFiles", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// Same shape as get_DataFiles; the index space of each get_ method is the control's own,
        /// and nothing here shares indices between, for example, formulas and sort fields.
        /// </summary>
        public virtual string get_Formulas(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_Formulas(index);
            }
            throw new InvalidActiveXStateException("get_Formulas", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// The four graph getters, data, options, text and type, each use their own index; reading
        /// one leaves the others unchanged.
        /// </summary>
        public virtual string get_GraphData(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_GraphData(index);
            }
            throw new InvalidActiveXStateException("get_GraphData", ActiveXInvokeKind.MethodInvoke);
        }

        public virtual string get_GraphOptions(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_GraphOptions(index);
            }
            throw new InvalidActiveXStateException("get_GraphOptions", ActiveXInvokeKind.MethodInvoke);
        }

        public virtual string get_GraphText(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_GraphText(index);
            }
            throw new InvalidActiveXStateException("get_GraphText", ActiveXInvokeKind.MethodInvoke);
        }

        public virtual string get_GraphType(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_GraphType(index);
            }
            throw new InvalidActiveXStateException("get_GraphType", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// Indexed like the others; the wrapper keeps no record of which indices have been set, so
        /// enumerating the stored values means calling this for each index the caller knows about.
        /// </summary>
        public virtual string get_GroupCondition(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_GroupCondition(index);
            }
            throw new InvalidActiveXStateException("get_GroupCondition", ActiveXInvokeKind.MethodInvoke);
        }

        public virtual string get_GroupSortFields(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_GroupSortFields(index);
            }
            throw new InvalidActiveXStateException("get_GroupSortFields", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// Returns the control's string for the given index. RetrieveLogonInfo, further down,
        /// returns a short from the control, but nothing in this class uses that result to bound
        /// the index passed here.
        /// </summary>
        public virtual string get_LogonInfo(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_LogonInfo(index);
            }
            throw new InvalidActiveXStateException("get_LogonInfo", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// The four Section getters, font, format, line height and minimum height, all return
        /// strings, including the height values, so any numeric parsing belongs to the caller.
        /// </summary>
        public virtual string get_SectionFont(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_SectionFont(index);
            }
            throw new InvalidActiveXStateException("get_SectionFont", ActiveXInvokeKind.MethodInvoke);
        }

        public virtual string get_SectionFormat(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_SectionFormat(index);
            }
            throw new InvalidActiveXStateException("get_SectionFormat", ActiveXInvokeKind.MethodInvoke);
        }

        public virtual string get_SectionLineHeight(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_SectionLineHeight(index);
            }
            throw new InvalidActiveXStateException("get_SectionLineHeight", ActiveXInvokeKind.MethodInvoke);
        }

        public virtual string get_SectionMinHeight(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_SectionMinHeight(index);
            }
            throw new InvalidActiveXStateException("get_SectionMinHeight", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// Separate from get_GroupSortFields; the two lists are read through different methods and
        /// indexed independently.
        /// </summary>
        public virtual string get_SortFields(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_SortFields(index);
            }
            throw new InvalidActiveXStateException("get_SortFields", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// Index positions follow the control; RetrieveStoredProcParams below returns a short, but
        /// the wrapper does not connect that value to this method.
        /// </summary>
        public virtual string get_StoredProcParam(short index)
        {
            if (this.ocx != null)
            {
                return this.ocx.get_StoredProcParam(index);
            }
            throw new InvalidActiveXStateException("get_StoredProcParam", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// First of the indexed setters, matching get_DataFiles: index and string go to the control
        /// unchanged. Calling it before attachment throws, and the value is not stored for later.
        /// </summary>
        public virtual void set_DataFiles(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_DataFiles(index, px);
            }
            else
            {
                // Uses the same exception type as the getters, with MethodInvoke as the access
                // kind, so callers can catch one exception type for every pre-attachment call.
                throw new InvalidActiveXStateException("set_DataFiles", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// Writes one formula string at the given index; the text is not parsed or checked here, so
        /// any syntax error shows up only when the control uses it.
        /// </summary>
        public virtual void set_Formulas(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_Formulas(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_Formulas", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// The graph setters, data, options, text and type, mirror their getters; each writes one
        /// index of one list and leaves the rest untouched.
        /// </summary>
        public virtual void set_GraphData(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_GraphData(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_GraphData", ActiveXInvokeKind.MethodInvoke);
            }
        }

        public virtual void set_GraphOptions(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_GraphOptions(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_GraphOptions", ActiveXInvokeKind.MethodInvoke);
            }
        }

        public virtual void set_GraphText(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_GraphText(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_GraphText", ActiveXInvokeKind.MethodInvoke);
            }
        }

        public virtual void set_GraphType(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_GraphType(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_GraphType", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// Forwarded as index plus string, like every set_ method; the wrapper does not check that
        /// the index already exists.
        /// </summary>
        public virtual void set_GroupCondition(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_GroupCondition(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_GroupCondition", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// Independent of set_SortFields; writing group sort fields does not change the plain sort
        /// field list from this side.
        /// </summary>
        public virtual void set_GroupSortFields(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_GroupSortFields(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_GroupSortFields", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// The logon string is passed through as plain text at the given index; no copy is kept in
        /// this class.
        /// </summary>
        public virtual void set_LogonInfo(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_LogonInfo(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_LogonInfo", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// The four Section setters take strings even for heights, so numbers must be formatted by
        /// the caller before the call.
        /// </summary>
        public virtual void set_SectionFont(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_SectionFont(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_SectionFont", ActiveXInvokeKind.MethodInvoke);
            }
        }

        public virtual void set_SectionFormat(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_SectionFormat(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_SectionFormat", ActiveXInvokeKind.MethodInvoke);
            }
        }

        public virtual void set_SectionLineHeight(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_SectionLineHeight(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_SectionLineHeight", ActiveXInvokeKind.MethodInvoke);
            }
        }

        public virtual void set_SectionMinHeight(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_SectionMinHeight(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_SectionMinHeight", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// Writes one sort field entry at the given index; entries at other indices are left as
        /// they are.
        /// </summary>
        public virtual void set_SortFields(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_SortFields(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_SortFields", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// Last indexed setter; as with the rest, an index outside the control's range is not
        /// caught by the wrapper.
        /// </summary>
        public virtual void set_StoredProcParam(short index, string px)
        {
            if (this.ocx != null)
            {
                this.ocx.set_StoredProcParam(index, px);
            }
            else
            {
                throw new InvalidActiveXStateException("set_StoredProcParam", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// DispIds 3 through 14 belong to this property and the window and formula properties after
        /// it, declared here after the indexed methods; their position in the class has no effect
        /// on the identifiers. The file name string is forwarded unchanged, with no path check.
        /// </summary>
        [DispId(3), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string ReportFileName
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.ReportFileName;
                }
                throw new InvalidActiveXStateException("ReportFileName", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.ReportFileName = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("ReportFileName", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// The four window geometry properties, left, top, width and height, are shorts; values
        /// outside -32768 to 32767 cannot be expressed, and the wrapper forwards each
        /// independently.
        /// </summary>
        [DispId(4), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short WindowLeft
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowLeft;
                }
                throw new InvalidActiveXStateException("WindowLeft", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowLeft = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowLeft", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Forwarded without relation to WindowLeft; setting top does not move or resize anything
        /// else through the wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(5)]
        public virtual short WindowTop
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowTop;
                }
                throw new InvalidActiveXStateException("WindowTop", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowTop = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowTop", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A zero or negative width is not rejected here and reaches the control as given.
        /// </summary>
        [DispId(6), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short WindowWidth
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowWidth;
                }
                throw new InvalidActiveXStateException("WindowWidth", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowWidth = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowWidth", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Like WindowWidth, forwarded with no lower bound applied on the managed side.
        /// </summary>
        [DispId(7), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short WindowHeight
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowHeight;
                }
                throw new InvalidActiveXStateException("WindowHeight", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowHeight = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowHeight", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// The title string passes through verbatim; null and empty are not substituted.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(8)]
        public virtual string WindowTitle
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowTitle;
                }
                throw new InvalidActiveXStateException("WindowTitle", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowTitle = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowTitle", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// The control box and the maximize and minimize buttons are three separate bools; the
        /// wrapper sets each alone and imposes no dependency between them.
        /// </summary>
        [DispId(9), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool WindowControlBox
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowControlBox;
                }
                throw new InvalidActiveXStateException("WindowControlBox", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowControlBox = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowControlBox", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(10)]
        public virtual bool WindowMaxButton
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowMaxButton;
                }
                throw new InvalidActiveXStateException("WindowMaxButton", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowMaxButton = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowMaxButton", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Last of the three window button flags; reading it returns the control's value, which is
        /// not cached here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(11)]
        public virtual bool WindowMinButton
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.WindowMinButton;
                }
                throw new InvalidActiveXStateException("WindowMinButton", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.WindowMinButton = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("WindowMinButton", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// The output file name is forwarded unchanged; the wrapper does not check that the path
        /// exists or can be written.
        /// </summary>
        [DispId(12), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string PrintFileName
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.PrintFileName;
                }
                throw new InvalidActiveXStateException("PrintFileName", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.PrintFileName = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("PrintFileName", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Shares its text with FetchSelectionFormula and ReplaceSelectionFormula below only
        /// through the control; this class holds no copy, so the three stay consistent only as far
        /// as the control keeps them so.
        /// </summary>
        [DispId(13), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string SelectionFormula
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.SelectionFormula;
                }
                throw new InvalidActiveXStateException("SelectionFormula", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.SelectionFormula = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("SelectionFormula", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// A separate formula from SelectionFormula; each property writes only its own text.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(14)]
        public virtual string GroupSelectionFormula
        {
            get
            {
                if (this.ocx != null)
                {
                    return this.ocx.GroupSelectionFormula;
                }
                throw new InvalidActiveXStateException("GroupSelectionFormula", ActiveXInvokeKind.PropertyGet);
            }
            set
            {
                if (this.ocx != null)
                {
                    this.ocx.GroupSelectionFormula = value;
                }
                else
                {
                    throw new InvalidActiveXStateException("GroupSelectionFormula", ActiveXInvokeKind.PropertySet);
                }
            }
        }

        /// <summary>
        /// Also reached through the delegate registered in the constructor, so the AxHost About
        /// command lands here. Before attachment it throws instead of doing nothing.
        /// </summary>
        public virtual void AboutBox()
        {
            if (this.ocx != null)
            {
                this.ocx.AboutBox();
            }
            else
            {
                throw new InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// Returns the formula string the control gives back, with no caching; compare
        /// SelectionFormula, which reads through the property instead of this method.
        /// </summary>
        public virtual string FetchSelectionFormula()
        {
            if (this.ocx != null)
            {
                return this.ocx.FetchSelectionFormula();
            }
            throw new InvalidActiveXStateException("FetchSelectionFormula", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// Passes the short identifier and the bool flag through unchanged; the wrapper keeps no
        /// list of logged-on servers, so valid identifiers come from the control, for instance from
        /// earlier LogOnServer results.
        /// </summary>
        public virtual void LogOffServer(short id, bool all)
        {
            if (this.ocx != null)
            {
                this.ocx.LogOffServer(id, all);
            }
            else
            {
                throw new InvalidActiveXStateException("LogOffServer", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// ocx?. yields a short? that is null only when ocx is null, and ?? then throws; when ocx
        /// is present the control's short is never null, so the throw happens in exactly the same
        /// case as the if-based members. All five strings are forwarded verbatim.
        /// </summary>
        public virtual short LogOnServer(string dll, string server, string database, string userid, string password) =>
            this.ocx?.LogOnServer(dll, server, database, userid, password)
            ?? throw new InvalidActiveXStateException("LogOnServer", ActiveXInvokeKind.MethodInvoke);

        /// <summary>
        /// Returns the control's short result unchanged; the wrapper does not turn a nonzero value
        /// into an exception, so callers must test it themselves, for example alongside
        /// LastErrorNumber.
        /// </summary>
        public virtual short PrintReport()
        {
            if (this.ocx != null)
            {
                return this.ocx.PrintReport();
            }
            throw new InvalidActiveXStateException("PrintReport", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// Hands the new formula text to the control; this class does not update any copy of its
        /// own, because it keeps none.
        /// </summary>
        public virtual void ReplaceSelectionFormula(string s)
        {
            if (this.ocx != null)
            {
                this.ocx.ReplaceSelectionFormula(s);
            }
            else
            {
                throw new InvalidActiveXStateException("ReplaceSelectionFormula", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// Returns the control's short unchanged; the wrapper does not use it to bound later
        /// get_DataFiles indices.
        /// </summary>
        public virtual short RetrieveDataFiles()
        {
            if (this.ocx != null)
            {
                return this.ocx.RetrieveDataFiles();
            }
            throw new InvalidActiveXStateException("RetrieveDataFiles", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// Like RetrieveDataFiles, the short result comes straight from the control with no
        /// interpretation.
        /// </summary>
        public virtual short RetrieveLogonInfo()
        {
            if (this.ocx != null)
            {
                return this.ocx.RetrieveLogonInfo();
            }
            throw new InvalidActiveXStateException("RetrieveLogonInfo", ActiveXInvokeKind.MethodInvoke);
        }

        /// <summary>
        /// Returns nothing; afterwards, reading SQLQuery goes back to the control for the current
        /// text.
        /// </summary>
        public virtual void RetrieveSQLQuery()
        {
            if (this.ocx != null)
            {
                this.ocx.RetrieveSQLQuery();
            }
            else
            {
                throw new InvalidActiveXStateException("RetrieveSQLQuery", ActiveXInvokeKind.MethodInvoke);
            }
        }

        /// <summary>
        /// Last forwarding method; the short result is returned as received and, as with the other
        /// Retrieve methods, the wrapper keeps no record of it.
        /// </summary>
        public virtual short RetrieveStoredProcParams()
        {
            if (this.ocx != null)
            {
                return this.ocx.RetrieveStoredProcParams();
            }
            throw new InvalidActiveXStateException("RetrieveStoredProcParams", ActiveXInvokeKind.MethodInvoke);
        }
    }
}
