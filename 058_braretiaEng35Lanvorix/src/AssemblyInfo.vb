' The tests set up the engine's cache (Singleton) the way STARTUP leaves it.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("braretiaEng35Lanvorix.Tests")>
