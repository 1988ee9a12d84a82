namespace ObveTraDialogs
{
    /// <summary>
    /// Ways the licence wizard can license the modules
    /// </summary>
    internal enum LicenseMethods { ActivationCode, LicenseFile, LicenceServer }
}
