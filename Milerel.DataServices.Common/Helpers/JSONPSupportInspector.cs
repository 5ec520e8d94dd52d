using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Dispatcher;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using System.Web;
using Milerel.Logging;

namespace Milerel.DataServices.Common.Helpers
{
	/// <summary>
	/// Message inspector that wraps JSON replies in a JSONP callback and turns FileDownload replies
	/// into raw bytes. Per-request state travels in the correlation state, so the pair
	/// AfterReceiveRequest/BeforeSendReply does not rely on one instance handling one request at a time.
	/// </summary>
	internal class JSONPSupportInspector : IDispatchMessageInspector
	{
		//new instance of logger
		static Logger _logger = LogManager.GetCurrentClassLogger();
		static Logger _requestLogger = LogManager.GetLogger("Milerel.DataServices.RequestResponse");

		static readonly System.Text.Encoding encoding = System.Text.Encoding.UTF8;
		private const string FileDownloadOperationName = "FileDownload";
		/// <summary>
		/// Accepts dotted JavaScript identifiers only, e.g. "cb", "app.handlers.onData" or "$_x1";
		/// anything with brackets, quotes or spaces fails, so the name can be written raw in front
		/// of "(".
		/// </summary>
		private static readonly Regex CallbackNamePattern = new Regex(@"^[A-Za-z_$][A-Za-z0-9_$]*(\.[A-Za-z_$][A-Za-z0-9_$]*)*$", RegexOptions.CultureInvariant);
		private static readonly object FileDownloadCorrelationState = new object();

        #region IDispatchMessageInspector methods

        /// <summary>
        /// Returns the callback name as correlation state when JSON is requested with a usable
        /// $callback; otherwise returns a file download marker or null, and BeforeSendReply does not wrap the reply.
        /// </summary>
        public object AfterReceiveRequest(ref Message request, IClientChannel channel, InstanceContext instanceContext)
		{
			// For support of serializing jsonp.   Note, this only works when a .svc exists in the Service.Host for this shared library.
			var httpRequest = (HttpRequestMessageProperty)request.Properties[HttpRequestMessageProperty.Name];

			// Without a URI template match there are no query parameters to inspect, so neither
			// $format nor $callback is handled.
			if (request.Properties.ContainsKey("UriTemplateMatchResults"))
			{
				var uriTemplateMatch = (UriTemplateMatch)request.Properties["UriTemplateMatchResults"];
				var contentType = httpRequest.Headers["Content-Type"]; ;
				var format = uriTemplateMatch.QueryParameters["$format"];

				// JSON is selected either by $format=json (any case) or by a JSON request
				// Content-Type.
				if ("json".Equals(format, StringComparison.InvariantCultureIgnoreCase) || (!string.IsNullOrEmpty(contentType) && contentType.ToLower().Contains("application/json")))
				{
					//NOTE: according to Oasis odata spec section 10.3.2.2 - should NOT include $format parameter if Accept header is provided 
					//      good reference at: http://www.odata.org/developers/protocols/json-format --> check out section 4.2 on format query string parameter
					uriTemplateMatch.QueryParameters.Remove("$format");
					// $format is removed and the Accept header set instead, so the data service
					// negotiates JSON from the header alone.
					httpRequest.Headers["Accept"] = "application/json, text/plain;q=0.5";
					httpRequest.Headers["Accept-Charset"] = "utf-8";

					// return callback function name as correlationState
					var jsonp = uriTemplateMatch.QueryParameters["$callback"];
					if (!string.IsNullOrEmpty(jsonp))
					{
						// $callback is removed even when the name is rejected, so the data service
						// never sees it.
						uriTemplateMatch.QueryParameters.Remove("$callback");
						if (IsCallbackName(jsonp))
							return jsonp;

						// A rejected name falls through and the reply is sent as plain JSON with
						// no wrapping.
						_logger.Debug("Ignoring $callback value that is not a JavaScript function name.");
					}
				}
				else
					uriTemplateMatch.QueryParameters.Remove("$format");
			}

			Uri viaUri = request.Properties.Via;
			_requestLogger.Debug("In AfterReceiveRequest() URI: {0}", viaUri.OriginalString);
			_logger.Trace("Headers: {0}", GetHeaders(httpRequest));

