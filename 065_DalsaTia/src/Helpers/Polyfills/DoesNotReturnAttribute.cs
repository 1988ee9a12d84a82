namespace System.Diagnostics.CodeAnalysis
{
    /// <summary>
    /// Marks a method that never returns normally (it always throws); not part of .NET Framework 4.8.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method, Inherited = false)]
    internal sealed class DoesNotReturnAttribute : Attribute
    {
    }
}
