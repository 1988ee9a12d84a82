using System;

namespace ObveTra
{
    /// <summary>
    /// Check out, activation, revocation and host id of the RLM connection
    /// </summary>
    public partial class RLMProxy
    {
        /// <summary>
        /// Size of the buffers the native error text and host id calls write into
        /// </summary>
        const int bufferSize = 256;

        /// <summary>
        /// Throw an RLMException for a non-zero status code
        /// </summary>
        private void CheckStatus(int status)
        {
            if (status != 0)
                throw new RLMException(status, ErrorText(status));
        }

        private unsafe string ErrorText(int status)
        {
            sbyte* buffer = stackalloc sbyte[bufferSize];
            return Module1.CToDotNet(Module1.rlm_errstring_num(status, buffer));
        }

        /// <summary>
        /// Check out a licence of product; throws RLMException if refused
        /// </summary>
        public unsafe RLMLicence CheckOut(String product, String version)
        {
            sbyte* pproduct = Module1.CDotNetToNewString(product);
            sbyte* pversion = Module1.CDotNetToNewString(version);
            rlm_license* licence = Module1.rlm_checkout(handle_, pproduct, pversion, 1);
            Module1.delete(pproduct);
            Module1.delete(pversion);

            // A refused check out still returns a licence handle, which is released before throwing.
            int status = Module1.rlm_license_stat(licence);
            if (status != 0)
            {
                Module1.rlm_checkin(licence);
                CheckStatus(status);
            }
            return new RLMLicence(this, licence);
        }

        /// <summary>
        /// Fetch the licence of an activation key from the activation server into folder
        /// </summary>
        public unsafe void Activate(String url, String folder, String key)
        {
            sbyte* purl = Module1.CDotNetToNewString(url);
            sbyte* pfolder = Module1.CDotNetToNewString(folder);
            sbyte* pkey = Module1.CDotNetToNewString(key);
            int status = Module1.rlm_act_request(handle_, purl, pfolder, pkey);
            Module1.delete(purl);
            Module1.delete(pfolder);
            Module1.delete(pkey);
            CheckStatus(status);
        }

        /// <summary>
        /// Give the licence of product in folder back to the activation server
        /// </summary>
        public unsafe void Revoke(String url, String folder, String product, String key)
        {
            sbyte* purl = Module1.CDotNetToNewString(url);
            sbyte* pfolder = Module1.CDotNetToNewString(folder);
            sbyte* pproduct = Module1.CDotNetToNewString(product);
            sbyte* pkey = Module1.CDotNetToNewString(key);
            int status = Module1.rlm_act_revoke(handle_, purl, pfolder, pproduct, pkey);
            Module1.delete(purl);
            Module1.delete(pfolder);
            Module1.delete(pproduct);
            Module1.delete(pkey);
            CheckStatus(status);
        }

        /// <summary>
        /// This machine's host id, as licences are locked to it
        /// </summary>
        public unsafe string HostId
        {
            get
            {
                sbyte* buffer = stackalloc sbyte[bufferSize];
                return Module1.CToDotNet(Module1.rlm_hostid(handle_, buffer));
            }
        }

        /// <summary>
        /// Text of the connection status
        /// </summary>
        public string StatusText
        {
            get
            {
                return ErrorText(Status);
            }
        }
    }
}