			// True only when a path segment equals "FileDownload" exactly; Segments keep their
			// trailing "/", so a middle segment such as "FileDownload/" does not match.
			if (viaUri != null && viaUri.Segments.Contains(FileDownloadOperationName))
				return FileDownloadCorrelationState;

			return null;
		}

		public void BeforeSendReply(ref Message reply, object correlationState)
		{
            //Returns Json.NET serialized data for WebInvoke
            //in certain scenarios, serialized data may not be available in the HttpContext item & STJ serialized XML in message body is returned, which is handled in the else block
            //Json.Net handles null values appropriately
            try
            {
                // JSONP takes precedence over the file download and Response-Handled branches
                // below.
                if (correlationState != null && correlationState is string)
                {
                    string jsonp = (string)correlationState;
                    bool isText = false;

                    var httpResponse = reply.Properties[HttpResponseMessageProperty.Name] as HttpResponseMessageProperty;
                    if (httpResponse != null)
                    {
                        var contentType = httpResponse.Headers["Content-Type"];
                        if (contentType != null)
                        {
                            // A text/plain body is a bare string, so it is quoted and escaped
                            // below to form a JavaScript string argument.
                            isText = contentType.StartsWith("text/plain", StringComparison.InvariantCultureIgnoreCase);
                            if (isText)
                            {
                                httpResponse.Headers["Content-Type"] = "text/javascript;charset=utf-8";
                            }
                            else if (contentType.StartsWith("application/json", StringComparison.InvariantCultureIgnoreCase))
                            {
                                //  be fully JSONP compliant, change Content-Type to text/javascript.
                                httpResponse.Headers["Content-Type"] = contentType.Replace("application/json", "text/javascript");
                            }
                        }
                    }
                    //BinaryMessageEncoder unwraps the message body and need to get the XMLReader
                    var xmlReader = reply.GetReaderAtBodyContents();
                    //This is from the BinaryMessageDecoder.  Must move beginning of file.  The body is a 
                    // byte range.  Hence, has no knowledge of the XML it is dealing with.  This is very much a hack, 
                    // but it seems to work.
                    xmlReader.ReadStartElement();

                    // The body text comes from HttpContext when Json.NET already serialized it,
                    // otherwise from the base64 bytes of the raw message body.
                    string jsonString = string.Empty;

                    if (string.Equals(HttpContext.Current.Response.Headers["Response-Handled"], bool.TrueString, StringComparison.InvariantCultureIgnoreCase))
                    {
                        //Response Header is set only when Json.Net serialization is done & format request parameter is passed
                        //Remove Header
                        HttpContext.Current.Response.Headers.Remove("Response-Handled");
                            
						if (HttpContext.Current.Items["response_content"] != null) { jsonString = HttpContext.Current.Items["response_content"].ToString();
                    }
                        else { jsonString = string.Empty; }
                    }
                    else
                    { jsonString = encoding.GetString(xmlReader.ReadContentAsBase64()); }

                    if (isText)
                    {
                        // For example, a body of He said "hi" becomes "He said \"hi\"".
                        jsonString = "\"" + QuoteJScriptString(jsonString) + "\"";
                    }

                    // For example, callback "cb" and body {"a":1} give cb({"a":1}).
                    jsonString = jsonp + "(" + jsonString + ")";

                    var writer = Message.CreateMessage(MessageVersion.None, "", new Writer(jsonString));
                    // Copying the properties carries over the response headers changed above,
                    // including Content-Type.
                    writer.Properties.CopyProperties(reply.Properties);
                    reply = writer;
                }
                else if (ReferenceEquals(correlationState, FileDownloadCorrelationState))
                {
                    var httpResponse = reply.Properties[HttpResponseMessageProperty.Name] as HttpResponseMessageProperty;
                    if (httpResponse != null)
                    {
                        httpResponse.Headers["Content-Type"] = "application/octet-stream";
                    }

                    // The reply body is dropped and only the headers are kept, with Content-Type
                    // forced to octet-stream.
                    var writer = Message.CreateMessage(MessageVersion.None, "", new EmptyBodyWriter());
                    writer.Properties.CopyProperties(reply.Properties);
                    reply = writer;
                    _logger.Debug("In BeforeSendReply() for FileDownloadOperation.");
                }
                else if (string.Equals(HttpContext.Current.Response.Headers["Response-Handled"], bool.TrueString, StringComparison.InvariantCultureIgnoreCase))
                {
                    string jsonString;
                    //Response Header is set only when Json.Net serialization is done
                    //Serialized Json content is directly available in WebInvoke methods
                    if (HttpContext.Current.Items["response_content"] != null) { jsonString = HttpContext.Current.Items["response_content"].ToString(); }
                    else { jsonString = string.Empty; }

                    //Message Body only needs Serialized Json content, not Header Info when Json.Net serialization is used
                    var writer = Message.CreateMessage(MessageVersion.None, "", new Writer(jsonString));
                    writer.Properties.CopyProperties(reply.Properties);
                    reply = writer;

                    //Remove Header
                    HttpContext.Current.Response.Headers.Remove("Response-Handled");
                }
            }
            catch (Exception ex)
            {
                // Logged and rethrown so the channel still sees the failure.
                _logger.ErrorException("Exception thrown in BeforeSendReply()", ex);
                throw;
            }
		}

