/// <summary>
/// RE2020.Services.PreProcessing.E_Emetteur_ECS
/// </summary>
namespace RE2020.Services.PreProcessing
{
    #region Enumeration
    internal enum E_Emetteur_ECS
    {
        /// <summary>
        /// Numbering starts at 1, so default(E_Emetteur_ECS) is 0 and matches no named member.
        /// </summary>
        douche_seule = 1,
        baignoire_sabot,
        baignoire_standard,
        grande_baignoire
    }
    #endregion
}
