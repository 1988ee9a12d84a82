/*
 * Downloads a URL's response body as text on a background thread that the constructor starts, so
 * callers poll Done and then read Data or Error. Get stores either the body in data or the
 * exception message in errorMessage, and it sets done as its last step, in the finally block.
 */
using System;
using System.Net;
using System.IO;
using System.Text;
using System.Threading;
using System.Runtime.InteropServices;

namespace DBHTTPRequest
{
	[ComVisible(true)]
	public class DataRequestClass : DataRequest
	{
		public DataRequestClass(String url) {
			this.url = url;
			done = false;
			data = "";
			errorMessage = "";
			thread = new Thread(new ParameterizedThreadStart(Get));
			thread.Start(this);
		}
		private void Get(Object o) {
			HttpWebResponse response = null;
			try {
				HttpWebRequest req = (HttpWebRequest) HttpWebRequest.Create(url);
				ProxySetter.SetProxy(req);
				response = (HttpWebResponse) req.GetResponse();

				Stream stream = response.GetResponseStream();
				StreamReader reader = new StreamReader(stream, Encoding.ASCII);
				data = reader.ReadToEnd();
				reader.Close();
				response.Close();
			}
			catch (Exception e) {
				errorMessage = e.Message;
			}
			finally {
				if (response != null) response.Close();
				// This is set in finally so that Done becomes true after both success and failure.
				done = true;
			}
		}
		public Boolean Done {
			get {
				if (done) {
					// Join returns almost at once here because the worker has already reached its
					// final step.
					thread.Join();
				}
				return done;
			}
		}
		public String Data { get { return data; } }
		public String Error { get { return errorMessage; } }

		private Boolean done;
		private String url;
		private String data;
		private String errorMessage;
		private Thread thread;
	}
}
