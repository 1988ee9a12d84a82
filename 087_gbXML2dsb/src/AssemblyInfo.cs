using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("gbXML2dsb.Tests")]
