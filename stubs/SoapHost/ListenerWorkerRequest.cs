/*
 * The constructor reads the whole request body at once. The request facts ASP.NET asks for come
 * from the HttpListener context, with the application rooted at / in physicalDir. Status, headers
 * and body go straight to the listener response, which is closed at end of request.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Web;

namespace SoapHost
{
    /// <summary>
    /// One HttpListener request as ASP.NET sees it.
    /// </summary>
    class ListenerWorkerRequest : HttpWorkerRequest
    {
        readonly HttpListenerContext context;
        readonly string physicalDir;
        readonly byte[] body;

        public ListenerWorkerRequest(HttpListenerContext context, string physicalDir)
        {
            this.context = context;
            this.physicalDir = physicalDir;
            var buffer = new MemoryStream();
            context.Request.InputStream.CopyTo(buffer);
            body = buffer.ToArray();
        }

        public override string GetUriPath() => context.Request.Url.AbsolutePath;
        public override string GetQueryString() => context.Request.Url.Query.TrimStart('?');
        public override string GetRawUrl() => context.Request.RawUrl;
        public override string GetHttpVerbName() => context.Request.HttpMethod;
        public override string GetHttpVersion() => "HTTP/" + context.Request.ProtocolVersion;
        public override string GetRemoteAddress() => context.Request.RemoteEndPoint.Address.ToString();
        public override int GetRemotePort() => context.Request.RemoteEndPoint.Port;
        public override string GetLocalAddress() => context.Request.LocalEndPoint.Address.ToString();
        public override int GetLocalPort() => context.Request.LocalEndPoint.Port;
        public override string GetServerName() => context.Request.Url.Host;
        public override string GetAppPath() => "/";
        public override string GetAppPathTranslated() => physicalDir;
        public override string GetFilePath() => GetUriPath();
        public override string GetFilePathTranslated() => Path.Combine(physicalDir, GetUriPath().TrimStart('/'));
        public override string GetPathInfo() => "";
        public override string MapPath(string virtualPath) => Path.Combine(physicalDir, virtualPath.TrimStart('~', '/'));

        public override string GetKnownRequestHeader(int index) =>
            context.Request.Headers[GetKnownRequestHeaderName(index)];
        public override string GetUnknownRequestHeader(string name) => context.Request.Headers[name];
        public override string[][] GetUnknownRequestHeaders()
        {
            var headers = new List<string[]>();
            foreach (string name in context.Request.Headers.AllKeys)
                if (GetKnownRequestHeaderIndex(name) < 0)
                    headers.Add(new[] { name, context.Request.Headers[name] });
            return headers.ToArray();
        }

        public override byte[] GetPreloadedEntityBody() => body;
        public override int GetPreloadedEntityBodyLength() => body.Length;
        public override int GetTotalEntityBodyLength() => body.Length;
        public override bool IsEntireEntityBodyIsPreloaded() => true;
        public override int ReadEntityBody(byte[] buffer, int size) => 0;

        public override void SendStatus(int statusCode, string statusDescription)
        {
            context.Response.StatusCode = statusCode;
            context.Response.StatusDescription = statusDescription;
        }

        public override void SendKnownResponseHeader(int index, string value)
        {
            // Content-Length, Transfer-Encoding and Connection are not copied, which leaves them
            // to HttpListenerResponse.
            if (index == HeaderContentType) context.Response.ContentType = value;
            else if (index != HeaderContentLength && index != HeaderTransferEncoding && index != HeaderConnection)
                context.Response.Headers[GetKnownResponseHeaderName(index)] = value;
        }

        public override void SendUnknownResponseHeader(string name, string value) => context.Response.Headers[name] = value;

        public override void SendResponseFromMemory(byte[] data, int length) => context.Response.OutputStream.Write(data, 0, length);

        public override void SendResponseFromFile(string filename, long offset, long length)
        {
            using (var file = File.OpenRead(filename))
            {
                var data = new byte[length < 0 ? file.Length - offset : length];
                file.Seek(offset, SeekOrigin.Begin);
                int read = file.Read(data, 0, data.Length);
                SendResponseFromMemory(data, read);
            }
        }

        public override void SendResponseFromFile(IntPtr handle, long offset, long length) => throw new NotSupportedException();

        public override void FlushResponse(bool finalFlush) => context.Response.OutputStream.Flush();

        public override void EndOfRequest() => context.Response.Close();
    }
}
