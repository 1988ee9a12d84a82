using System.Runtime.CompilerServices;

// LicenceManager, UserDetails and ObveTraException are internal and used by the dialogs and the facade.
[assembly: InternalsVisibleTo("ObveTraDialogs")]
[assembly: InternalsVisibleTo("DBLicences")]
[assembly: InternalsVisibleTo("ObveTra.Tests")]
[assembly: InternalsVisibleTo("DBLicences.Tests")]
