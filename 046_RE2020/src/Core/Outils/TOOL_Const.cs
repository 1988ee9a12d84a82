namespace RE2020.Core.Outils
{
    /// <summary>
    /// Calendar constants used by the engine.
    /// </summary>
    internal static class TOOL_Const
    {
        internal const int cNB_HEURE_EN_UNE_SEMAINE = 7 * 24;
    }
}
