/*
 * Wraps one checked-out RLM licence pointer from an RLMProxy and reads its status, customer,
 * expiry, activation key and options by passing that pointer to Module1 native calls. Each
 * accessor, and CheckIn, throws RLMException with code -9999 once the pointer is null. CheckIn
 * returns the licence through the proxy and clears the pointer, after which the object can no
 * longer be read. Dispose runs CheckIn only while the pointer is still set, so disposing after an
 * explicit CheckIn, or disposing twice, does not throw.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;

namespace ObveTra
{
    /// <summary>
    /// Represents a check out licence
    /// </summary>
    public class RLMLicence: IDisposable
    {
        /// <summary>
        /// RLM proxy
        /// </summary>
        RLMProxy proxy_;

        /// <summary>
        /// Licence pointer
        /// </summary>
        internal unsafe rlm_license* licence_;

        /// <summary>
        /// Check for null pointer
        /// </summary>
        private unsafe void CheckLicence()
        {
            // Null means no licence was given or it has already been checked in.
            if (licence_ == (rlm_license *)null)
                throw new RLMException(-9999, "Invalid Licence");
        }

        /// <summary>
        /// Create a new instance
        /// </summary>
        /// <param name="proxy">RLM proxy</param>
        /// <param name="licence">Licence pointer</param>
        public unsafe RLMLicence(RLMProxy proxy, rlm_license * licence)
        {
            // The proxy is kept so CheckIn goes back through the same connection that checked the
            // licence out.
            proxy_ = proxy;
            // The pointer is stored as given; a null here makes every accessor and CheckIn throw
            // from the start.
            licence_ = licence;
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
        [System.Security.SecurityCritical]
        [HandleProcessCorruptedStateExceptions()]
        private unsafe void CleanUpUnmanaged()
        {
            // Without this guard CheckIn would throw -9999 on a second cleanup.
            if (licence_ != (rlm_license*)null)
            {
                // Check in licence
                CheckIn();
            }
        }

        /// <summary>
        /// Checkin licence
        /// </summary>
        [System.Security.SecurityCritical]
        [HandleProcessCorruptedStateExceptions()]
        public unsafe void CheckIn()
        {
            CheckLicence();
            // RLMProxy.CheckIn reads licence_ from this object, so the pointer must still be set
            // at this point. It skips the native call if the proxy handle is already closed and
            // only logs failures to the console.
            proxy_.CheckIn(this);
            // The pointer is cleared even if the proxy skipped or failed the native check-in, so
            // later accessors throw and Dispose does nothing.
            licence_ = null;
        }

        /// <summary>
        /// Status
        /// </summary>
        public unsafe int Status
        {
            get
            {
                // The pointer is read once, so the null test and the native call use the same
                // value.
                rlm_license* temp0_ = licence_;
                if (temp0_ == (rlm_license*)null)
                    throw new RLMException(-9999, "Invalid Licence");

                return Module1.rlm_license_stat(temp0_);
            }
        }

        /// <summary>
        /// Customer
        /// </summary>
        public unsafe string Customer
        {
            get
            {
                rlm_license* temp0_ = licence_;
                if (temp0_ == (rlm_license*)null)
                    throw new RLMException(-9999, "Invalid Licence");

                return Module1.CToDotNet(Module1.rlm_license_customer(temp0_));
            }
        }

        /// <summary>
        /// Expiry date
        /// </summary>
        public unsafe string ExpirationDate
        {
            get
            {
                rlm_license* temp0_ = licence_;
                if (temp0_ == (rlm_license*)null)
                    throw new RLMException(-9999, "Invalid Licence");

                return Module1.CToDotNet(Module1.rlm_license_exp(temp0_));
            }
        }

        /// <summary>
        /// Expiry days
        /// </summary>
        public unsafe int ExpirationDays
        {
            get
            {
                rlm_license* temp0_ = licence_;
                if (temp0_ == (rlm_license*)null)
                    throw new RLMException(-9999, "Invalid Licence");

                return Module1.rlm_license_exp_days(temp0_);
            }
        }

        /// <summary>
        /// Activation key
        /// </summary>
        public unsafe string ActivationKey
        {
            get
            {
                rlm_license* temp0_ = licence_;
                if (temp0_ == (rlm_license*)null)
                    throw new RLMException(-9999, "Invalid Licence");

                return Module1.CToDotNet(Module1.rlm_license_akey(temp0_));
            }
        }

        /// <summary>
        /// Options
        /// </summary>
        public unsafe string Options
        {
            get
            {
                rlm_license* temp0_ = licence_;
                if (temp0_ == (rlm_license*)null)
                    throw new RLMException(-9999, "Invalid Licence");

                return Module1.CToDotNet(Module1.rlm_license_options(temp0_));
            }
        }


        [HandleProcessCorruptedStateExceptions()]
        protected virtual void Dispose([MarshalAsAttribute(UnmanagedType.U1)] bool disposing)
        {
            // Both branches end in CleanUpUnmanaged, so the licence is checked in either way.
            if (disposing)
                CleanUpManaged();
            else
                CleanUpUnmanaged();
        }

        public void Dispose()
        {
            Dispose(true);
            // Tells the runtime not to finalize this object, because its licence has already been
            // checked in.
            GC.SuppressFinalize(this);
        }
    }
}
