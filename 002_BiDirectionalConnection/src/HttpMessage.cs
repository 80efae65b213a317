/*
 * Models one HTTP-style message, either a request (Verb, RequestUri, Version) or a response
 * (Version, Status, Reason), told apart only by whether Verb is set. Send writes the start line
 * and the Headers table as UTF-8 text, followed by the raw body bytes. Receive reads the header
 * block up to the blank line, parses it into those fields and the table, then reads exactly
 * Content-Length body bytes. Correlation-Id, Sequence-Num and Content-Length are kept only in
 * Headers and are reached through typed properties. Parse failures surface as an
 * HttpMessageException carrying a 400 reply.
 */
using System;
using System.IO;
using System.Collections;
using System.Net.Sockets;
using System.Text;
	

namespace BiDirectionalConnection
{
    public delegate void HttpMessageError(string Error, bool Recoverable);
	public class HttpMessage
	{
		public string Verb;
		public string RequestUri;
		public string Version;
		public string Status;
		public string Reason;
        public Hashtable Headers = Hashtable.Synchronized(new Hashtable());
		byte [] body = new byte[] {};
        HttpMessageError DelegateError = null;
		public HttpMessage()
		{
			CorrelationID = string.Empty;
			Version = "HTTP/1.1";
		}

		public HttpMessage(HttpMessageError delegateError) : this()
		{
			DelegateError = delegateError;
		}
		#region Send & Receive
		public void Send(NetworkStream stream)
		{
			try
			{
				// Requests with no id get a fresh GUID here, while responses keep the id copied
				// from their request.
				if((IsResponse == false) && (CorrelationID == string.Empty))
				{
					CorrelationID = Guid.NewGuid().ToString();
				}
				byte [] header = HeaderAsBytes;
				stream.Write(header, 0, header.Length);
				stream.Write(body, 0, body.Length);
				stream.Flush();
			}
			catch(Exception error)
			{
				// With no error delegate the failure propagates to the caller; otherwise it is
				// reported as recoverable and swallowed.
				if (DelegateError == null) throw;
				ReportError(error.Message, true);
			}


		}

		byte [] HeaderAsBytes
		{
			get
			{
				StringBuilder header = new StringBuilder();
				if(IsResponse == true)
				{
					header.Append(Version);
					header.Append(' ');
					header.Append(Status);
					header.Append(' ');
					header.Append(Reason);
				}
				else
				{
					header.Append(Verb);
					header.Append(' ');
					header.Append(RequestUri);
					header.Append(' ');
					header.Append(Version);
				}
				header.Append("\r\n");
				lock(Headers)
				{
                    IDictionaryEnumerator e = Headers.GetEnumerator();
					while(e.MoveNext())
					{
						header.Append(e.Key as string);
						header.Append(": ");
						header.Append(e.Value as string);
						header.Append("\r\n");
					}
				}
				header.Append("\r\n");
				// Leading spaces left by a null or empty first field are dropped, so a null
				// Version turns " 400 Timeout" into "400 Timeout".
				return(Encoding.UTF8.GetBytes(header.ToString().TrimStart(new Char [] {' '})));
			}
		}
		void ThrowBadRequest(string reason)
		{
			throw new HttpMessageException("400", reason);
		}

		void ThrowBadRequest()
		{
			throw new HttpMessageException("400", "Bad Request");
		}

		/// <summary>
		/// Rewinds the captured header bytes and rebuilds the text up to the first blank line, so
		/// the 400 reason echoes what was received.
		/// </summary>
		void ThrowBadRequest(MemoryStream mem)
		{
			string fullheader = "";
			string line;
			mem.Position = 0;
			StreamReader lines = new StreamReader(mem, Encoding.UTF8);
			line = lines.ReadLine();
			while((line != null) && (line != string.Empty))
			{
				fullheader += line + "\r\n";
				line = lines.ReadLine();
			}
			throw new HttpMessageException("400", "Bad Request: '" + fullheader + "'\r\n");
		}

