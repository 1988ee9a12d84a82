/// <summary>
/// Holds the single version string shared by the assembly and file version attributes.
/// </summary>
static class Version
{
    public const string VersionString = "1.0.0.0";
}
