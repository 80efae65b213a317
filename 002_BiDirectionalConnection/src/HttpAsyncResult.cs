/*
 * Completion handle for one pending call. It wraps a manual-reset event that Set signals; callers
 * wait on it through AsyncWaitHandle or poll it through IsCompleted.
 */
using System;
using System.Threading;

namespace BiDirectionalConnection
{
	class HttpAsyncResult : IAsyncResult
	{
		public HttpAsyncResult() : this(false)
		{
		}

        private ManualResetEvent _event = new ManualResetEvent(false);
        private bool _completedSynchronously;
		public HttpAsyncResult(bool completed)
		{
		}

		public object AsyncState
		{
			get
			{
				return null;
			}
		}
        public void Set()
        {
            _event.Set();
        }
		public WaitHandle AsyncWaitHandle
		{
			get
			{
				return _event;
			}
		}

		public bool CompletedSynchronously
		{
			get
			{
                return _completedSynchronously;
			}
		}

		public bool IsCompleted
		{
			get
			{
                // A zero-timeout wait tests the signal without blocking, and a manual-reset event
                // stays signalled once Set.
                return _event.WaitOne(0,false);				
			}
		}
	}
}
