/*
 * COM-visible contract for polling a text download: completion flag, body and error message.
 */
using System;
using System.Runtime.InteropServices;

namespace DBHTTPRequest
{
	[ComVisible(true)]
	public interface DataRequest
	{
		Boolean Done { get; }
		String Data { get; }
		String Error { get; }
	}
}
