/// <summary>
/// RE2020.PostProcessing.E_PostProTypeProductionElectrique
/// </summary>
namespace RE2020.PostProcessing
{
    #region Enumeration
    /// <summary>
    /// The explicit 0 makes Cogeneration take 1 through implicit increment.
    /// </summary>
    internal enum E_PostProTypeProductionElectrique
    {
        PV = 0,
        Cogeneration
    }
    #endregion
}
