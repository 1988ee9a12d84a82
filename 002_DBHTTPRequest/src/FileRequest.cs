/*
 * COM-visible contract for a file download that callers can poll for progress and cancel.
 */
using System;
using System.Runtime.InteropServices;

namespace DBHTTPRequest
{
	[ComVisible(true)]
	public interface FileRequest
	{
		int Percentage { get; }
		Boolean Done { get; }
		String Error { get; }
		void Cancel();
	}
}
