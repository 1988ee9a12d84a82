/*
 * COM-visible factory contract that creates data and file download requests.
 */
using System;
using System.Runtime.InteropServices;

namespace DBHTTPRequest
{
	[ComVisible(true)]
	public interface RequestFactory
	{
		DataRequest NewDataRequest(String url);
		FileRequest NewFileRequest(String url, String path);
	}
}