        #endregion

        private string GetHeaders(HttpRequestMessageProperty httpMsg)
		{
			if (httpMsg != null)
			{
				StringBuilder builder = new StringBuilder();

				foreach (string key in httpMsg.Headers.AllKeys)
					builder.AppendFormat("{0}{1}:{2}", Environment.NewLine, key, httpMsg.Headers[key]);

				return builder.ToString();
			}

			return string.Empty;
		}

		/// <summary>
		/// The 256-character cap bounds the callback length before the pattern is matched.
		/// </summary>
		private static bool IsCallbackName(string name)
		{
			return name.Length <= 256 && CallbackNamePattern.IsMatch(name);
		}

		private bool IsEntityRequest(Uri viaUri)
		{
			return viaUri.OriginalString.Contains("()");
		}

		private void LogEntityResponse()
		{

		}

		/// <summary>
		/// Writes the content as UTF-8 inside a single "Binary" element as base64, the shape a
		/// raw-bytes message encoder unwraps into plain bytes.
		/// </summary>
		private class Writer : BodyWriter
		{
			private string content;
			public Writer(string content)
				: base(false)
			{
				this.content = content;
			}
			protected override void OnWriteBodyContents(XmlDictionaryWriter writer)
			{
				writer.WriteStartElement("Binary");
				byte[] messageBytes = encoding.GetBytes(content);
				writer.WriteBase64(messageBytes, 0, messageBytes.Length);
				writer.WriteEndElement();
			}
		}

		private class EmptyBodyWriter : BodyWriter
		{
			public EmptyBodyWriter()
				: base(false)
			{
			}

			protected override void OnWriteBodyContents(XmlDictionaryWriter writer)
			{

			}
		}

		private static string QuoteJScriptString(string s)
		{
			if (string.IsNullOrEmpty(s))
			{
				return string.Empty;
			}

			StringBuilder b = null;

			int startIndex = 0;
			int count = 0;
			for (int i = 0; i < s.Length; i++)
			{
				char c = s[i];

				// Append special characters as a bunch
				if (c == '\t' || c == '\n' || c == '\r' || c == '\f' || c == '\b' || c == '\"' || c == '\\' || c < ' ' || c > 127)
				{
					if (b == null)
					{
						b = new StringBuilder(s.Length + 6);
					}

					if (count > 0)
					{
						// Flushes the pending run of plain characters before the escape sequence
						// is appended.
						b.Append(s, startIndex, count);
					}

					startIndex = i + 1;
					count = 0;
				}

				switch (c)
				{
					case '\b':
						b.Append(@"\b");
						break;
					case '\t':
						b.Append(@"\t");
						break;
					case '\n':
						b.Append(@"\n");
						break;
					case '\f':
						b.Append(@"\f");
						break;
					case '\r':
						b.Append(@"\r");
						break;
					case '\"':
						b.Append(@"\""");
						break;
					case '\\':
						b.Append(@"\\");
						break;
					default:
						if (c < ' ' || c > 127)
						{
							b.AppendFormat(System.Globalization.CultureInfo.InvariantCulture, @"\u{0:x4}", (int)c);
						}
						else
						{
							count++;
						}
						break;
				}
			}
		
			string t;
			if (b == null)
			{
				t = s;
			}
			else
			{
				// Flushes the plain characters that follow the last escape.
				if (count > 0)
				{
					b.Append(s, startIndex, count);
				}

				t = b.ToString();
			}
		
			return t;
		}
	}
}
