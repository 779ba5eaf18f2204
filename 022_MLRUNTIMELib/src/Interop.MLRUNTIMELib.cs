/*
 * Declares the managed COM interop surface for a language-support component: a dual interface and
 * a creatable class with SetLanguage, plus an IDispatch event interface whose LanguageChanged
 * callback is exposed as a .NET event. Subscribing goes through the event provider. It finds the
 * container's connection point on first use, advises one sink helper per handler and keeps the
 * returned cookies. Each sink forwards COM callbacks to its delegate. Unsubscribing unadvises the
 * matching sink, and once the last one is gone the provider releases the connection point, so a
 * later subscription starts over.
 */
namespace MLRUNTIMELib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    [ComImport()]
    [GuidAttribute("20D36C7F-F93E-11D4-BE31-0020182C1E5C")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IMLSupport {
        /// <summary>
        /// DispId 3 is the dispatch identifier that late-bound callers use, and the class member
        /// repeats the same ID.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(3)]
        void SetLanguage(
                        [In()]
                        int LanguageID, 
                        [In()]
                        [MarshalAs(UnmanagedType.BStr)]
                        string Language);
    }
    
    /// <summary>
    /// The extern members have no managed body; the runtime routes their calls to the underlying
    /// COM object. ComSourceInterfaces names IMLSupportEvent as the outgoing interface, which is
    /// what backs the LanguageChanged event.
    /// </summary>
    [ComImport()]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FCanCreate)]
    [GuidAttribute("20D36C80-F93E-11D4-BE31-0020182C1E5C")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [ComSourceInterfaces("MLRUNTIMELib.IMLSupportEvent\0\0")]
    public class MLSupportClass : IMLSupport, MLSupport, IMLSupportEvent_Event {
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispIdAttribute(3)]
        public virtual extern void SetLanguage(
                        [In()]
                        int LanguageID, 
                        [In()]
                        [MarshalAs(UnmanagedType.BStr)]
                        string Language);
        
        public virtual extern event IMLSupportEvent_LanguageChangedEventHandler LanguageChanged;
    }
    
    [ComImport()]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [GuidAttribute("761202A0-F93F-11D4-BE31-0020182C1E5C")]
    public interface IMLSupportEvent {
        /// <summary>
        /// PreserveSig keeps the signature as declared, so no HRESULT-to-exception conversion is
        /// applied to this callback.
        /// </summary>
        [MethodImplAttribute((MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall))]
        [DispIdAttribute(1)]
        void LanguageChanged(
                        [In()]
                        int LanguageID, 
                        [In()]
                        [MarshalAs(UnmanagedType.BStr)]
                        string Language);
    }
    
    /// <summary>
    /// Its parameters mirror IMLSupportEvent.LanguageChanged, so a sink can pass its arguments
    /// straight through.
    /// </summary>
    [ComVisible(false)]
    public delegate void IMLSupportEvent_LanguageChangedEventHandler(
                [In()]
                int LanguageID, 
                [In()]
                [MarshalAs(UnmanagedType.BStr)]
                string Language);
    
    /// <summary>
    /// The provider hands this object to the connection point as the COM sink, and it receives the
    /// LanguageChanged callbacks.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    public sealed class IMLSupportEvent_SinkHelper : IMLSupportEvent {
        
        /// <summary>
        /// Holds the cookie returned by Advise; remove_LanguageChanged needs it to call Unadvise.
        /// </summary>
        public int m_dwCookie;
        
        public IMLSupportEvent_LanguageChangedEventHandler m_LanguageChangedDelegate;
        
        internal IMLSupportEvent_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_LanguageChangedDelegate = null;
        }
        
        /// <summary>
        /// The null check matters because add_LanguageChanged advises the sink before assigning its
        /// delegate, so a callback arriving in that gap is dropped.
        /// </summary>
        public void LanguageChanged(int LanguageID, string Language) {
            if ((this.m_LanguageChangedDelegate != null)) {
                this.m_LanguageChangedDelegate(LanguageID, Language);
            }
        }
    }
    
    internal sealed partial class IMLSupportEvent_EventProvider : IMLSupportEvent_Event, System.IDisposable {
        
        /// <summary>
        /// Stays null until Init runs and is set back to null when the last handler is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        public IMLSupportEvent_EventProvider(object container) {
            // Throws InvalidCastException if the container does not implement
            // IConnectionPointContainer.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint;
            connectionPoint = null;
            System.Guid eventInterfaceId;
            // These bytes go to the Guid byte-array constructor to form the event interface ID
            // that is looked up on the container.
            byte[] eventInterfaceIdBytes = new byte[16];
            eventInterfaceIdBytes[0] = ((byte)(160));
            eventInterfaceIdBytes[1] = ((byte)(2));
            eventInterfaceIdBytes[2] = ((byte)(18));
            eventInterfaceIdBytes[3] = ((byte)(118));
            eventInterfaceIdBytes[4] = ((byte)(63));
            eventInterfaceIdBytes[5] = ((byte)(249));
            eventInterfaceIdBytes[6] = ((byte)(212));
            eventInterfaceIdBytes[7] = ((byte)(17));
            eventInterfaceIdBytes[8] = ((byte)(190));
            eventInterfaceIdBytes[9] = ((byte)(49));
            eventInterfaceIdBytes[10] = ((byte)(0));
            eventInterfaceIdBytes[11] = ((byte)(32));
            eventInterfaceIdBytes[12] = ((byte)(24));
            eventInterfaceIdBytes[13] = ((byte)(44));
            eventInterfaceIdBytes[14] = ((byte)(30));
            eventInterfaceIdBytes[15] = ((byte)(92));
            eventInterfaceId = new System.Guid(eventInterfaceIdBytes);
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventInterfaceId, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public void add_LanguageChanged(IMLSupportEvent_LanguageChangedEventHandler handler) {
            // Locking on the instance serializes subscriptions, removals and the lazy Init, so
            // they never interleave on the shared list and connection point.
            lock(this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IMLSupportEvent_SinkHelper sinkHelper = new IMLSupportEvent_SinkHelper();
                int cookie = 0;
                // Every call creates and advises a new sink, even for a handler that is already
                // registered.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_LanguageChangedDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }
        
        public void remove_LanguageChanged(IMLSupportEvent_LanguageChangedEventHandler handler) {
            lock(this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    // Count is read before any removal so it can tell whether the matched helper
                    // was the only one left.
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do {
                            IMLSupportEvent_SinkHelper sinkHelper = ((IMLSupportEvent_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Delegate equality compares target and method. Only the first match
                            // is removed, so a handler added twice needs two removals.
                            if (((sinkHelper.m_LanguageChangedDelegate != null) 
                                        && (sinkHelper.m_LanguageChangedDelegate.Equals(handler) != false))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // With count 1, the list held just this helper. The connection
                                // point is released and both fields are nulled, which makes the
                                // next add call Init again.
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        } while ((index < count));
                    }
                }
            }
        }
        
        public void Dispose() {
            // Runs the non-public Finalize found by reflection, then suppresses finalization so
            // the garbage collector does not repeat that cleanup.
            typeof(IMLSupportEvent_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    public enum enumResourceReaderMode {
        
        rrExecutableFile = 0,
        
        rrResourceFile = 1,
    }
    
    /// <summary>
    /// Has the same member names and values as enumResourceReaderMode, 0 and 1.
    /// </summary>
    public enum __MIDL___MIDL_itf_MLRuntime_0262_0001 {
        
        rrExecutableFile = 0,
        
        rrResourceFile = 1,
    }
}
