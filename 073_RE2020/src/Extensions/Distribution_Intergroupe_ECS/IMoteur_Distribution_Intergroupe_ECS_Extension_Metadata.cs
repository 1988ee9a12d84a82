using RE2020.Extensions.Enums;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS
{
    /// <summary>
    /// Interface de la métadonnée de l'extension du moteur de calcul de distribution intergroupe ECS
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_ECS_Extension_Metadata
    {
        #region Properties
        /// <summary>
        /// Used to choose the hot-water intergroup plug-in without instantiating it.
        /// </summary>
        string DataType { get; }

        #endregion
    }
}