		public void Receive(NetworkStream stream)
		{
			MemoryStream mem = new MemoryStream();
			bool firstCRLFound = false;
			while(true)
			{
				int nextByte = stream.ReadByte();
				// A line that starts with CR is the blank line ending the header block, so its CR
				// and following byte are kept and reading stops.
				if(nextByte == 13)
				{
					mem.WriteByte((byte)nextByte);
					nextByte = stream.ReadByte();
					mem.WriteByte((byte)nextByte);
					firstCRLFound = true;
					break;
				}
				// Copies one header line byte by byte up to its CR; end of stream mid-line becomes
				// a 400.
				while(nextByte != 13)
				{
					mem.WriteByte((byte)nextByte);
					nextByte = stream.ReadByte();
					if(nextByte == -1) ThrowBadRequest("End of Stream occurred, when it wasn't expected.");
				}
				mem.WriteByte((byte)nextByte);
				nextByte = stream.ReadByte();
				mem.WriteByte((byte)nextByte);
				if(((firstCRLFound == true) && (stream.DataAvailable == false)))
				{
					break;
				}
			}

			mem.Position = 0;
			StreamReader sr = new StreamReader(mem, Encoding.UTF8);

			//first line is different, parse that first
			string line = sr.ReadLine();
			int indexofblank = line.IndexOf(' ');
			if (indexofblank == -1) ThrowBadRequest(mem);
			string startWord = line.Substring(0, indexofblank);

			// A first word starting with HTTP marks a status line, e.g. "HTTP/1.1 200 OK" gives
			// Version HTTP/1.1, Status 200 and Reason "OK", with any later spaces staying in
			// Reason.
			if(startWord.ToUpper().StartsWith("HTTP") == true)
			{
				Version = startWord;
				line = line.Substring(indexofblank + 1);

				indexofblank= line.IndexOf(' ');
				if (indexofblank == -1) ThrowBadRequest(mem);
				Status = line.Substring(0, indexofblank);
				Reason = line.Substring(indexofblank + 1);
			}
			else
			{
				Verb = startWord;
	 
				// For "GET /a HTTP/1.1" this yields Verb GET, RequestUri /a and Version HTTP/1.1.
				line = line.Substring(indexofblank + 1);
				indexofblank= line.IndexOf(' ');
				if (indexofblank == -1) ThrowBadRequest(mem);
				RequestUri =line.Substring(0, indexofblank);
				Version = line.Substring(indexofblank + 1);
			}

			line = sr.ReadLine();

			while((line != null) && (line != string.Empty))
			{
				// Splitting at the first colon only keeps colons in values, so "Host: a:80" gives
				// key Host and value a:80. A repeated key overwrites the earlier value.
				string [] headers = line.Split(new char[] {':'}, 2);
				if (headers.Length < 2) ThrowBadRequest(mem);
				string key = headers[0].Trim();
				Headers[key] = headers[1].Trim();
				line = sr.ReadLine();
			}

			int bodyLength = ContentLength;
			if(bodyLength < 0) ThrowBadRequest("Invalid Content-Length.");
			if(bodyLength == 0) return;		
			MemoryStream bodyStream = new MemoryStream();
			// The buffer is never larger than 8192 bytes or the body, and each Read asks only for
			// the bytes still missing, so nothing past this message is consumed.
			byte [] buffer = new byte[Math.Min(bodyLength, 8192)];
			int totalBytesRead = 0;
			while(totalBytesRead < bodyLength)
			{
				int bytesRead = stream.Read(buffer, 0, Math.Min(buffer.Length, bodyLength - totalBytesRead));
				// Zero bytes means the peer closed before the declared length arrived.
				if(bytesRead == 0)
				{
					ThrowBadRequest("Expecting data on the network that is not present.");
				}
				bodyStream.Write(buffer, 0, bytesRead);
				totalBytesRead += bytesRead;
			}
			body = bodyStream.ToArray();

		}
		#endregion


		#region Properties
		public bool IsResponse
		{
			get
			{
				// A message with only Status set, such as HttpMessageException builds, therefore
				// counts as a response.
				return((Verb == null) || (Verb == string.Empty));
			}
		}
		/// <summary>
		/// The sequence number kept in the Sequence-Num header.
		/// </summary>
		public long SequenceNumber
		{
			get
			{
				string num = (Headers["Sequence-Num"] as string);
				if(num == null) return(0);
				return(long.Parse(num));
			}
			set
			{
				Headers["Sequence-Num"] = value.ToString();
			}
		}
		public string CorrelationID
		{
			get
			{
				return(Headers["Correlation-Id"] as string);
			}
			set
			{
				Headers["Correlation-Id"] = value;
			}
		}

		public int ContentLength
		{
			get
			{
				string len = (Headers["Content-Length"] as string);
				// A missing header reads as 0, so a message without Content-Length has no body; a
				// non-numeric value makes int.Parse throw.
				if(len == null) return(0);
				return(int.Parse(len));
			}	
			set
			{
				Headers["Content-Length"] = value.ToString();
			}
		}

		public string Body
		{
			get
			{
				if(ContentLength > 0)
				{
					return((new UTF8Encoding()).GetString(body));
				}
				else
				{
					return("");
				}
			}
			set
			{
				body = (new UTF8Encoding()).GetBytes(value);
				// An empty string removes the header instead of writing 0. Otherwise the header
				// holds the UTF-8 byte count, e.g. "é" gives 2.
				if(body.Length == 0)
				{
					Headers.Remove("Content-Length");
				}
				else
				{
					ContentLength = body.Length;
				}
			}
		}
		public string ToString
		{
			get
			{
				// Always uses the request layout. For a response, Verb and RequestUri are null, so
				// "  HTTP/1.1" loses its two leading spaces at the final TrimStart.
				string header = Verb + " " + RequestUri + " " +	Version + "\r\n".TrimStart(new Char [] {' '});
				lock(Headers)
				{
                    IDictionaryEnumerator e = Headers.GetEnumerator();
					while(e.MoveNext())
					{
						header += e.Key + ": " + e.Value + "\r\n";
					}
					header += Body;
				}
				header = header.TrimStart(new Char [] {' '});
				return header;
			}
		}
		public byte [] ToBytes
		{
			get
			{
				// Encodes the ToString text, which differs from the header-plus-body form that
				// Send writes.
				return((new UTF8Encoding()).GetBytes(ToString));
			}
		}

        public HttpMessage Clone()
        {
            HttpMessage request = new HttpMessage();
            IDictionaryEnumerator e = Headers.GetEnumerator();
            lock (Headers)
            {
                while (e.MoveNext())
                {
                    request.Headers[e.Key] = e.Value;
                }
            }
            request.Verb = Verb;
            request.RequestUri = RequestUri;
            request.Version = Version;
            request.Status = Status;
            request.Reason = Reason;
            // Assigning Body re-derives Content-Length from the copied text. The copy has no error
            // delegate, so its Send throws on failure.
            request.Body = Body;
            return(request);
        }

		public long Length
		{
			get
			{
				// Byte count of exactly what Send writes: the encoded header block plus the raw
				// body.
				return(HeaderAsBytes.Length + body.Length);
			}
		}

		#endregion
        void ReportError(string Error, bool Recoverable)
        {
            if (DelegateError != null)
                DelegateError(Error, Recoverable);
        }

    }
}
