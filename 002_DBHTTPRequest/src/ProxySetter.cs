/*
 * Applies an HTTP proxy from user settings to a request when an address is set, and adds
 * credentials only when a username is also set.
 */
using System;
using System.Net;
using DBUtil;

namespace DBHTTPRequest
{
	class ProxySetter
	{
		public static void SetProxy(HttpWebRequest request)
		{
			String address  = UserSettings.Settings["PROXY_ADDRESS"];
			String port     = UserSettings.Settings["PROXY_PORT"]; 
			String username = UserSettings.Settings["PROXY_USERNAME"];
            String password = UserSettings.Settings["PROXY_PASSWORD"];
			
			if (address != "")
			{
				WebProxy proxy = new WebProxy();
				proxy.Address = new Uri("http://" + address + ":" + port);
				if (username != "") {
					proxy.Credentials = new NetworkCredential(username, password);
				}
				request.Proxy = proxy;
			}

		}


	}
}
