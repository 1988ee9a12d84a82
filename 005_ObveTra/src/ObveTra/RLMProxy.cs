using System;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;

namespace ObveTra
{
    /// <summary>
    /// Represents a connection to an RLM server
    /// </summary>
    public partial class RLMProxy : IDisposable
    {
        /// <summary>
        /// RLM handle
        /// </summary>
        unsafe rlm_handle* handle_;

        /// <summary>
        /// If true check out use licence server is used (network licence)
        /// </summary>
        bool useLicenceServer_;

        /// <summary>
        /// Check status code returned by rlm_stat
        /// </summary>
        private unsafe void CheckStatus()
        {
            // Passes the handle's current native status to the CheckStatus overload that takes a
            // code.
            CheckStatus(Module1.rlm_stat(handle_));
        }
        
        /// <summary>
        /// Create a new instance and connect to the RLM server
        /// </summary>
        /// <param name="source">RLM server</param>
        /// <param name="useLicenceServer">If true use licence server - i.e. for network licences</param>
        public unsafe RLMProxy(String source, [MarshalAsAttribute(UnmanagedType.U1)] bool useLicenceServer)
        {
            useLicenceServer_ = useLicenceServer;
            // The native string is deleted as soon as rlm_init returns and is not kept by this
            // class.
            sbyte* psource = Module1.CDotNetToNewString(source);
            Console.WriteLine("Init RLM");
            handle_ = Module1.rlm_init(psource, 0, null);
            Module1.delete(psource);

            // A status of -102 straight after init lets the proxy be built without going through
            // CheckStatus. Every other status is passed on. ModuleLicence later treats any
            // non-zero Status as no usable server.
            if (Module1.rlm_stat(handle_) != -102)
                CheckStatus();

            
        }

        /// <summary>
        /// Destroy instance
        /// </summary>
        private void CleanUpManaged()
        {
            CleanUpUnmanaged();
        }

        /// <summary>
        /// Destroy instance
        /// </summary>
        private unsafe void CleanUpUnmanaged()
        {
            try
            {
                // Clearing the handle after closing makes a second Dispose skip rlm_close.
                if (handle_ != (rlm_handle*)null)
                {
                    Console.WriteLine("Close RLM");
                    Module1.rlm_close(handle_);
                    handle_ = null;
                }
            }
            catch (Exception E)
            {
                // Ordinary close errors are logged and swallowed so Dispose does not pass them on.
                Console.WriteLine("Close RLM: "+E.Message);
            }

        }

        /// <summary>
        /// Set environment variables
        /// </summary>
        /// <param name="name">Variable name</param>
        /// <param name="value">Variable value</param>
        public static unsafe void SetEnv(String name, String value)
        {
            // Builds a single "name=value" string, for example SetEnv("A", "b") passes "A=b".
            sbyte* penv = Module1.CDotNetToNewString(name+"="+value);
            Module1.rlm_putenv(penv);
            Module1.delete(penv);
        }

        /// <summary>
        /// Return connection status
        /// </summary>
        public unsafe int Status
        {
            get
            {
                // Zero is the only value ModuleLicence accepts before it checks out a licence.
                return Module1.rlm_stat(handle_);
            }
        }

        /// <summary>
        /// Checkin licence
        /// </summary>
        /// <param name="licence"></param>
        public unsafe void CheckIn(RLMLicence licence)
        {
            try
            {
                // Once this proxy is disposed the native check-in is skipped. Licences must
                // therefore be checked in or disposed before their proxy.
                if (handle_ != (rlm_handle*)null)
                {
                    Console.WriteLine("Check In Licence");
                    Module1.rlm_checkin(licence.licence_);
                }
            }
            catch (Exception E)
            {
                // Errors are logged, not rethrown, so RLMLicence.CheckIn still clears its pointer
                // afterwards.
                Console.WriteLine("Check In Licence: "+E.Message);
            }
        }

        [HandleProcessCorruptedStateExceptions()]
        protected virtual void Dispose([MarshalAsAttribute(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
                CleanUpManaged();
            else
                CleanUpUnmanaged();

        }
	
		public void Dispose()
		{
			Dispose(true);
			System.GC.SuppressFinalize(this);
		}
		
    }
}
