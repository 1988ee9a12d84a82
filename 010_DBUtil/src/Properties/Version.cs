/*
 * Holds the assembly version as one compile-time constant string.
 */
namespace DBUtil.Properties
{
    internal static class Version
    {
        #region fields

        public const string VersionString = "1.0.0.0";

        #endregion fields
    }
}
