/*
 * Connects two sockets through a loopback listener on a port the system picks, then wraps each end
 * in a Connection. The server end answers each request by echoing its body in upper case. The
 * client end sends one POST and prints the answer with its correlation ID. The first command-line
 * argument, when given, becomes the body.
 */
using System;
using System.Net;
using System.Net.Sockets;
using BiDirectionalConnection;

// Two Connections over loopback: one answers through its ProcessRequestDelegate, the other sends a request.
class Program
{
    static void Main(string[] args)
    {
        // Port 0 lets the operating system pick a free port; LocalEndpoint reports the port it
        // chose.
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        var clientSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
        clientSocket.Connect((IPEndPoint)listener.LocalEndpoint);
        // Accepting after Connect works because, once Start has been called, the connection waits
        // in the listener's backlog.
        var serverSocket = listener.AcceptSocket();

        var server = new Connection(serverSocket, (conn, request) =>
        {
            Console.WriteLine("Server received: " + request.Verb + " " + request.RequestUri + " '" + request.Body + "'");
            var response = new HttpMessage { Status = "200", Reason = "OK" };
            response.Body = request.Body.ToUpperInvariant();
            return response;
        }, null);
        // Started before the client sends, so the server end is already reading when the request
        // arrives.
        server.StartThread();

        var client = new Connection(clientSocket);
        var message = new HttpMessage { Verb = "POST", RequestUri = "/greeting" };
        message.Body = args.Length > 0 ? args[0] : "hello over loopback";
        HttpMessage answer = client.SendRequest(message);
        Console.WriteLine("Client got: " + answer.Status + " " + answer.Reason + " '" + answer.Body + "' (Correlation-Id " + answer.CorrelationID + ")");
        client.Dispose();
        server.Dispose();
        listener.Stop();
    }
}
