/*
 * These tests run Connection and HttpMessage over real loopback TCP pairs from SocketPair. One end
 * is usually a peer Connection whose request handler builds each reply. The other end is the
 * Connection under test or raw stream writes. The checks cover matching concurrent replies to
 * their requests, heartbeats that end once a stop predicate turns true, a throwing handler that
 * reaches the error delegate and kills the peer, the 400 answer to unparsable input, and
 * HttpMessage framing with its Content-Length and end-of-stream failures. Each test closes or
 * disposes both ends when done.
 */
using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using BiDirectionalConnection;
using Xunit;

namespace Backend.Tests
{
    public class ConnectionTests
    {
        // Two connected sockets over loopback.
        internal static (Socket, Socket) SocketPair()
        {
            // Port 0 makes the system choose a free port, which LocalEndpoint then reports for
            // Connect.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            var client = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            client.Connect((IPEndPoint)listener.LocalEndpoint);
            // The accepted socket is the server end; stopping the listener afterwards closes only
            // the listening socket, not this connection.
            var server = listener.AcceptSocket();
            listener.Stop();
            return (client, server);
        }

        static HttpMessage Request(string body)
        {
            var request = new HttpMessage { Verb = "POST", RequestUri = "/echo" };
            request.Body = body;
            return request;
        }

        [Fact]
        public void RequestGetsCorrelatedResponseFromPeer()
        {
            var (client, server) = SocketPair();
            // The peer answers each request with its body prefixed by "echo ", so a reply shows
            // which request it belongs to.
            var peer = new Connection(server, (conn, req) =>
            {
                var response = new HttpMessage { Status = "200", Reason = "OK" };
                response.Body = "echo " + req.Body;
                return response;
            }, null);
            peer.StartThread();
            var connection = new Connection(client);
            connection.StartThread();

            // Both requests are in flight before either reply is awaited.
            var first = connection.BeginSendMessage(Request("one"));
            var second = connection.BeginSendMessage(Request("two"));
            // Ending the second request first still yields "echo two", so a reply is bound to its
            // own request and not to the order of waiting.
            Assert.Equal("echo two", connection.EndSendMessage(second).Body);
            Assert.Equal("echo one", connection.EndSendMessage(first).Body);
            // SendRequest sends and blocks for the reply in one call on the same started
            // connection.
            Assert.Equal("200", connection.SendRequest(Request("three")).Status);
            connection.Dispose();
            peer.Dispose();

            // A connection that SendRequest started keeps reading for the requests after it.
            (client, server) = SocketPair();
            peer = new Connection(server, (conn, req) => new HttpMessage { Status = "200", Reason = req.Body }, null);
            peer.StartThread();
            connection = new Connection(client);
            // The peer copies each body into Reason, so getting a, b and c back in order shows
            // that every request after the first also got its own reply.
            Assert.Equal(new[] { "a", "b", "c" }, new[] { "a", "b", "c" }.Select(body => connection.SendRequest(Request(body)).Reason));
            connection.Dispose();
            peer.Dispose();
        }

        [Fact]
        public void HeartBeatsRunUntilStopRequested()
        {
            var (client, server) = SocketPair();
            // Interlocked is used because the peer's handler runs on the peer's thread while the
            // test thread polls the count.
            int heartBeatsReceived = 0;
            var peer = new Connection(server, (conn, req) =>
            {
                Interlocked.Increment(ref heartBeatsReceived);
                return new HttpMessage { Status = "200", Reason = "OK" };
            }, null);
            peer.StartThread();
            var stop = new ManualResetEvent(false);
            // There is no request handler here. One delegate builds each heartbeat message, and
            // the last one is polled as the stop condition, with WaitOne(0) checking stop without
            // blocking.
            var connection = new Connection(client, null,
                () => new HttpMessage { Verb = "HEARTBEAT", RequestUri = "/" }, null, null,
                () => stop.WaitOne(0));
            connection.StartThread();

            // Waits up to 30 seconds for the first heartbeat to reach the peer.
            Assert.True(SpinWait.SpinUntil(() => heartBeatsReceived == 1, 30000));
            Assert.Equal(ConnectionState.csAlive, connection.State);
            stop.Set();
            Assert.True(SpinWait.SpinUntil(() => connection.State == ConnectionState.csDead, 30000));
            // Still exactly one heartbeat, so none was sent between the first one and the
            // connection dying.
            Assert.Equal(1, heartBeatsReceived);
            connection.Dispose();
            peer.Dispose();
        }

