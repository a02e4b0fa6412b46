/*
 * Provides one-shot loopback HTTP servers for these tests and for EventTests, and checks that
 * Open, Send and ResponseText on WinHttpRequestClass return what the server wrote.
 */
namespace WinHttp.Tests
{
    using System.Net;
    using System.Net.Sockets;
    using System.Text;
    using System.Threading.Tasks;
    using Xunit;

    public class RequestTests
    {
        // Answers one request on a free loopback port with the given body, and gives the port.
        internal static int FreePort()
        {
            // Port 0 lets the system pick an unused port; the probe is stopped at once so the
            // caller can bind it, though another process could take it in between.
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint) probe.LocalEndpoint).Port;
            probe.Stop();
            return port;
        }

        internal static int Answer(string body)
        {
            int port = FreePort();
            HttpListener listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            // The task serves exactly one request and then ends, so each port from Answer answers
            // a single request.
            Task.Run(() =>
            {
                HttpListenerContext context = listener.GetContext();
                byte[] bytes = Encoding.UTF8.GetBytes(body + " " + context.Request.Url.PathAndQuery);
                context.Response.ContentType = "text/plain";
                context.Response.ContentLength64 = bytes.Length;
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            });
            return port;
        }

        [Fact]
        public void OpenSendAndResponseTextRunTheRequest()
        {
            int port = Answer("YES");
            WinHttpRequest request = new WinHttpRequestClass();
            request.Open("GET", "http://127.0.0.1:" + port + "/auth.php?username=a");
            request.Send();
            // The server echoed the path with its query string after the body, so the text must
            // keep "?username=a".
            Assert.Equal("YES /auth.php?username=a", request.ResponseText);
        }
    }
}
