/*
 * Defines the read-only view of one module's licence returned by the Licences indexer, covering
 * its licensing state and the values parsed from its options.
 */
using System;

namespace DBLicences
{
    public interface ModuleLicence
    {
        String ModuleCode { get; }
        Boolean Licensed { get; }
        Int32 Status { get; }
        String Message { get; }
        String ExpiryDate { get; }
        String Customer { get; }
        LicenceType LicenceType { get; }
        String ResellerCode { get; }
        String ActivationKey { get; }
    }
}
