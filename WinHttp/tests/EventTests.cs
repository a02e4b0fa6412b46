/*
 * Checks that the response events of a WinHttpRequestClass reach handlers added through its event
 * provider. Handlers must fire in order on success, only OnError on a failed connection, and not
 * at all once removed. xUnit builds a new EventTests for each test, so every test starts with its
 * own request, an empty calls list and all four handlers added.
 */
namespace WinHttp.Tests
{
    using System;
    using System.Collections.Generic;
    using System.Text;
    using Xunit;

    // Mono does not hand += on WinHttpRequestClass to the event provider, so the provider is built
    // with the request object, as the CLR does on Windows.
    public class EventTests
    {
        private readonly WinHttpRequestClass request = new WinHttpRequestClass();
        private readonly List<string> calls = new List<string>();
        private readonly IWinHttpRequestEvents_Event events;
        /// <summary>
        /// The delegates are kept in fields so that removal passes the same instances that were
        /// added.
        /// </summary>
        private readonly IWinHttpRequestEvents_OnResponseStartEventHandler onStart;
        private readonly IWinHttpRequestEvents_OnResponseDataAvailableEventHandler onData;
        private readonly IWinHttpRequestEvents_OnResponseFinishedEventHandler onFinished;
        private readonly IWinHttpRequestEvents_OnErrorEventHandler onError;

        public EventTests()
        {
            this.events = new IWinHttpRequestEvents_EventProvider(this.request);
            this.onStart = (status, type) => this.calls.Add("start " + status + " " + type);
            // Answer echoes its body, a space and the request path, so this line shows which
            // server and path answered.
            this.onData = (ref Array data) => this.calls.Add("data " + Encoding.UTF8.GetString((byte[]) data));
            this.onFinished = () => this.calls.Add("finished");
            // Only whether the number is nonzero and the description non-empty is logged, so the
            // test does not depend on their exact values.
            this.onError = (number, description) => this.calls.Add("error " + (number != 0) + " " + (description != ""));
            this.events.OnError += this.onError;
            this.events.OnResponseFinished += this.onFinished;
            this.events.OnResponseDataAvailable += this.onData;
            this.events.OnResponseStart += this.onStart;
        }

        [Fact]
        public void HandlersGetTheResponseInOrder()
        {
            this.request.Open("GET", "http://127.0.0.1:" + RequestTests.Answer("YES") + "/a");
            this.request.Send();
            // Answer sets status 200 and text/plain and echoes "YES" plus the path, so the request
            // to /a gives "YES /a" between start and finished.
            Assert.Equal(new[] { "start 200 text/plain", "data YES /a", "finished" }, this.calls);
        }

        [Fact]
        public void AFailedRequestReachesOnError()
        {
            // FreePort's probe listener is already stopped, so normally nothing accepts the
            // connection and Send fails after calling OnError once.
            this.request.Open("GET", "http://127.0.0.1:" + RequestTests.FreePort() + "/");
            Assert.ThrowsAny<Exception>(() => this.request.Send());
            Assert.Equal(new[] { "error True True" }, this.calls);
        }

        [Fact]
        public void NoHandlerIsCalledOnceTheLastIsRemoved()
        {
            this.events.OnResponseStart -= this.onStart;
            this.events.OnResponseDataAvailable -= this.onData;
            this.events.OnResponseFinished -= this.onFinished;
            this.events.OnError -= this.onError;
            // The server still answers, so an empty list shows that removing handlers, not a
            // failed request, kept them silent.
            this.request.Open("GET", "http://127.0.0.1:" + RequestTests.Answer("YES") + "/");
            this.request.Send();
            Assert.Empty(this.calls);
        }
    }
}
