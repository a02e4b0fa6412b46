/*
 * Declares managed COM interop types for an HTTP request object and its event source. C# code can
 * create the request, call its open, header, send and response members, and receive its callbacks
 * as .NET events. Calls go out through IWinHttpRequest and the WinHttpRequestClass coclass, whose
 * extern members forward to the COM object. Events come back the other way: subscribing on the
 * class reaches IWinHttpRequestEvents_EventProvider through IWinHttpRequestEvents_Event. The
 * provider finds the object's connection point and registers one IWinHttpRequestEvents_SinkHelper
 * per handler. The COM object calls the sink's methods, and each sink forwards to the single
 * delegate it holds.
 */
namespace WinHttp
{
    using System;
    using System.Reflection;
    using System.Security;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// Dual, dispatchable interface implemented by the COM object. Because it is ComImport, the
    /// order of declarations sets the vtable slots, so reordering or inserting members misroutes
    /// early-bound calls. Each DispId is the number used for late-bound calls through IDispatch.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("016FE2EC-B2C8-45F8-B23B-39E53A75396B")]
    [ComImport]
    public interface IWinHttpRequest
    {
        /// <summary>
        /// ProxySetting is a plain int holding a value of the aliased type library enum.
        /// ProxyServer and BypassList are objects marshalled as VARIANTs, so any automation value
        /// can be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        void SetProxy([In][ComAliasName("WinHttp.HTTPREQUEST_PROXY_SETTING")] int ProxySetting, [In][Optional][MarshalAs(UnmanagedType.Struct)] object ProxyServer, [In][Optional][MarshalAs(UnmanagedType.Struct)] object BypassList);
        
        /// <summary>
        /// Both strings are marshalled as BSTRs. Flags is an int holding a value of the aliased
        /// type library enum.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetCredentials([In][MarshalAs(UnmanagedType.BStr)] string UserName, [In][MarshalAs(UnmanagedType.BStr)] string Password, [In][ComAliasName("WinHttp.HTTPREQUEST_SETCREDENTIALS_FLAGS")] int Flags);
        
        /// <summary>
        /// Async is passed as a VARIANT rather than a bool, matching the optional VARIANT parameter
        /// of the COM signature.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Open([In][MarshalAs(UnmanagedType.BStr)] string Method, [In][MarshalAs(UnmanagedType.BStr)] string Url, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Async);
        
        /// <summary>
        /// The DispIds in this interface are not consecutive. Each must match the number the COM
        /// object exposes, so they cannot be renumbered to close the gaps.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetRequestHeader([In][MarshalAs(UnmanagedType.BStr)] string Header, [In][MarshalAs(UnmanagedType.BStr)] string Value);
        
        /// <summary>
        /// The header name goes out as a BSTR, and the BSTR result is converted to a managed string
        /// on return.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetResponseHeader([In][MarshalAs(UnmanagedType.BStr)] string Header);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAllResponseHeaders();
        
        /// <summary>
        /// Body is a VARIANT, so a string, a byte array or another automation value can be sent.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Send([In][Optional][MarshalAs(UnmanagedType.Struct)] object Body);
        
        /// <summary>
        /// Read-only property, and both the property and its getter carry DispId 9 so late-bound
        /// lookups resolve to the same member.
        /// </summary>
        [DispId(9)]
        string ResponseText
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Timeout is a VARIANT. The bool result is returned directly from the COM call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        bool WaitForResponse([In][Optional][MarshalAs(UnmanagedType.Struct)] object Timeout);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        void Abort();
        
        /// <summary>
        /// The four timeouts are plain ints passed positionally in resolve, connect, send, receive
        /// order. Swapping arguments silently changes which phase gets which limit.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        void SetTimeouts([In] int ResolveTimeout, [In] int ConnectTimeout, [In] int SendTimeout, [In] int ReceiveTimeout);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        void SetClientCertificate([In][MarshalAs(UnmanagedType.BStr)] string ClientCertificate);
        
