/*
 * Wraps a ProcessStartInfo and the Process launched from it, so that one object can be configured,
 * saved to XML, restored, started and then queried. Configuration comes in through one of the
 * Setup overloads, through CopyProcessProperties, or through FromXmlNode. Each Setup begins with
 * Reset, which replaces the start info and drops any process reference. Start launches from the
 * stored start info, keeps the returned Process and hooks its Exited event, so the driver can
 * re-raise that event with itself as sender. The monitoring properties forward to that Process and
 * throw until Start has run, while SerializeIntoXmlNode and FromXmlNode use the same tag constants
 * to write and read the name, description and start settings.
 */
using System;

using System.Diagnostics;
using System.IO;
using System.Linq;

using System.Xml;

using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

using log4net;

using nint = System.IntPtr;
using nuint = System.UIntPtr;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Security;



namespace FenreTix.Classes.Diagnostics
{
    /// <summary>
    /// Holds at most one start configuration and one launched process at a time. The base class and
    /// interfaces tie it into XML save and load, into reset, and into the name and description
    /// members implemented near the end.
    /// </summary>
    public sealed class MITEBEX_ProcessDriver
        : MITEBEX_XmlSerializableDeserializable, MITEBEX_IResettable, MITEBEX_IHasName, MITEBEX_IHasDescription
    {
        // Static/Class private readonly fields
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_ProcessDriver));

        /// <summary>
        /// One message shared by every monitoring property guard. The guards differ only in the
        /// numeric code passed with it, so a caught exception can be traced to the exact member
        /// that raised it.
        /// </summary>
        const string noCurrentProcessCreatedExceptionMessage = "Cannot invoke this property without a valid running process !";

        /// <summary>
        /// Start configuration read by Start and by the XML save. Reset replaces it with a new
        /// instance, and Setup with ReplaceInnerReference makes it the caller's own object, so
        /// later edits by the caller change what Start launches.
        /// </summary>
        private ProcessStartInfo _pSInfo;
        /// <summary>
        /// Process returned by the last Start. It is null after construction and after every Reset,
        /// and that null state is what each guarded property checks.
        /// </summary>
        private Process _currentProcess;


        /// <summary>
        /// Re-raised by _currentProcess_Exited with the driver as sender. The underlying Process
        /// raises its own Exited only when EnableRaisingEvents is true, so callers set that
        /// property after Start.
        /// </summary>
        [Category("Behavior")]
        [MonitoringDescription("ProcessExited")]
        public event EventHandler Exited;

        private string _name;
        private string _description;

        /// <summary>
        /// The Reset call at the end creates the ProcessStartInfo that the Setup overloads and the
        /// XML methods write into, so no member reads a null _pSInfo after construction.
        /// </summary>
        public MITEBEX_ProcessDriver()
        {
            _name = String.Empty;
            _description = String.Empty;
            Reset();
        }



        /// <summary>
        /// Chooses how Setup takes a caller's ProcessStartInfo: either it keeps the same reference,
        /// or it copies every template property into the fresh instance Reset created.
        /// CopyAllPropertiesToInnerReference gets the implicit value 1.
        /// </summary>
        public enum SetupBehaviour : int { ReplaceInnerReference = 0, CopyAllPropertiesToInnerReference }

        /// <summary>
        /// Combines all seventeen flags, one bit each from 0x01 to 0x10000, so the value is 0x1FFFF
        /// (131071), and CopyProcessProperties copies every property it knows about.
        /// </summary>
        public static readonly ProcessCopyTemplate ProcessCopyTemplate_Full =
            ProcessCopyTemplate.Arguments | ProcessCopyTemplate.CreateNoWindow | ProcessCopyTemplate.Domain | ProcessCopyTemplate.ErrorDialog |
            ProcessCopyTemplate.FileName | ProcessCopyTemplate.LoadUserProfile | ProcessCopyTemplate.RedirectStandardError | ProcessCopyTemplate.RedirectStandardInput |
            ProcessCopyTemplate.RedirectStandardOutput | ProcessCopyTemplate.StandardErrorEncoding | ProcessCopyTemplate.StandardOutputEncoding | ProcessCopyTemplate.UserName |
            ProcessCopyTemplate.Password | ProcessCopyTemplate.UseShellExecute | ProcessCopyTemplate.Verb | ProcessCopyTemplate.WindowStyle | ProcessCopyTemplate.WorkingDirectory;
        /// <summary>
        /// Arguments 0x01, Domain 0x04 and FileName 0x10 combine to 0x15 (21). With this template
        /// only those three properties are copied, and the rest keep the values of a new
        /// ProcessStartInfo.
        /// </summary>
        public static readonly ProcessCopyTemplate ProcessCopyTemplate_Basic =
            ProcessCopyTemplate.Arguments | ProcessCopyTemplate.Domain | ProcessCopyTemplate.FileName;

        /// <summary>
        /// Each member is a single distinct bit, so members combine with the | operator and
        /// CopyProcessProperties tests them one at a time. A new member needs the next free bit
        /// (0x20000) and a matching branch in CopyProcessProperties before it has any effect.
        /// </summary>
        [Flags] public enum ProcessCopyTemplate : int
        {
            Arguments = 0x01, CreateNoWindow = 0x02, Domain = 0x04, ErrorDialog = 0x08, FileName = 0x10,
            LoadUserProfile = 0x20, RedirectStandardError = 0x40, RedirectStandardInput = 0x80, RedirectStandardOutput = 0x100,
            StandardErrorEncoding = 0x200, StandardOutputEncoding = 0x400, UserName = 0x800, Password = 0x1000, UseShellExecute = 0x2000,
            Verb = 0x4000, WindowStyle = 0x8000, WorkingDirectory = 0x10000,
        }

        /// <summary>
        /// Reset runs first, so even the early return on a null p leaves the driver cleared: empty
        /// name and description, a new start info and no process. When
        /// throwExceptionOnNullReference is true, the same null input throws instead, after that
        /// reset has already happened.
        /// </summary>
        public void Setup(string n, string d, ProcessStartInfo p, SetupBehaviour b, bool throwExceptionOnNullReference)
        {
            Reset();

            if (p == null)
            {
                if (throwExceptionOnNullReference)
                {
                    throw new MITEBEX_ArgumentNullException(827L, "p", "Cannot use a null ProcessStartInfo reference !. This exception was thrown because it was explicitly requested by the throwExceptionOnNullReference method argument");
                }

                return;
            }


            // The name and description are set only once p is known to be non-null, so a null p
            // leaves both empty.
            Name = n;
            SetDescription(d);
            // The switch has no default branch, so a SetupBehaviour value other than the two named
            // ones leaves the empty start info from Reset in place.
            switch (b)
            {
                case SetupBehaviour.ReplaceInnerReference:
                    // Shares the caller's object instead of copying it, so anything the caller
                    // changes on p afterwards is what Start will launch.
                    _pSInfo = p;
                    break;
                case SetupBehaviour.CopyAllPropertiesToInnerReference:
                    // Copies into the instance Reset just created, so later edits to p do not
                    // reach the driver.
                    CopyProcessProperties(p, ProcessCopyTemplate_Full);
                    break;

            }
        }

        /// <summary>
        /// Like the other string overloads, this one resets first and then rejects a null or empty
        /// file name, so a failed call still leaves the driver cleared. All start settings other
        /// than the file name stay at the defaults of a new ProcessStartInfo.
        /// </summary>
        public void Setup(string n, string d, string fN)
        {
            Reset();

            if (String.IsNullOrEmpty(fN))
            {
                throw new MITEBEX_ArgumentException(828L, "Can't use an empty file name !", "fN");
            }

            Name = n;
            SetDescription(d);
            _pSInfo.FileName = fN;
        }
        /// <summary>
        /// Works like the file-name overload, and also passes args through SafeCastToString before
        /// storing them as the arguments.
        /// </summary>
        public void Setup(string n, string d, string fN, string args)
        {
            Reset();

            if (String.IsNullOrEmpty(fN))
            {
                throw new MITEBEX_ArgumentException(829L, "Can't use an empty file name !", "fN");
            }

            Name = n;
            SetDescription(d);
            _pSInfo.FileName = fN;
            _pSInfo.Arguments = MITEBEX_Utils.SafeCastToString(args);
        }
        /// <summary>
        /// Also sets UseShellExecute from use. The other overloads leave that setting at its
        /// ProcessStartInfo default.
        /// </summary>
        public void Setup(string n, string d, string fN, string args, bool use)
        {
            Reset();

            if (String.IsNullOrEmpty(fN))
            {
                throw new MITEBEX_ArgumentException(830L, "Can't use an empty file name !", "fN");
            }

            Name = n;
            SetDescription(d);
            _pSInfo.FileName = fN;
            _pSInfo.Arguments = MITEBEX_Utils.SafeCastToString(args);
            _pSInfo.UseShellExecute = use;
        }



        /// <summary>
        /// Every monitoring property from here on follows one pattern. It throws a
        /// MITEBEX_Exception with its own code when Start has not yet stored a process, and
        /// otherwise forwards to the member of the same name on Process. Exceptions thrown by
        /// Process itself, such as those for a process that has or has not exited, pass through
        /// unchanged.
        /// </summary>
        [MonitoringDescription("ProcessBasePriority")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int BasePriority
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(831L, noCurrentProcessCreatedExceptionMessage);
                }

                return _currentProcess.BasePriority;
            }
        }

        /// <summary>
        /// Must be set to true for the underlying Process to raise Exited, which the driver then
        /// re-raises. Both the getter and the setter require a started process, so this can only be
        /// set after Start.
        /// </summary>
        [DefaultValue(false)]
        [Browsable(false)]
        [MonitoringDescription("ProcessEnableRaisingEvents")]
        public bool EnableRaisingEvents
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(832L, noCurrentProcessCreatedExceptionMessage);
                }

                return _currentProcess.EnableRaisingEvents;
            }
            set
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(833L, noCurrentProcessCreatedExceptionMessage);
                }

                _currentProcess.EnableRaisingEvents = value;
            }
        }

        /// <summary>
        /// The null guard only ensures that Start ran. Process itself throws when ExitCode is read
        /// before the process has exited, so callers wait for exit or check HasExited first.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [MonitoringDescription("ProcessExitCode")]
        public int ExitCode
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(834L, noCurrentProcessCreatedExceptionMessage);
                }

                return _currentProcess.ExitCode;
            }
        }

        /// <summary>
        /// Like ExitCode, this has a value only after the process has ended, and Process throws
        /// otherwise.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [MonitoringDescription("ProcessExitTime")]
        public DateTime ExitTime
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(835L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.ExitTime;
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessHandle")]
        public nint Handle
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(836L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.Handle;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessHandleCount")]
        public int HandleCount
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(837L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.HandleCount;
            }
        }

        /// <summary>
        /// Lets callers poll for completion instead of relying on the Exited event, which needs
        /// EnableRaisingEvents.
        /// </summary>
        [MonitoringDescription("ProcessTerminated")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool HasExited
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(838L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.HasExited;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessId")]
        public int Id
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(839L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.Id;
            }
        }

        [MonitoringDescription("ProcessMachineName")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public string MachineName
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(840L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.MachineName;
            }
        }

        [Browsable(false)]
        [MonitoringDescription("ProcessMainModule")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ProcessModule MainModule
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(841L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.MainModule;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessMainWindowHandle")]
        public nint MainWindowHandle
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(842L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.MainWindowHandle;
            }
        }

        [MonitoringDescription("ProcessMainWindowTitle")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string MainWindowTitle
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(843L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.MainWindowTitle;
            }
        }

        /// <summary>
        /// The setter writes straight through to the running process. Both accessors use the same
        /// guard, each with its own code.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessMaxWorkingSet")]
        public nint MaxWorkingSet
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(844L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.MaxWorkingSet;
            }
            set
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(845L, noCurrentProcessCreatedExceptionMessage);
                }
                _currentProcess.MaxWorkingSet = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessMinWorkingSet")]
        public nint MinWorkingSet
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(846L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.MinWorkingSet;
            }
            set
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(847L, noCurrentProcessCreatedExceptionMessage);
                }
                _currentProcess.MinWorkingSet = value;
            }
        }

        [Browsable(false)]
        [MonitoringDescription("ProcessModules")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ProcessModuleCollection Modules
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(848L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.Modules;
            }
        }

        /// <summary>
        /// Int-valued form of a memory counter, paired further down with
        /// NonpagedSystemMemorySize64. Both pass through the same kind of guard to the Process
        /// member of the same name.
        /// </summary>
        [Obsolete("This property has been deprecated.  Please use System.Diagnostics.Process.NonpagedSystemMemorySize64 instead.  http://go.microsoft.com/fwlink/?linkid=14202")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessNonpagedSystemMemorySize")]
        public int NonpagedSystemMemorySize
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(849L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.NonpagedSystemMemorySize;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComVisible(false)]
        [MonitoringDescription("ProcessNonpagedSystemMemorySize")]
        public long NonpagedSystemMemorySize64
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(850L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.NonpagedSystemMemorySize64;
            }
        }

        [MonitoringDescription("ProcessPagedMemorySize")]
        [Obsolete("This property has been deprecated.  Please use System.Diagnostics.Process.PagedMemorySize64 instead.  http://go.microsoft.com/fwlink/?linkid=14202")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int PagedMemorySize
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(851L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PagedMemorySize;
            }
        }

        [ComVisible(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPagedMemorySize")]
        public long PagedMemorySize64
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(852L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PagedMemorySize64;
            }
        }

        [Obsolete("This property has been deprecated.  Please use System.Diagnostics.Process.PagedSystemMemorySize64 instead.  http://go.microsoft.com/fwlink/?linkid=14202")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPagedSystemMemorySize")]
        public int PagedSystemMemorySize
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(853L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PagedSystemMemorySize;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComVisible(false)]
        [MonitoringDescription("ProcessPagedSystemMemorySize")]
        public long PagedSystemMemorySize64
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(854L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PagedSystemMemorySize64;
            }
        }

        [Obsolete("This property has been deprecated.  Please use System.Diagnostics.Process.PeakPagedMemorySize64 instead.  http://go.microsoft.com/fwlink/?linkid=14202")]
        [MonitoringDescription("ProcessPeakPagedMemorySize")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int PeakPagedMemorySize
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(855L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PeakPagedMemorySize;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPeakPagedMemorySize")]
        [ComVisible(false)]
        public long PeakPagedMemorySize64
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(856L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PeakPagedMemorySize64;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPeakVirtualMemorySize")]
        [Obsolete("This property has been deprecated.  Please use System.Diagnostics.Process.PeakVirtualMemorySize64 instead.  http://go.microsoft.com/fwlink/?linkid=14202")]
        public int PeakVirtualMemorySize
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(857L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PeakVirtualMemorySize;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPeakVirtualMemorySize")]
        [ComVisible(false)]
        public long PeakVirtualMemorySize64
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(858L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PeakVirtualMemorySize64;
            }
        }

        [Obsolete("This property has been deprecated.  Please use System.Diagnostics.Process.PeakWorkingSet64 instead.  http://go.microsoft.com/fwlink/?linkid=14202")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPeakWorkingSet")]
        public int PeakWorkingSet
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(859L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PeakWorkingSet;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPeakWorkingSet")]
        [ComVisible(false)]
        public long PeakWorkingSet64
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(860L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PeakWorkingSet64;
            }
        }

        /// <summary>
        /// The setter changes the live process directly, and nothing stored in the start info or
        /// the XML affects this value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPriorityBoostEnabled")]
        public bool PriorityBoostEnabled
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(861L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PriorityBoostEnabled;
            }
            set
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(862L, noCurrentProcessCreatedExceptionMessage);
                }
                _currentProcess.PriorityBoostEnabled = value;
            }
        }

        /// <summary>
        /// The setter applies the new priority class to the running process at once. Like the other
        /// live settings, it is not saved by SerializeIntoXmlNode.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPriorityClass")]
        public ProcessPriorityClass PriorityClass
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(863L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PriorityClass;
            }
            set
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(864L, noCurrentProcessCreatedExceptionMessage);
                }
                _currentProcess.PriorityClass = value;
            }
        }

        [Obsolete("This property has been deprecated.  Please use System.Diagnostics.Process.PrivateMemorySize64 instead.  http://go.microsoft.com/fwlink/?linkid=14202")]
        [MonitoringDescription("ProcessPrivateMemorySize")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int PrivateMemorySize
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(865L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PrivateMemorySize;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComVisible(false)]
        [MonitoringDescription("ProcessPrivateMemorySize")]
        public long PrivateMemorySize64
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(866L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PrivateMemorySize64;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessPrivilegedProcessorTime")]
        public TimeSpan PrivilegedProcessorTime
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(867L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.PrivilegedProcessorTime;
            }
        }

        [MonitoringDescription("ProcessProcessName")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string ProcessName
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(868L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.ProcessName;
            }
        }

        /// <summary>
        /// The setter writes the affinity bitmask straight to the running process. For example, a
        /// value of 3 (binary 11) allows only the first two processors.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessProcessorAffinity")]
        public nint ProcessorAffinity
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(869L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.ProcessorAffinity;
            }
            set
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(870L, noCurrentProcessCreatedExceptionMessage);
                }
                _currentProcess.ProcessorAffinity = value;
            }
        }

        /// <summary>
        /// Forwards the question of whether the process's user interface is responding to
        /// Process.Responding.
        /// </summary>
        [MonitoringDescription("ProcessResponding")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool Responding
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(871L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.Responding;
            }
        }

        [MonitoringDescription("ProcessSessionId")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int SessionId
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(872L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.SessionId;
            }
        }

        /// <summary>
        /// Process exposes this reader only when RedirectStandardError was true in the start info
        /// when Start ran. That flag has to be set through Setup with a ProcessStartInfo, or
        /// through the XML, before starting.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessStandardError")]
        [Browsable(false)]
        public StreamReader StandardError
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(873L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.StandardError;
            }
        }

        /// <summary>
        /// Usable only when RedirectStandardInput was true at Start. Writes to it go to the child
        /// process's standard input.
        /// </summary>
        [MonitoringDescription("ProcessStandardInput")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public StreamWriter StandardInput
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(874L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.StandardInput;
            }
        }

        /// <summary>
        /// Usable only when RedirectStandardOutput was true at Start. Process throws otherwise,
        /// even though the guard here passes.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessStandardOutput")]
        public StreamReader StandardOutput
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(875L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.StandardOutput;
            }
        }

        [MonitoringDescription("ProcessStartTime")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public DateTime StartTime
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(876L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.StartTime;
            }
        }

        /// <summary>
        /// When this is set, Process delivers its Exited call through this object. Because the
        /// driver's own Exited is invoked from inside that handler, it is raised on the same
        /// thread.
        /// </summary>
        [DefaultValue("")]
        [Browsable(false)]
        [MonitoringDescription("ProcessSynchronizingObject")]
        public ISynchronizeInvoke SynchronizingObject
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(877L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.SynchronizingObject;
            }
            set
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(878L, noCurrentProcessCreatedExceptionMessage);
                }
                _currentProcess.SynchronizingObject = value;
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessThreads")]
        public ProcessThreadCollection Threads
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(879L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.Threads;
            }
        }

        /// <summary>
        /// The sum of user and privileged processor time. For example, 2 s of UserProcessorTime and
        /// 1 s of PrivilegedProcessorTime give 3 s here.
        /// </summary>
        [MonitoringDescription("ProcessTotalProcessorTime")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public TimeSpan TotalProcessorTime
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(880L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.TotalProcessorTime;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessUserProcessorTime")]
        public TimeSpan UserProcessorTime
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(881L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.UserProcessorTime;
            }
        }

        [Obsolete("This property has been deprecated.  Please use System.Diagnostics.Process.VirtualMemorySize64 instead.  http://go.microsoft.com/fwlink/?linkid=14202")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [MonitoringDescription("ProcessVirtualMemorySize")]
        public int VirtualMemorySize
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(882L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.VirtualMemorySize;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComVisible(false)]
        [MonitoringDescription("ProcessVirtualMemorySize")]
        public long VirtualMemorySize64
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(883L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.VirtualMemorySize64;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Obsolete("This property has been deprecated.  Please use System.Diagnostics.Process.WorkingSet64 instead.  http://go.microsoft.com/fwlink/?linkid=14202")]
        [MonitoringDescription("ProcessWorkingSet")]
        public int WorkingSet
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(884L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.WorkingSet;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComVisible(false)]
        [MonitoringDescription("ProcessWorkingSet")]
        public long WorkingSet64
        {
            get
            {
                if (_currentProcess == null)
                {
                    throw new MITEBEX_Exception(885L, noCurrentProcessCreatedExceptionMessage);
                }
                return _currentProcess.WorkingSet64;
            }
        }



        /// <summary>
        /// Launches from the current _pSInfo, so whichever Setup, copy or XML load ran last decides
        /// what is started. Calling Start again replaces _currentProcess with the new process and
        /// leaves the earlier process running.
        /// </summary>
        public Process Start()
        {
            try
            {
                _currentProcess = Process.Start(_pSInfo);
                // Hooks the forwarding handler for each process started. The event fires only if
                // EnableRaisingEvents is later set to true.
                _currentProcess.Exited += _currentProcess_Exited;
                return _currentProcess;
            }
            catch (Exception exc)
            {
                // Any failure, including one from Process.Start, is logged and rethrown as a plain
                // Exception with the original as InnerException. Callers that catch specific
                // exception types must look at InnerException.
                var newExc = new Exception("An error occourred while launching the process with the current parameters. Look at the inner exception for more details", exc);
                _log.Error("Start", newExc);
                throw newExc;
            }
        }

        /// <summary>
        /// Forwards to Process.CloseMainWindow, whose result reports whether the close message was
        /// sent. Without a prior Start, the null _currentProcess raises an exception that is
        /// wrapped and logged like any other.
        /// </summary>
        public bool CloseMainWindow()
        {
            try
            {
                return _currentProcess.CloseMainWindow();
            }
            catch (Exception exc)
            {
                var newExc = new Exception("An error occourred while closing the main window. Look at the inner exception for more details", exc);
                _log.Error("CloseMainWindow", newExc);
                throw newExc;
            }
        }

        /// <summary>
        /// Uses the same wrap, log and rethrow pattern as Start and CloseMainWindow, so a call
        /// before Start surfaces as a wrapped exception.
        /// </summary>
        public void Kill()
        {
            try
            {
                _currentProcess.Kill();
            }
            catch (Exception exc)
            {
                var newExc = new Exception("An error occourred while killing the process. Look at the inner exception for more details", exc);
                _log.Error("Kill", newExc);
                throw newExc;
            }
        }


        /// <summary>
        /// Private read-only views of the two fields. Unlike the public monitoring properties, they
        /// return null instead of throwing when nothing has been set or started.
        /// </summary>
        ProcessStartInfo PSInfo { get { return _pSInfo; } }
        Process CurrenProcess { get { return _currentProcess; } }



        /// <summary>
        /// Subscribed in Start. It copies the delegate into temp before the null check, so an
        /// unsubscribe on another thread between the check and the call cannot leave a null
        /// delegate to invoke. It then raises the driver's event with this as sender and the
        /// original EventArgs.
        /// </summary>
        void _currentProcess_Exited(object sender, EventArgs e)
        {
            var temp = Exited;
            if (temp != null)
            {
                temp(this, e);
            }
        }



        /// <summary>
        /// Copies from p into _pSInfo one property for each flag set in template, and properties
        /// whose flag is absent keep their current values. For example, ProcessCopyTemplate_Basic
        /// (0x15) copies only Arguments, Domain and FileName. It throws on a null p, but Setup
        /// never reaches it with null because Setup returns or throws earlier.
        /// </summary>
        void CopyProcessProperties(ProcessStartInfo p, ProcessCopyTemplate template)
        {
            if (p == null)
            {
                throw new MITEBEX_ArgumentNullException(886L, "p", "Cannot copy properties from a null ProcessStartInfo reference !");
            }

            // The branches are independent, so their order does not matter. Each one asks
            // MITEBEX_EnumFlagsSetHelper.IsAInB whether its single-bit flag is part of template.
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.Arguments, template))
            {
                _pSInfo.Arguments = p.Arguments;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.CreateNoWindow, template))
            {
                _pSInfo.CreateNoWindow = p.CreateNoWindow;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.Domain, template))
            {
                _pSInfo.Domain = p.Domain;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.ErrorDialog, template))
            {
                _pSInfo.ErrorDialog = p.ErrorDialog;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.FileName, template))
            {
                _pSInfo.FileName = p.FileName;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.LoadUserProfile, template))
            {
                _pSInfo.LoadUserProfile = p.LoadUserProfile;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.RedirectStandardError, template))
            {
                _pSInfo.RedirectStandardError = p.RedirectStandardError;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.RedirectStandardInput, template))
            {
                _pSInfo.RedirectStandardInput = p.RedirectStandardInput;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.RedirectStandardOutput, template))
            {
                _pSInfo.RedirectStandardOutput = p.RedirectStandardOutput;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.StandardErrorEncoding, template))
            {
                _pSInfo.StandardErrorEncoding = p.StandardErrorEncoding;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.StandardOutputEncoding, template))
            {
                _pSInfo.StandardOutputEncoding = p.StandardOutputEncoding;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.UserName, template))
            {
                _pSInfo.UserName = p.UserName;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.Password, template))
            {
                // Assigns the SecureString reference itself, so after the copy the driver and p
                // share one password object.
                _pSInfo.Password = p.Password;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.UseShellExecute, template))
            {
                _pSInfo.UseShellExecute = p.UseShellExecute;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.Verb, template))
            {
                _pSInfo.Verb = p.Verb;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.WindowStyle, template))
            {
                _pSInfo.WindowStyle = p.WindowStyle;
            }
            if (MITEBEX_EnumFlagsSetHelper.IsAInB(ProcessCopyTemplate.WorkingDirectory, template))
            {
                _pSInfo.WorkingDirectory = p.WorkingDirectory;
            }
        }



        #region Xml functions and properties

        /// <summary>
        /// Element names shared by SerializeIntoXmlNode and FromXmlNode. Changing one changes both
        /// the written name and the name read back, so XML written under the old name is no longer
        /// matched on load.
        /// </summary>
        const string nameTagName = "name";
        const string descriptionTagName = "description";
        const string argumentsTagName = "arguments";
        const string createNoWindowTagName = "createNoWindow";
        const string domainTagName = "domain";
        const string errorDialogTagName = "errorDialog";
        const string fileNameTagName = "fileName";
        const string loadUserProfileTagName = "loadUserProfile";
        const string redirectStandardErrorTagName = "redirectStandardError";
        const string redirectStandardInputTagName = "redirectStandardInput";
        const string redirectStandardOutputTagName = "redirectStandardOutput";
        const string standardErrorEncodingTagName = "standardErrorEncoding";
        const string standardOutputEncodingTagName = "standardOutputEncoding";
        const string userNameTagName = "userName";
        const string passwordTagName = "password";
        const string useShellExecuteTagName = "useShellExecute";
        const string verbTagName = "verb";
        const string windowStyleTagName = "windowStyle";
        const string workingDirectoryTagName = "workingDirectory";

        /// <summary>
        /// Writes the base class content first, then the name, the description and one element for
        /// each of the seventeen start settings that CopyProcessProperties also handles. The
        /// running process is not saved. String values go through the _String overload and all
        /// other values through the general one.
        /// </summary>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _name, nameTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _description, descriptionTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _pSInfo.Arguments, argumentsTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.CreateNoWindow, createNoWindowTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _pSInfo.Domain, domainTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.ErrorDialog, errorDialogTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _pSInfo.FileName, fileNameTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.LoadUserProfile, loadUserProfileTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.RedirectStandardError, redirectStandardErrorTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.RedirectStandardInput, redirectStandardInputTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.RedirectStandardOutput, redirectStandardOutputTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.StandardErrorEncoding, standardErrorEncodingTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.StandardOutputEncoding, standardOutputEncodingTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _pSInfo.UserName, userNameTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.Password, passwordTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.UseShellExecute, useShellExecuteTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _pSInfo.Verb, verbTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _pSInfo.WindowStyle, windowStyleTagName, MITEBEX_TypeSerializationMode.Local);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _pSInfo.WorkingDirectory, workingDirectoryTagName, MITEBEX_TypeSerializationMode.Local);
        }

        /// <summary>
        /// A null node resets the driver before throwing. For each tag, the current value is passed
        /// in together with the tag name and the result replaces the field. Because this method
        /// does not reset first, a load applies on top of whatever configuration the driver already
        /// holds.
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null)
            {
                Reset();
                throw new MITEBEX_ArgumentNullException(887L, "nodo", "Unable to deserialize because the given xml node is null");
            }

            // Name and description are assigned to the fields directly, not through Name and
            // SetDescription, so these values do not pass through SafeCastToString.
            _name = SerializationProcessor.FromParentXmlNode(nodo, _name, nameTagName);
            _description = SerializationProcessor.FromParentXmlNode(nodo, _description, descriptionTagName);

            // Reads the start settings element by element, by tag name, in the same order
            // SerializeIntoXmlNode wrote them.
            _pSInfo.Arguments = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.Arguments, argumentsTagName);
            _pSInfo.CreateNoWindow = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.CreateNoWindow, createNoWindowTagName);
            _pSInfo.Domain = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.Domain, domainTagName);
            _pSInfo.ErrorDialog = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.ErrorDialog, errorDialogTagName);
            _pSInfo.FileName = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.FileName, fileNameTagName);
            _pSInfo.LoadUserProfile = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.LoadUserProfile, loadUserProfileTagName);
            _pSInfo.RedirectStandardError = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.RedirectStandardError, redirectStandardErrorTagName);
            _pSInfo.RedirectStandardInput = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.RedirectStandardInput, redirectStandardInputTagName);
            _pSInfo.RedirectStandardOutput = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.RedirectStandardOutput, redirectStandardOutputTagName);
            _pSInfo.StandardErrorEncoding = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.StandardErrorEncoding, standardErrorEncodingTagName);
            _pSInfo.StandardOutputEncoding = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.StandardOutputEncoding, standardOutputEncodingTagName);
            _pSInfo.UserName = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.UserName, userNameTagName);
            _pSInfo.Password = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.Password, passwordTagName);
            _pSInfo.UseShellExecute = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.UseShellExecute, useShellExecuteTagName);
            _pSInfo.Verb = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.Verb, verbTagName);
            _pSInfo.WindowStyle = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.WindowStyle, windowStyleTagName);
            _pSInfo.WorkingDirectory = SerializationProcessor.FromParentXmlNode(nodo, _pSInfo.WorkingDirectory, workingDirectoryTagName);
        }

        #endregion



        #region MITEBEX_IResettable implementation
        /// <summary>
        /// Restores the state of a newly constructed driver: empty name and description, a new
        /// ProcessStartInfo and no process. It only drops the process reference. A running process
        /// is not stopped or disposed, and its Exited subscription to this driver remains in place.
        /// </summary>
        public void Reset()
        {
            try
            {
                _name = String.Empty;
                _description = String.Empty;
                _pSInfo = new ProcessStartInfo();
                _currentProcess = null;
            }
            catch (Exception exc)
            {
                // Any exception raised during the reset is wrapped in MITEBEX_ResetException, with
                // the original kept as the inner exception.
                throw new MITEBEX_ResetException(1152L, "Error while resetting the process driver", exc);
            }
        }
        #endregion



        #region MITEBEX_IHasDescription implementation
        /// <summary>
        /// Shown in a property grid under General. The getter and setter go through GetDescription
        /// and SetDescription, so this property and the Setup overloads store descriptions the same
        /// way.
        /// </summary>
        [Browsable(true)]
        [Category("General")]
        [ParenthesizePropertyName(true)]
        [DisplayName("Description")]
        [Description("The verbose description of the process driver")]
        public string Description { get { return GetDescription(); } set { SetDescription(value); } }
        public string GetDescription() { return _description; }
        /// <summary>
        /// Passes the value through SafeCastToString before storing it. The Setup overloads call
        /// this method instead of assigning _description directly.
        /// </summary>
        public void SetDescription(string n) { _description = MITEBEX_Utils.SafeCastToString(n); }
        #endregion



        #region MITEBEX_IHasName implementation
        /// <summary>
        /// Property-grid entry for the name. Its setter passes the value through SafeCastToString,
        /// like SetDescription does, while Reset and FromXmlNode write _name directly.
        /// </summary>
        [Browsable(true)]
        [Category("General")]
        [ParenthesizePropertyName(true)]
        [DisplayName("Name")]
        [Description("The friendly name associated to the process driver")]
        public string Name { get { return _name; } set { _name = MITEBEX_Utils.SafeCastToString(value); } }
        #endregion
    }
}
