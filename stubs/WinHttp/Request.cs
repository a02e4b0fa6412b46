// Stand-in for the Windows HTTP Services COM component (WinHttp.WinHttpRequest), which can't be had here.
// libole32.so hands Mono's CoCreateInstance to Factory.Create. Open, Send and ResponseText do the request
// for real with System.Net, which honours http_proxy. Its one connection point calls the advised
// IWinHttpRequestEvents sinks from Send. The other members are not called.
namespace WinHttpStub
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Net;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Text;
    using WinHttp;

    public static class Factory
    {
        public static int Create(IntPtr ppv)
        {
            Marshal.WriteIntPtr(ppv, Marshal.GetIUnknownForObject(new Request()));
            return 0;
        }
    }

    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class Request : IWinHttpRequest, IConnectionPointContainer, IConnectionPoint
    {
        private HttpWebRequest request;
        private string responseText;
        private readonly Dictionary<int, IWinHttpRequestEvents> sinks = new Dictionary<int, IWinHttpRequestEvents>();
        private int lastCookie;

        [DllImport("ole32")]
        private static extern IntPtr WrapConnectionPoint(IntPtr inner);

        /// <summary>
        /// Async is ignored in this stub, so Send always blocks, whereas WinHttpRequest returns
        /// from Send at once when Async is true.
        /// </summary>
        public void Open(string Method, string Url, object Async)
        {
            this.request = (HttpWebRequest) WebRequest.Create(Url);
            this.request.Method = Method;
        }

        /// <summary>
        /// Body is ignored in this stub, unlike WinHttpRequest, which sends it with the request.
        /// </summary>
        public void Send(object Body)
        {
            List<IWinHttpRequestEvents> sinks = new List<IWinHttpRequestEvents>(this.sinks.Values);
            Array data;
            try
            {
                using (HttpWebResponse response = (HttpWebResponse) this.request.GetResponse())
                using (MemoryStream body = new MemoryStream())
                {
                    response.GetResponseStream().CopyTo(body);
                    byte[] bytes = body.ToArray();
                    data = bytes;
                    this.responseText = Encoding.UTF8.GetString(bytes);
                    // OnResponseStart fires here only after the whole body has been read, and
                    // OnResponseDataAvailable below fires once with all of it, whereas
                    // WinHttpRequest raises OnResponseStart when the headers arrive and data
                    // events as chunks come in.
                    foreach (IWinHttpRequestEvents sink in sinks)
                        sink.OnResponseStart((int) response.StatusCode, response.ContentType);
                }
            }
            catch (WebException e)
            {
                foreach (IWinHttpRequestEvents sink in sinks)
                    sink.OnError(e.HResult, e.Message);
                throw;
            }
            foreach (IWinHttpRequestEvents sink in sinks)
                sink.OnResponseDataAvailable(ref data);
            foreach (IWinHttpRequestEvents sink in sinks)
                sink.OnResponseFinished();
        }

        public string ResponseText
        {
            get { return this.responseText; }
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(IWinHttpRequestEvents).GUID)
                throw new COMException("No such connection point", unchecked((int) 0x80040200)); // CONNECT_E_NOCONNECTION
            IntPtr inner = Marshal.GetComInterfaceForObject(this, typeof(IConnectionPoint));
            IntPtr wrapper = WrapConnectionPoint(inner);
            Marshal.Release(inner);
            ppCP = (IConnectionPoint) Marshal.GetObjectForIUnknown(wrapper);
            Marshal.Release(wrapper);
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = ++this.lastCookie;
            this.sinks.Add(pdwCookie, (IWinHttpRequestEvents) pUnkSink);
        }

        public void Unadvise(int dwCookie)
        {
            this.sinks.Remove(dwCookie);
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }
        public void GetConnectionInterface(out Guid pIID) { throw new NotImplementedException(); }
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { throw new NotImplementedException(); }
        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }
        public void SetProxy(int ProxySetting, object ProxyServer, object BypassList) { throw new NotImplementedException(); }
        public void SetCredentials(string UserName, string Password, int Flags) { throw new NotImplementedException(); }
        public void SetRequestHeader(string Header, string Value) { throw new NotImplementedException(); }
        public string GetResponseHeader(string Header) { throw new NotImplementedException(); }
        public string GetAllResponseHeaders() { throw new NotImplementedException(); }
        public bool WaitForResponse(object Timeout) { throw new NotImplementedException(); }
        public void Abort() { throw new NotImplementedException(); }
        public void SetTimeouts(int ResolveTimeout, int ConnectTimeout, int SendTimeout, int ReceiveTimeout) { throw new NotImplementedException(); }
        public void SetClientCertificate(string ClientCertificate) { throw new NotImplementedException(); }
        public void SetAutoLogonPolicy(WinHttpRequestAutoLogonPolicy AutoLogonPolicy) { throw new NotImplementedException(); }
    }
}
