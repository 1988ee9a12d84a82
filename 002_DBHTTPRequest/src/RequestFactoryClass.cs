/*
 * Creates request objects for COM callers, and each download begins at once because the request
 * constructors start their worker threads.
 */
using System;
using System.Runtime.InteropServices;

namespace DBHTTPRequest
{
	[ComVisible(true)]
	public class RequestFactoryClass : RequestFactory
	{
		public RequestFactoryClass() {
		}

		public DataRequest NewDataRequest(String url) {
			return new DataRequestClass(url);
		}
		public FileRequest NewFileRequest(String url, String path) {
			return new FileRequestClass(url, path);
		}
		
	}
}