        [Fact]
        public void FailingRequestHandlerReachesConnectionError()
        {
            var (client, server) = SocketPair();
            string reported = null;
            var errorSeen = new ManualResetEvent(false);
            // The handler throws, and the error delegate records the text it receives and signals
            // errorSeen for the waiting test thread.
            var peer = new Connection(server, (conn, req) => throw new InvalidOperationException("handler failed"),
                null, null, (host, error, recoverable) => { reported = error; errorSeen.Set(); });
            peer.StartThread();
            var connection = new Connection(client);
            connection.StartThread();
            // The returned result is ignored because only the peer's failure is checked.
            connection.BeginSendMessage(Request("x"));

            Assert.True(errorSeen.WaitOne(30000));
            Assert.Equal("handler failed", reported);
            // A failing handler also leaves the peer csDead, not just reported.
            Assert.Equal(ConnectionState.csDead, peer.State);
            connection.Dispose();
            peer.Dispose();
        }

        [Fact]
        public void MalformedMessageIsAnswered400()
        {
            var (client, server) = SocketPair();
            var peer = new Connection(server, (conn, req) => req, null);
            peer.StartThread();
            // Raw bytes bypass HttpMessage so that a request line made of one word can be sent;
            // the empty line ends the header block.
            var stream = new NetworkStream(client);
            var garbage = Encoding.UTF8.GetBytes("GARBAGE\r\n\r\n");
            stream.Write(garbage, 0, garbage.Length);

            // The reason quotes the bad header, line breaks included, so the answer is read raw.
            var answer = new System.IO.StreamReader(stream, Encoding.UTF8).ReadLine();
            Assert.Equal("HTTP/1.1 400 Bad Request: 'GARBAGE", answer);
            client.Close();
            peer.Dispose();
        }

        [Fact]
        public void MessageParsingAndContentLength()
        {
            var (client, server) = SocketPair();
            // Plain streams with no Connection test HttpMessage alone, writing on the client end
            // and reading on the server end.
            var writer = new NetworkStream(client);
            var reader = new NetworkStream(server);

            // "café" has four characters, but é takes two bytes in UTF-8, so the body is 3 + 2 = 5
            // bytes.
            var sent = Request("caf\u00e9");
            // A header value that itself holds a colon and a space must come back whole.
            sent.Headers["X-Custom"] = "a: b";
            sent.SequenceNumber = 42;
            Assert.Equal(5, sent.ContentLength); // UTF-8 bytes, not characters
            sent.Send(writer);
            var received = new HttpMessage();
            received.Receive(reader);
            Assert.Equal("POST", received.Verb);
            Assert.Equal("/echo", received.RequestUri);
            Assert.Equal("HTTP/1.1", received.Version);
            Assert.Equal("a: b", received.Headers["X-Custom"]);
            // A correlation ID arrives although the test never set one.
            Assert.False(string.IsNullOrEmpty(received.CorrelationID));
            Assert.Equal("caf\u00e9", received.Body);
            Assert.Equal(42, received.SequenceNumber);

            var noBody = new HttpMessage { Verb = "GET", RequestUri = "/" };
            noBody.Send(writer);
            var empty = new HttpMessage();
            empty.Receive(reader);
            // A message sent with no body and no sequence number reads back an empty string, not
            // null, and 0.
            Assert.Equal("", empty.Body);
            Assert.Equal(0, empty.SequenceNumber);

            // A negative length is rejected with an HttpMessageException whose Error carries the
            // reason.
            var bad = Encoding.UTF8.GetBytes("GET / HTTP/1.1\r\nContent-Length: -4\r\n\r\n");
            writer.Write(bad, 0, bad.Length);
            var error = Assert.Throws<HttpMessageException>(() => new HttpMessage().Receive(reader));
            Assert.Equal("Invalid Content-Length.", error.Error.Reason);

            // The header claims 10 body bytes but only 3 follow; shutting down the client's send
            // side makes the reader hit end of stream rather than wait.
            var truncated = Encoding.UTF8.GetBytes("GET / HTTP/1.1\r\nContent-Length: 10\r\n\r\nabc");
            writer.Write(truncated, 0, truncated.Length);
            client.Shutdown(SocketShutdown.Send);
            error = Assert.Throws<HttpMessageException>(() => new HttpMessage().Receive(reader));
            Assert.Equal("Expecting data on the network that is not present.", error.Error.Reason);
            client.Close();
            // The client socket is closed by now, so writing through its stream fails with the
            // IOException itself.
            Assert.Throws<System.IO.IOException>(() => noBody.Send(writer)); // no error delegate to tell
            server.Close();
        }
    }
}
