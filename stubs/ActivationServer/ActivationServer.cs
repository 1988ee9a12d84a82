// Stand-in for the activation web server that ObveTra's LicenceManager calls
// ({activationUrl}/activate4.php and /evaluate4.php). It listens on 127.0.0.1 only and answers every
// request with an error status in the server's reply format (RESPONSE, STATUS=ERROR, COMMENT=...,
// END): no activation code, evaluation or revocation is ever granted.
using System;
using System.Net;
using System.Text;
using System.Threading;

namespace ActivationServer
{
    public class ActivationServer : IDisposable
    {
        /// <summary>Address used when none is given</summary>
        public const string DefaultPrefix = "http://127.0.0.1:8421/";

        readonly HttpListener listener_ = new HttpListener();

        /// <summary>
        /// Starts listening on prefix (for example "http://127.0.0.1:8421/")
        /// </summary>
        public ActivationServer(string prefix)
        {
            listener_.Prefixes.Add(prefix);
            listener_.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        void Serve()
        {
            while (listener_.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = listener_.GetContext();
                }
                catch (Exception)
                {
                    return;
                }
                byte[] reply = Encoding.ASCII.GetBytes(Reply(context.Request.Url.AbsolutePath, context.Request.QueryString["token"], context.Request.QueryString["email"]));
                context.Response.ContentType = "text/plain";
                context.Response.ContentLength64 = reply.Length;
                context.Response.OutputStream.Write(reply, 0, reply.Length);
                context.Response.Close();
            }
        }

        /// <summary>
        /// Reply to a request for path: always an error status with a comment naming what was refused
        /// </summary>
        public static string Reply(string path, string token, string email)
        {
            string comment;
            if (path.EndsWith("/activate4.php"))
                comment = "Activation code '" + token + "' refused";
            else if (path.EndsWith("/evaluate4.php"))
                comment = "Evaluation refused for " + email;
            else
                comment = "Unknown request " + path;
            return "RESPONSE\r\nSTATUS=ERROR_REFUSED\r\nCOMMENT=" + comment + "\r\nEND\r\n";
        }

        public void Dispose()
        {
            listener_.Close();
        }

        static void Main(string[] args)
        {
            string prefix = args.Length > 0 ? args[0] : DefaultPrefix;
            using (new ActivationServer(prefix))
            {
                Console.WriteLine("Activation server stand-in on " + prefix + " (refuses every request); press Enter to stop.");
                // Without a console (started in the background) it serves until killed.
                if (Console.ReadLine() == null)
                    Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
