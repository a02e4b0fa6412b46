// Stand-in for the Windows HTTP Services COM component (WinHttp.WinHttpRequest), which can't be had here.
// libole32.so hands Mono's CoCreateInstance to Factory.Create. Open, Send and ResponseText do the request
// for real with System.Net, which honours http_proxy. The other members are not called.
namespace WinHttpStub
{
    using System;
    using System.IO;
    using System.Net;
    using System.Runtime.InteropServices;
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
    public class Request : IWinHttpRequest
    {
        private HttpWebRequest request;
        private string responseText;

        public void Open(string Method, string Url, object Async)
        {
            this.request = (HttpWebRequest) WebRequest.Create(Url);
            this.request.Method = Method;
        }

        public void Send(object Body)
        {
            using (WebResponse response = this.request.GetResponse())
            using (StreamReader reader = new StreamReader(response.GetResponseStream()))
                this.responseText = reader.ReadToEnd();
        }

        public string ResponseText
        {
            get { return this.responseText; }
        }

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
