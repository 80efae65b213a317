using System;
using System.Net.Sockets;
using System.Collections;
using System.Threading;

namespace BiDirectionalConnection
{
	public enum ConnectionState { csAlive = 1, csDead = 2 }
    public delegate void ConnectionError(string RemoteHost, string Error, bool Recoverable);
    public delegate HttpMessage ProcessRequestDelegate(Connection conn, HttpMessage request);
    public delegate HttpMessage CreateHeartBeatDelegate();
    public delegate bool StopRequested();
    public  delegate HttpMessage CreateNewMessage();

    public class Connection : IDisposable
	{
		const int TX_RX_TIMEOUT_MILLISECONDS = 60000;
		const int HEARTBEAT_TIME_MILLISECONDS = 30000;

        Socket _socket = null;
        NetworkStream _stream = null;
        Hashtable _table = Hashtable.Synchronized(new Hashtable());
        ProcessRequestDelegate	DelegateRequest = null;
		CreateHeartBeatDelegate DelegateHeartBeat = null;
        CreateNewMessage DelegateNewMessage = null;
        ConnectionError DelegateError = null;
        StopRequested DelegateStopRequested = null;
		Queue	_queue = Queue.Synchronized(new Queue());

        private bool Continue = true;
        private bool ThreadStarted = false;
		#region Constructors
		public Connection(Socket socket)
		{
			_socket = socket;
			_stream = new NetworkStream(_socket, false);
		}
        public Connection(Socket socket, CreateNewMessage delegateNewMessage)
            : this(socket)
        {
            DelegateNewMessage = delegateNewMessage;
        }
		public Connection(Socket socket, ProcessRequestDelegate delegateRequest, CreateNewMessage delegateNewMessage) : this(socket, delegateNewMessage)
		{
			DelegateRequest = delegateRequest;
		}

        public Connection(Socket socket, ProcessRequestDelegate delegateRequest, CreateHeartBeatDelegate delegateHeartBeat, CreateNewMessage delegateNewMessage)
			: this(socket, delegateRequest, delegateNewMessage)
		{
			DelegateHeartBeat = delegateHeartBeat;
		}

        public Connection(Socket socket, ProcessRequestDelegate delegateRequest, CreateHeartBeatDelegate delegateHeartBeat, CreateNewMessage delegateNewMessage, ConnectionError delegateError)
            : this(socket, delegateRequest, delegateHeartBeat, delegateNewMessage)
        {
            DelegateError = delegateError;
        }
	
		public Connection(Socket socket, ProcessRequestDelegate delegateRequest, CreateHeartBeatDelegate delegateHeartBeat, CreateNewMessage delegateNewMessage, ConnectionError delegateError, StopRequested delegateStopReq)
			: this(socket, delegateRequest, delegateHeartBeat, delegateNewMessage, delegateError)
		{
            DelegateStopRequested = delegateStopReq;
		}
	
		#endregion

        #region IDisposable Members

        public void Dispose()
        {
                CleanUpResources();

                // Take this object off of the finalization queue
                // and prevent finalization code for this object
                // from executing a second time.
                GC.SuppressFinalize(this);

        }
        #endregion

        private void CleanUpResources()
        {
            Continue = false;
            _socket.Close();
        }

        ~Connection()
        {
            CleanUpResources();

        }

		public void StartThread()
		{
			Thread thread = new Thread(new ThreadStart(ThreadProc));
			thread.Start();
			ThreadStarted = true;
		}

		public IAsyncResult BeginSendMessage(HttpMessage request)
		{
			request.CorrelationID = Guid.NewGuid().ToString();
            IAsyncResult async = new HttpAsyncResult(); 
            _table[request.CorrelationID] = async;
            // lock is for multi threaded concurrency
            lock (this) 
            {
                request.Send(_stream);
            }

            return(async);
		}
		public HttpMessage EndSendMessage(IAsyncResult async)
		{
            HttpMessage response = null;
			if (async.IsCompleted == false)
			{
				if (async.AsyncWaitHandle.WaitOne(TX_RX_TIMEOUT_MILLISECONDS, false))
				{
					response = (HttpMessage)_table[async];
				}
				else
				{
					response = new HttpMessageException("400", "Timeout Expired").Error;
				}
			}
			else
			{
				response = (HttpMessage)_table[async];
			}
			_table.Remove(async);
			return(response);
		}
		void ProcessResponse(HttpMessage response)
		{
			HttpAsyncResult async = (HttpAsyncResult)_table[response.CorrelationID];
			if (async != null)
			{
				_table.Remove(response.CorrelationID);
				_table[async] = response;
				async.Set();
			}

		}
		/// <summary>
		/// Queues messages for the actual processing thread to handle. 
		/// Can't process synchronous since the client won't read until we return.
		/// Besides its a good idea for the server to process requests in a queue thread
		/// where the queue never gets too big because its always taken off the queue.
		/// </summary>
		/// <param name="request"></param>
		void ProcessRequest(HttpMessage request)
		{
			_queue.Enqueue(request);
			Thread thread = new Thread(new ThreadStart(ProcessRequestThreadProc));
			thread.Start();
		}

