/*
 * Start accepts requests on a background thread and queues each one to the thread pool; SetData
 * sets this domain's values.
 */
using System;
using System.Net;
using System.Threading;
using System.Web;

namespace SoapHost
{
    /// <summary>
    /// Lives in the ASP.NET application domain: takes requests from HttpListener and hands each to
    /// HttpRuntime.
    /// </summary>
    public class ListenerHost : MarshalByRefObject
    {
        HttpListener listener;

        public override object InitializeLifetimeService() => null;

        public void SetData(string key, string value) => AppDomain.CurrentDomain.SetData(key, value);

        public string Start(int port, string physicalDir)
        {
            string prefix = "http://127.0.0.1:" + port + "/";
            listener = new HttpListener();
            listener.Prefixes.Add(prefix);
            listener.Start();
            var thread = new Thread(() =>
            {
                while (listener.IsListening)
                {
                    HttpListenerContext context = listener.GetContext();
                    ThreadPool.QueueUserWorkItem(_ => HttpRuntime.ProcessRequest(new ListenerWorkerRequest(context, physicalDir)));
                }
            }) { IsBackground = true };
            thread.Start();
            return prefix;
        }
    }
}
