using System.Runtime.CompilerServices;

// LicenceDialog is internal and opened by the DBLicences facade.
[assembly: InternalsVisibleTo("DBLicences")]