        /// <summary>
        /// The enum is marshalled as its underlying int, so its member values must match the COM
        /// side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(18)]
        void SetAutoLogonPolicy([In] WinHttpRequestAutoLogonPolicy AutoLogonPolicy);
    }

    // WinHttp.WinHttpRequestOption
    [Guid("12782009-FE90-4877-9730-E5E183669B19")]
    public enum WinHttpRequestOption
    {
        /// <summary>
        /// The values run consecutively from 0 to 18 and are exchanged as numbers with the COM
        /// object, so each member must keep its explicit value.
        /// </summary>
        WinHttpRequestOption_UserAgentString = 0,
        WinHttpRequestOption_URL = 1,
        WinHttpRequestOption_URLCodePage = 2,
        WinHttpRequestOption_EscapePercentInURL = 3,
        WinHttpRequestOption_SslErrorIgnoreFlags = 4,
        WinHttpRequestOption_SelectCertificate = 5,
        WinHttpRequestOption_EnableRedirects = 6,
        WinHttpRequestOption_UrlEscapeDisable = 7,
        WinHttpRequestOption_UrlEscapeDisableQuery = 8,
        WinHttpRequestOption_SecureProtocols = 9,
        WinHttpRequestOption_EnableTracing = 10,
        WinHttpRequestOption_RevertImpersonationOverSsl = 11,
        WinHttpRequestOption_EnableHttpsToHttpRedirects = 12,
        WinHttpRequestOption_EnablePassportAuthentication = 13,
        WinHttpRequestOption_MaxAutomaticRedirects = 14,
        WinHttpRequestOption_MaxResponseHeaderSize = 15,
        WinHttpRequestOption_MaxResponseDrainSize = 16,
        WinHttpRequestOption_EnableHttp1_1 = 17,
        WinHttpRequestOption_EnableCertificateRevocationCheck = 18
    }
   
    // WinHttp.WinHttpRequestSecureProtocols
    [Guid("6B2C51C1-A8EA-46BD-B928-C9B76F9F14DD")]
    public enum WinHttpRequestSecureProtocols
    {
        /// <summary>
        /// Each protocol is a single bit (0x8, 0x20, 0x80), so values can be OR-ed into one mask.
        /// </summary>
        SecureProtocol_SSL2 = 0x00000008,
        SecureProtocol_SSL3 = 0x00000020,
        SecureProtocol_TLS1 = 0x00000080,
        /// <summary>
        /// Combines the three bits: 0x8 | 0x20 | 0x80 = 0xA8, which is 168.
        /// </summary>
        SecureProtocol_ALL = SecureProtocol_SSL2 |
                             SecureProtocol_SSL3 |
                             SecureProtocol_TLS1
    }

    [Guid("9D8A6DF8-13DE-4B1F-A330-67C719D62514")]
    public enum WinHttpRequestAutoLogonPolicy
    {
        /// <summary>
        /// The values are implicit, so declaration order fixes them at 0, 1 and 2. Reordering the
        /// members changes what SetAutoLogonPolicy sends.
        /// </summary>
        AutoLogonPolicy_Always,
        AutoLogonPolicy_OnlyIfBypassProxy,
        AutoLogonPolicy_Never
    }

    [Guid("152A1CA2-55A9-43A3-B187-0605BB886349")]
    public enum WinHttpRequestSslErrorFlags
    {
        /// <summary>
        /// Each flag is a single bit (0x100, 0x200, 0x1000, 0x2000), so the four can be combined
        /// without overlap.
        /// </summary>
        SslErrorFlag_UnknownCA = 256,
        SslErrorFlag_CertWrongUsage = 512,
        SslErrorFlag_CertCNInvalid = 4096,
        SslErrorFlag_CertDateInvalid = 8192,
        /// <summary>
        /// This is the OR of the four flags above, 13056.
        /// </summary>
        SslErrorFlag_Ignore_All = SslErrorFlag_UnknownCA |
                                  SslErrorFlag_CertWrongUsage |
                                  SslErrorFlag_CertCNInvalid |
                                  SslErrorFlag_CertDateInvalid
    }

