/*
 * Tests the asynchronous data and file requests of RequestFactoryClass against an HttpListener on
 * a free loopback port. A background thread answers every request: /file.bin gets a fixed
 * 100000-byte random body, and any other path gets a short status text. Each test polls the
 * request's Done flag through WaitFor. Dispose stops the listener, which also ends the serving
 * thread. xUnit builds a new instance per test, so each test gets its own listener.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using DBHTTPRequest;
using Xunit;

namespace DBHTTPRequest.Tests
{
    public class RequestTests : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _prefix;
        private readonly byte[] _file = new byte[100000];

        public RequestTests()
        {
            // Seed 1 gives the same bytes on every run.
            new Random(1).NextBytes(_file);
            _prefix = "http://127.0.0.1:" + FreePort() + "/";
            _listener.Prefixes.Add(_prefix);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>
        /// Binds port 0 so the system picks an unused port, reads it back, then releases it for the
        /// listener or, in the error test, for nothing at all.
        /// </summary>
        private static int FreePort()
        {
            var socket = new TcpListener(IPAddress.Loopback, 0);
            socket.Start();
            var port = ((IPEndPoint)socket.LocalEndpoint).Port;
            socket.Stop();
            return port;
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                // GetContext throws once Dispose stops the listener; returning ends this thread.
                try { context = _listener.GetContext(); }
                catch { return; }
                var body = context.Request.Url.AbsolutePath == "/file.bin" ? _file : Encoding.ASCII.GetBytes("STATUS=OK\nEND");
                // Set before writing, so the response has a Content-Length header rather than
                // chunks.
                context.Response.ContentLength64 = body.Length;
                // Write errors are ignored so that one dropped client does not end the loop.
                try { context.Response.OutputStream.Write(body, 0, body.Length); context.Response.Close(); }
                catch { }
            }
        }

        private static void WaitFor(Func<bool> done)
        {
            var until = DateTime.Now.AddSeconds(20);
            while (!done() && DateTime.Now < until)
                Thread.Sleep(20);
            // Evaluated again after the wait, so a request still not done after 20 s fails the
            // test.
            Assert.True(done());
        }

        [Fact]
        public void DataRequestFetchesTheUrlAsText()
        {
            var request = new RequestFactoryClass().NewDataRequest(_prefix + "activate4.php");
            WaitFor(() => request.Done);
            Assert.Equal("", request.Error);
            Assert.Equal("STATUS=OK\nEND", request.Data);
        }

        [Fact]
        public void FileRequestDownloadsTheUrlToAFile()
        {
            var path = Path.GetTempFileName();
            try
            {
                var request = new RequestFactoryClass().NewFileRequest(_prefix + "file.bin", path);
                WaitFor(() => request.Done);
                Assert.Equal("", request.Error);
                Assert.Equal(100, request.Percentage);
                Assert.Equal(_file, File.ReadAllBytes(path));

                // Cancelling a finished request is still expected to set Error.
                request.Cancel();
                Assert.Equal("Cancelled", request.Error);
            }
            finally
            {
                File.Delete(path);
            }
        }

        [Fact]
        public void RequestToAPortWhereNothingListensGivesTheError()
        {
            // A port just released by FreePort, where nothing listens, so both requests must fail
            // to connect.
            var url = "http://127.0.0.1:" + FreePort() + "/";
            var data = new RequestFactoryClass().NewDataRequest(url);
            var file = new RequestFactoryClass().NewFileRequest(url, Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".bin"));
            WaitFor(() => data.Done && file.Done);
            Assert.NotEqual("", data.Error);
            Assert.Equal("", data.Data);
            Assert.NotEqual("", file.Error);
            Assert.Equal(0, file.Percentage);
        }

        public void Dispose()
        {
            _listener.Stop();
            _listener.Close();
        }
    }
}
