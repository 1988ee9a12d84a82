using System.Reflection;
using System.Runtime.CompilerServices;

[assembly: AssemblyVersion(Version.VersionString)]
[assembly: AssemblyTitle("DBLicences")]
[assembly: AssemblyDescription("Example Software Licences Library")]
[assembly: AssemblyConfiguration("")]
[assembly: AssemblyCompany("Example Software Ltd")]
[assembly: AssemblyProduct("Database Management System - Licences Library")]
[assembly: AssemblyCopyright("Copyright (c) Example Software Ltd, 2010-2021")]
[assembly: AssemblyTrademark("DBS.net")]
[assembly: AssemblyCulture("")]
[assembly: AssemblyFileVersion(Version.VersionString)]

// ModuleLicenceClass is internal; its option-letter rule is tested.
[assembly: InternalsVisibleTo("DBLicences.Tests")]
