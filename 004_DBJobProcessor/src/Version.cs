/// <summary>
/// Holds this program's version string as a compile-time constant.
/// </summary>
internal static class Version
{
    public const string VersionString = "1.0.1";
}
