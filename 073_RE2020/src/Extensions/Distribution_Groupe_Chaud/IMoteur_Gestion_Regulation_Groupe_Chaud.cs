using RE2020.Extensions.Distribution_Groupe;

namespace RE2020.Extensions.Distribution_Groupe_Chaud
{
    /// <summary>
    /// Interface de la gestion et régulation du moteur de distribution du groupe chauffage
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Groupe_Chaud : Distribution_Groupe.IMoteur_Gestion_Regulation_Groupe
    {
        #region Properties

        /// <summary>
        /// Autorisation de chauffage effective du groupe de distribution
        /// </summary>
        int Aut_Ch_Eff { get; }
        #endregion
    }
}
