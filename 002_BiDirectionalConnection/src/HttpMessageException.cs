/*
 * Exception carrying an HttpMessage reply built from the given status, with the reason repeated as
 * its body.
 */
using System;

namespace BiDirectionalConnection
{
	public class HttpMessageException : Exception
	{
		public HttpMessage Error;
		public HttpMessageException(string status, string reason)
		{
			Error = new HttpMessage();
			Error.Status = status;
			Error.Reason = reason;
			Error.Body = reason;
		}

	}
}