    /// <summary>
    /// Outgoing event interface of the request object. It is IUnknown-based, so the COM object
    /// calls it only through vtable slots in declaration order, and any sink must implement the
    /// methods in exactly this layout.
    /// </summary>
    [Guid("F97F4E15-B787-4212-80D1-D380CBBF982E")]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    public interface IWinHttpRequestEvents
    {
        /// <summary>
        /// PreserveSig keeps each signature as declared, so the native slot returns nothing instead
        /// of a hidden HRESULT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | 
                    MethodImplOptions.InternalCall)]
        void OnResponseStart([In] int Status, [In] [MarshalAs(UnmanagedType.BStr)] string ContentType);
        
        /// <summary>
        /// The data array is passed by reference, and the reference is handed on unchanged to the
        /// subscribed delegate.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | 
                    MethodImplOptions.InternalCall)]
        void OnResponseDataAvailable([In] ref Array Data);
        
        [MethodImpl(MethodImplOptions.PreserveSig | 
                    MethodImplOptions.InternalCall)]
        void OnResponseFinished();
        
        [MethodImpl(MethodImplOptions.PreserveSig | 
                    MethodImplOptions.InternalCall)]
        void OnError([In] int ErrorNumber, [In] [MarshalAs(UnmanagedType.BStr)] string ErrorDescription);
    }

    /// <summary>
    /// The four delegates mirror the event methods one to one. ComVisible(false) keeps them out of
    /// what COM sees.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWinHttpRequestEvents_OnResponseStartEventHandler([In] int Status, [In][MarshalAs(UnmanagedType.BStr)] string ContentType);
    
    [ComVisible(false)]
    public delegate void IWinHttpRequestEvents_OnResponseDataAvailableEventHandler([In] ref Array Data);
    
    [ComVisible(false)]
    public delegate void IWinHttpRequestEvents_OnResponseFinishedEventHandler();
    
    [ComVisible(false)]
    public delegate void IWinHttpRequestEvents_OnErrorEventHandler([In] int ErrorNumber, [In][MarshalAs(UnmanagedType.BStr)] string ErrorDescription);

    /// <summary>
    /// Sink object passed to Advise. The COM object calls these methods, and each one forwards only
    /// if its delegate is set. ClassInterface None exposes only the implemented event interface to
    /// COM.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class IWinHttpRequestEvents_SinkHelper : IWinHttpRequestEvents
    {
        /// <summary>
        /// Public so the provider can fill them in. The provider sets exactly one of these four
        /// delegates per sink, so a sink reacts to only one kind of event and ignores the other
        /// three callbacks.
        /// </summary>
        public IWinHttpRequestEvents_OnResponseStartEventHandler m_OnResponseStartDelegate;
        public IWinHttpRequestEvents_OnResponseDataAvailableEventHandler m_OnResponseDataAvailableDelegate;
        public IWinHttpRequestEvents_OnResponseFinishedEventHandler m_OnResponseFinishedDelegate;
        public IWinHttpRequestEvents_OnErrorEventHandler m_OnErrorDelegate;
        /// <summary>
        /// Cookie returned by Advise. The provider passes it to Unadvise to detach this particular
        /// sink.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// With no delegate assigned the call returns without doing anything, which is the normal
        /// case for sinks created for other events.
        /// </summary>
        public void OnResponseStart(int Status, string ContentType)
        {
            if (this.m_OnResponseStartDelegate != null)
                this.m_OnResponseStartDelegate(Status, ContentType);
        }

        /// <summary>
        /// Data is forwarded by reference, so a handler that replaces the array changes what the
        /// caller's reference points to.
        /// </summary>
        public void OnResponseDataAvailable(ref Array Data)
        {
            if (this.m_OnResponseDataAvailableDelegate != null)
                this.m_OnResponseDataAvailableDelegate(ref Data);
        }

        public void OnResponseFinished()
        {
            if (this.m_OnResponseFinishedDelegate != null)
                this.m_OnResponseFinishedDelegate();
        }

        public void OnError(int ErrorNumber, string ErrorDescription)
        {
            if (this.m_OnErrorDelegate != null)
                this.m_OnErrorDelegate(ErrorNumber, ErrorDescription);
        }

        /// <summary>
        /// Internal, so only code in this assembly, such as the event provider, creates sinks.
        /// Every field starts cleared until Advise and the add method fill them.
        /// </summary>
        internal IWinHttpRequestEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnResponseStartDelegate = null;
            this.m_OnResponseDataAvailableDelegate = null;
            this.m_OnResponseFinishedDelegate = null;
            this.m_OnErrorDelegate = null;
        }
    }
    
    internal sealed partial class IWinHttpRequestEvents_EventProvider : IWinHttpRequestEvents_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor and kept afterwards, so Init can look up the connection
        /// point again after the last sink has been removed.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds every live sink. It is null before the first add and again after the last removal.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means either not yet looked up or released. The add methods test this to decide
        /// whether Init must run.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point by the event interface's GUID and starts an empty sink
        /// list. If the lookup fails, the failing HRESULT surfaces as an exception and both fields
        /// keep their previous values.
        /// </summary>
        private void Init()
        {
            IConnectionPoint pCP;
            System.Guid eventsGuid = typeof(IWinHttpRequestEvents).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Each call creates a new sink and a new Advise, even for a delegate already added. Adding
        /// the same handler twice therefore gives two callbacks per event and needs two removals.
        /// </summary>
        public void add_OnResponseStart(IWinHttpRequestEvents_OnResponseStartEventHandler h)
        {
            // The lock serialises every add and remove, so Init runs only once per connection and
            // the list is never changed concurrently.
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                    this.Init();
                IWinHttpRequestEvents_SinkHelper eventSinkHelper = new IWinHttpRequestEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise runs before the sink is stored. If Advise throws, the sink never enters
                // the list and nothing is left to remove.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out pdwCookie);
                eventSinkHelper.m_dwCookie = pdwCookie;
                eventSinkHelper.m_OnResponseStartDelegate = h;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Detaches the first sink whose start delegate Equals h. If no sink matches, or nothing
        /// was ever added and the list is still null, nothing happens.
        /// </summary>
        public void remove_OnResponseStart(IWinHttpRequestEvents_OnResponseStartEventHandler h)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    // The count is taken before removal. The loop breaks right after the first
                    // match, so the shifted list is never indexed again.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; ++index)
                    {
                        IWinHttpRequestEvents_SinkHelper eventSinkHelper = (IWinHttpRequestEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if (eventSinkHelper.m_OnResponseStartDelegate != null && eventSinkHelper.m_OnResponseStartDelegate.Equals(h))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // A count of 1 or less means the removed sink was the last one. For
                            // example, one handler added then removed releases the connection
                            // point, while with two sinks only Unadvise runs. Both fields are
                            // nulled so the next add runs Init again.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnResponseStart, with the sink holding only the data-available
        /// delegate.
        /// </summary>
        public void add_OnResponseDataAvailable(IWinHttpRequestEvents_OnResponseDataAvailableEventHandler h)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                    this.Init();
                IWinHttpRequestEvents_SinkHelper eventSinkHelper = new IWinHttpRequestEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out pdwCookie);
                eventSinkHelper.m_dwCookie = pdwCookie;
                eventSinkHelper.m_OnResponseDataAvailableDelegate = h;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Same matching and release rules as remove_OnResponseStart, comparing the data-available
        /// delegate.
        /// </summary>
        public void remove_OnResponseDataAvailable(IWinHttpRequestEvents_OnResponseDataAvailableEventHandler h)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; ++index)
                    {
                        IWinHttpRequestEvents_SinkHelper eventSinkHelper = (IWinHttpRequestEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if (eventSinkHelper.m_OnResponseDataAvailableDelegate != null && eventSinkHelper.m_OnResponseDataAvailableDelegate.Equals(h))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnResponseStart, with the sink holding only the finished delegate.
        /// </summary>
        public void add_OnResponseFinished(IWinHttpRequestEvents_OnResponseFinishedEventHandler h)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                    this.Init();
                IWinHttpRequestEvents_SinkHelper eventSinkHelper = new IWinHttpRequestEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out pdwCookie);
                eventSinkHelper.m_dwCookie = pdwCookie;
                eventSinkHelper.m_OnResponseFinishedDelegate = h;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Same matching and release rules as remove_OnResponseStart, comparing the finished
        /// delegate.
        /// </summary>
        public void remove_OnResponseFinished(IWinHttpRequestEvents_OnResponseFinishedEventHandler h)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; ++index)
                    {
                        IWinHttpRequestEvents_SinkHelper eventSinkHelper = (IWinHttpRequestEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if (eventSinkHelper.m_OnResponseFinishedDelegate != null && eventSinkHelper.m_OnResponseFinishedDelegate.Equals(h))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnResponseStart, with the sink holding only the error delegate.
        /// </summary>
        public void add_OnError(IWinHttpRequestEvents_OnErrorEventHandler h)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                    this.Init();
                IWinHttpRequestEvents_SinkHelper eventSinkHelper = new IWinHttpRequestEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out pdwCookie);
                eventSinkHelper.m_dwCookie = pdwCookie;
                eventSinkHelper.m_OnErrorDelegate = h;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
        }
        
        /// <summary>
        /// Same matching and release rules as remove_OnResponseStart, comparing the error delegate.
        /// </summary>
        public void remove_OnError(IWinHttpRequestEvents_OnErrorEventHandler h)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; ++index)
                    {
                        IWinHttpRequestEvents_SinkHelper eventSinkHelper = (IWinHttpRequestEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                        if (eventSinkHelper.m_OnErrorDelegate != null && eventSinkHelper.m_OnErrorDelegate.Equals(h))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                                break;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Receives the COM object. The cast throws InvalidCastException if the object is not a
        /// connection point container. No connection point is looked up until the first handler is
        /// added.
        /// </summary>
        public IWinHttpRequestEvents_EventProvider(object pContainer)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) pContainer;
        }
        
        /// <summary>
        /// Runs Finalize on this instance through reflection, then suppresses the garbage
        /// collector's own finalizer call so finalization does not happen a second time.
        /// </summary>
        public void Dispose()
        {
            typeof(object).GetMethod("Finalize", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// ComImport coclass. Creating it makes the runtime instantiate the COM object registered under
    /// its GUID. ComSourceInterfaces names the event source in a list terminated by two nulls.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("WinHttp.IWinHttpRequestEvents\0\0")]
    [Guid("2087C2F4-2CEF-4953-A8AB-66779B670495")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class WinHttpRequestClass : IWinHttpRequest, WinHttpRequest, IWinHttpRequestEvents_Event
    {
        /// <summary>
        /// Each extern virtual member mirrors IWinHttpRequest with the same DispId and marshalling,
        /// and the runtime forwards the call to the COM object.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetProxy([In][ComAliasName("WinHttp.HTTPREQUEST_PROXY_SETTING")] int ProxySetting, [In][Optional][MarshalAs(UnmanagedType.Struct)] object ProxyServer, [In][Optional][MarshalAs(UnmanagedType.Struct)] object BypassList);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern void SetCredentials([In][MarshalAs(UnmanagedType.BStr)] string UserName, [In][MarshalAs(UnmanagedType.BStr)] string Password, [In][ComAliasName("WinHttp.HTTPREQUEST_SETCREDENTIALS_FLAGS")] int Flags);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Open([In][MarshalAs(UnmanagedType.BStr)] string Method, [In][MarshalAs(UnmanagedType.BStr)] string Url, [In][Optional][MarshalAs(UnmanagedType.Struct)] object Async);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void SetRequestHeader([In][MarshalAs(UnmanagedType.BStr)] string Header, [In][MarshalAs(UnmanagedType.BStr)] string Value);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetResponseHeader([In][MarshalAs(UnmanagedType.BStr)] string Header);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAllResponseHeaders();
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Send([In][Optional][MarshalAs(UnmanagedType.Struct)] object Body);
        
        [DispId(9)]
        public virtual extern string ResponseText
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern bool WaitForResponse([In][Optional][MarshalAs(UnmanagedType.Struct)] object Timeout);
        
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Abort();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern void SetTimeouts([In] int ResolveTimeout, [In] int ConnectTimeout, [In] int SendTimeout, [In] int ReceiveTimeout);
        
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetClientCertificate([In][MarshalAs(UnmanagedType.BStr)] string ClientCertificate);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern void SetAutoLogonPolicy([In] WinHttpRequestAutoLogonPolicy AutoLogonPolicy);

        /// <summary>
        /// These extern events have no managed body. The runtime routes add and remove through the
        /// provider named on IWinHttpRequestEvents_Event.
        /// </summary>
        public virtual extern event IWinHttpRequestEvents_OnResponseStartEventHandler OnResponseStart;

        public virtual extern event IWinHttpRequestEvents_OnResponseDataAvailableEventHandler OnResponseDataAvailable;

        public virtual extern event IWinHttpRequestEvents_OnResponseFinishedEventHandler OnResponseFinished;

        public virtual extern event IWinHttpRequestEvents_OnErrorEventHandler OnError;
    }

    /// <summary>
    /// Shares IWinHttpRequest's GUID. The CoClass attribute lets code write new WinHttpRequest()
    /// and get a WinHttpRequestClass, and one reference then offers both calls and events.
    /// </summary>
    [CoClass(typeof(WinHttpRequestClass))]
    [Guid("016FE2EC-B2C8-45F8-B23B-39E53A75396B")]
    [ComImport]
    public interface WinHttpRequest : IWinHttpRequest, IWinHttpRequestEvents_Event
    {
    }

    /// <summary>
    /// ComEventInterface ties the managed event interface to the COM source interface and to the
    /// provider class that implements subscription.
    /// </summary>
    [ComEventInterface(typeof(IWinHttpRequestEvents), typeof(IWinHttpRequestEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface IWinHttpRequestEvents_Event
    {
        event IWinHttpRequestEvents_OnResponseStartEventHandler OnResponseStart;

        event IWinHttpRequestEvents_OnResponseDataAvailableEventHandler OnResponseDataAvailable;

        event IWinHttpRequestEvents_OnResponseFinishedEventHandler OnResponseFinished;

        event IWinHttpRequestEvents_OnErrorEventHandler OnError;
    }

    internal sealed partial class IWinHttpRequestEvents_EventProvider
    {
        /// <summary>
        /// Explicit event implementations that route each add and remove to the matching add_ and
        /// remove_ method, so subscription goes through the locked connection point logic above.
        /// </summary>
        event IWinHttpRequestEvents_OnResponseStartEventHandler IWinHttpRequestEvents_Event.OnResponseStart
        {
            add { this.add_OnResponseStart(value); }
            remove { this.remove_OnResponseStart(value); }
        }

        event IWinHttpRequestEvents_OnResponseDataAvailableEventHandler IWinHttpRequestEvents_Event.OnResponseDataAvailable
        {
            add { this.add_OnResponseDataAvailable(value); }
            remove { this.remove_OnResponseDataAvailable(value); }
        }

        event IWinHttpRequestEvents_OnResponseFinishedEventHandler IWinHttpRequestEvents_Event.OnResponseFinished
        {
            add { this.add_OnResponseFinished(value); }
            remove { this.remove_OnResponseFinished(value); }
        }

        event IWinHttpRequestEvents_OnErrorEventHandler IWinHttpRequestEvents_Event.OnError
        {
            add { this.add_OnError(value); }
            remove { this.remove_OnError(value); }
        }
    }
}