		void ProcessRequestThreadProc()
		{
			try
			{
				while(_queue.Count > 0)
				{
					HttpMessage request;
					// Another worker may take the last request between the count and the dequeue.
					lock(_queue.SyncRoot)
					{
						if(_queue.Count == 0) break;
						request = (HttpMessage)_queue.Dequeue();
					}
					HttpMessage response = DelegateRequest(this, request);
					response.CorrelationID = request.CorrelationID;
					lock(this)
					{
						response.Send(_stream);
					}
				}
			}
			catch(Exception error)
			{
				Continue = false;
				ReportError(error.Message, true);
			}
		}

        void CreateHeartBeatsThread()
        {
            if(DelegateHeartBeat != null)
            {
                Thread thread = new Thread(new ThreadStart(CreateHeartBeatsThreadProc));
                thread.Start();
            }
        }

		void CreateHeartBeatsThreadProc()
		{
            if(DelegateHeartBeat != null)
            {
                while (Continue)
                {
                    try
                    {
                        HttpMessage request = DelegateHeartBeat();
                        EndSendMessage(BeginSendMessage(request));
                        BrokenSleep(HEARTBEAT_TIME_MILLISECONDS); 
                    }
                    catch (Exception error)
                    {
                        Continue = false;
                        ReportError(error.Message, true);
                    }
                }
            }
		}

        //So that we can break the heart beat while its sleeping. Otherwise
        //We get an exception at exit. Should have used events.
		void BrokenSleep(int SleepForMilliSeconds)
		{
            if (DelegateStopRequested == null)
            {
                System.Threading.Thread.Sleep(SleepForMilliSeconds);
                return;
            }
            int milliSecondsSinceRequest = 0;
            while (milliSecondsSinceRequest <= SleepForMilliSeconds)
            {
                if(DelegateStopRequested())
                {
                    Continue = false;
                    return;
                }
                System.Threading.Thread.Sleep(1000);
                milliSecondsSinceRequest += 1000;
            }
		}

		/// <summary>
		/// Repeatedly reads from the input stream. Responses are processed immediately
		/// by finding their async and setting it. Requests are queued.
		/// </summary>
		void ThreadProc()
		{
			CreateHeartBeatsThread();
			while(Continue)
			{
				try
				{
                    HttpMessage request=null;
                    if (DelegateNewMessage != null)
                    {
                        request = DelegateNewMessage();
                    }
                    else
                    {
                        request = new HttpMessage();
                    }
					request.Receive(_stream);
					if (request.IsResponse)
					{
						ProcessResponse(request);
					}
					else
					{
						ProcessRequest(request);
					}
				}
				catch(HttpMessageException error)
				{
					Continue = false;
					try
					{
						lock(this)
						{
							error.Error.Send(_stream);
						}
					}
					catch(Exception sendError)
					{
						ReportError(sendError.Message, true);
					}
				}
				catch(Exception error)
				{
					// A read that fails because Dispose closed the socket is no error to report.
					if (Continue) ReportError(error.Message, true);
					Continue = false;
				}
			}

		}
		/// <summary>
		/// Called if someone else has no thread to process data.
		/// </summary>
		/// <param name="request"></param>
		/// <returns>A response which will be syncronously returned.</returns>
		/// <remarks> The thread started here stays to read the responses of later requests and to
		/// send heartbeats. Dispose ends it, as it ends a thread started by StartThread.
		/// </remarks>
		public HttpMessage SendRequest(HttpMessage request)
		{
			if(ThreadStarted == false)
			{
				StartThread();
			}
			HttpMessage response = EndSendMessage(BeginSendMessage(request));
			return(response);
		}
        void ReportError(string Error, bool Recoverable)
        {
            if (DelegateError != null)
                DelegateError(RemoteHost, Error, Recoverable);
        }

		#region Properties
		public string RemoteHost
		{
            get
            {
                if ((_socket != null) && (_socket.Connected))
                    return(_socket.RemoteEndPoint.ToString());
                else
                    return (String.Empty);
            }
		}
		public ConnectionState State
		{
            get
            {
                if (((_socket != null) && (_socket.Connected)) &&
                    (Continue == true))
                    return(ConnectionState.csAlive);
                else
                    return(ConnectionState.csDead);
            }
		}
		#endregion
	}
}
