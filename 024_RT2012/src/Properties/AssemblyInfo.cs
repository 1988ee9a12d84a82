// The RT2012 engine (RT2012.dll) creates the data-side ExtensionsManager through the internal
// Pool_ExtensionsManager when it reads a project.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("RT2012")]
