/*
 * Streams a URL's response into the file at path on a background thread that the constructor
 * starts, while callers poll Percentage and Done or call Cancel. Get adds each 16 KB chunk to
 * bytesRead, records any exception message, and sets done in finally.
 */
using System;
using System.Net;
using System.IO;
using System.Threading;
using System.Runtime.InteropServices;

namespace DBHTTPRequest
{
	[ComVisible(true)]
	public class FileRequestClass : FileRequest
	{
		public FileRequestClass(String url, String path) {
			this.url = url;
			this.path = path;
			done = false;
			cancel = false;
			errorMessage = "";
			thread = new Thread(new ParameterizedThreadStart(Get));
			thread.Start(this);
		}
		private void Get(Object o) {
			HttpWebResponse response = null;
			Stream target = null;
			try {
				HttpWebRequest req = (HttpWebRequest) HttpWebRequest.Create(url);
				ProxySetter.SetProxy(req);
				response = (HttpWebResponse) req.GetResponse();

				Stream stream = response.GetResponseStream();
				// ContentLength is -1 when the server sends no length, and Percentage then reports
				// 0.
				fileSize = response.ContentLength;
					
				target = new FileStream(path, FileMode.Create);
				Byte[] buffer = new Byte[16384]; 
				int n;
				n = stream.Read(buffer,0,16384);
				// Cancel is checked only between chunks, so the loop stops after the current read
				// and the partly written file is closed, not deleted.
				while (n > 0 && !cancel) {
					bytesRead += n;
					target.Write(buffer,0,n);
					n = stream.Read(buffer,0,16384);
				}
				target.Close();
				stream.Close();
				response.Close();
			}
			catch (Exception e) {
				errorMessage = String.Copy(e.Message);
			}
			finally {
				try {
					if (target != null) target.Close();
				}
				catch (IOException) { }
				if (response != null) response.Close();
				done = true;
			}
		}
		public int Percentage {
			get {
				if (fileSize <= 0) {
					return 0;
				}
				// For example, 8192 bytes read of 32768 gives 819200 / 32768 = 25.
				return (int) (bytesRead * 100 / fileSize);
			}
		}
		public Boolean Done {
			get {
				if (done) {
					thread.Join();
				}
				return done;
			}
		}
		public String Error { get { 
			if (cancel) {
				errorMessage = "Cancelled";
			}
			return errorMessage; 
		}
		}
		public void Cancel() {
			cancel = true;
			// This blocks until the worker leaves its loop and closes the file.
			thread.Join();
		}
	

		private Boolean done;
		private String url;
		private String path;
		private String errorMessage;
		private long fileSize;
		private long bytesRead;
		private Thread thread;
		private Boolean cancel;
	}
}
