using System;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;

namespace ObveTra
{
	/// <summary>
	/// This class provides an RLM based licence interface
	/// </summary>
    public class ModuleLicence : IDisposable
    {
    	/// <summary>
    	/// RLM proxy
    	/// </summary>
        RLMProxy proxy_;
        
		/// <summary>
		/// Module code
		/// </summary>
        string moduleCode_;
        
        /// <summary>
        /// Module name
        /// </summary>
        string moduleName_;
        
        /// <summary>
        /// RLM Product name
        /// </summary>
        string productCode_;
        
        /// <summary>
        /// Product version number
        /// </summary>
        string version_;
        
        /// <summary>
        /// If true check out licence from RLM server
        /// </summary>
        bool checkOut_;

        /// <summary>
        /// Checked out licence - will be null if licence check out failed
        /// </summary>
        RLMLicence licence_;

        /// <summary>
        /// If not free licence - will contain error message
        /// </summary>
        string errorMessage_;

        /// <summary>
        /// Create a new instance
        /// </summary>
        /// <param name="moduleCode">Module code</param>
        /// <param name="moduleName">Module name</param>
        /// <param name="productCode">Product Code</param>
        /// <param name="version">Version number</param>
        /// <param name="checkOut">If true then check out licence</param>
        /// <param name="proxy">RLM Proxy</param>
        internal ModuleLicence(string moduleCode, string moduleName, string productCode, string version, [MarshalAsAttribute(UnmanagedType.U1)] bool checkOut, RLMProxy proxy)
        {
            // Only a reference to the proxy is kept. This class never disposes it.
            proxy_ = proxy;
            moduleCode_ = moduleCode;
            moduleName_ = moduleName;
            productCode_ = productCode;
            version_ = version;
            checkOut_ = checkOut;
            licence_ = null;

            // With checkOut false no licence is requested, so Licensed is false and Message stays
            // null.
            if (checkOut_)
            {
                try
                {
                    // A non-zero connection status is raised as an RLMException here so it lands
                    // in the same catch as a failed check-out.
                    if (proxy.Status == 0)
                    {
                        licence_ = proxy.CheckOut(productCode_, version_);
                    }
                    else
                        throw new RLMException(-9998, "Invalid server or server not available");
                }
                catch (RLMException E)
                {
                    // Only RLMException is caught. The module is left unlicensed and the text is
                    // kept for Message, while any other exception type reaches the caller.
                    errorMessage_ = E.Message;
                }
            }

        }

        /// <summary>
        /// Destroy instance
        /// </summary>
        private void CleanUpUnmanaged()
        {
            CleanUpManaged();
        }

        /// <summary>
        /// Destroy instance
        /// </summary>
        private void CleanUpManaged()
        {
            // Disposing the licence checks it in through the proxy, so this must run before the
            // proxy is disposed.
            if (licence_ != null)
                licence_.Dispose();
        }


        /// <summary>
        /// Module code
        /// </summary>
        public virtual string ModuleCode
        {
			get
			{
				return moduleCode_;
			}
		}
	
		/// <summary>
		/// Module name
		/// </summary>
		public virtual string ModuleName
		{
			get
			{
        		return moduleName_;
        	}
		}
	
		/// <summary>
		/// True if module is licensed
		/// </summary>
		public virtual bool Licensed
		{
			[return:MarshalAs(UnmanagedType.U1)]
        	get
        	{
        		// True whenever a licence object is held. It does not look at the licence status
        		// value, and it stays true after disposal because the field is not cleared.
        		return licence_ != (RLMLicence)null;
        	}
		}
	
		/// <summary>
		/// Licence status - fails if not licensed so test module[X].Licensed first
		/// </summary>
		public virtual int Status
		{
			get
			{
        		// When unlicensed, these accessors throw System.Exception rather than
        		// RLMException, so test Licensed first. After disposal the held licence throws
        		// RLMException instead.
        		RLMLicence licence = licence_;
        		if (licence == (RLMLicence)null)
        			throw new global::System.Exception("Invalid Licence");

        		return licence.Status;
        	}
		}
	
		/// <summary>
		/// Return licence error message - set if licence is not valid
		/// </summary>
		public virtual string Message
		{
        	get
        	{
        		// Null when the check-out succeeded or no check-out was requested.
        		return errorMessage_;
        	}
		}
	
		/// <summary>
		/// Return licence expiry date - session will fail if expired
		/// </summary>
		public virtual string ExpiryDate
		{
        	get
        	{
        		RLMLicence licence = licence_;
        		if (licence == (RLMLicence)null)
        			throw new global::System.Exception("Invalid Licence");

        		return licence.ExpirationDate;
        	}
		}
	
		/// <summary>
		/// Return licensee name
		/// </summary>
		public virtual string Customer
		{
        	get
        	{
        		RLMLicence licence = licence_;
        		if (licence == (RLMLicence)null)
        			throw new global::System.Exception("Invalid Licence");

        		return licence.Customer;
        	}
		}
	
		/// <summary>
		/// Return licence activation key - licence file caller must check activation key unlocks module
		/// </summary>
		public virtual string ActivationKey
		{
        	get
        	{
        		RLMLicence licence = licence_;
        		if (licence == (RLMLicence)null)
        			throw new global::System.Exception("Invalid Licence");

        		return licence.ActivationKey;
        	}
		}
	
		/// <summary>
		/// Return licence options - optional licence features, caller must check this unlocks module features
		/// </summary>
		public virtual string Options
		{
       		get
        	{
        		RLMLicence licence = licence_;
        		if (licence == (RLMLicence)null)
        			throw new global::System.Exception("Invalid Licence");

        		return licence.Options;
        	}
		}
	
	
	
		[HandleProcessCorruptedStateExceptions()]
		protected virtual void Dispose([MarshalAsAttribute(UnmanagedType.U1)] bool disposing)
		{
			// Both branches dispose the held licence.
			if (disposing)
				CleanUpManaged();
			else
				CleanUpManaged();
		}
	
		public void Dispose()
		{
			Dispose(true);
			System.GC.SuppressFinalize(this);
		}
	}
}
