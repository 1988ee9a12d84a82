using RE2020.Extensions.Enums;

namespace RE2020.Extensions.Distribution_Intergroupe_Chaud
{
    /// <summary>
    /// Interface de la métadonnée de l'extension du moteur de calcul de distribution intergroupe de chauffage
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_Chaud_Extension_Metadata
    {
        #region Properties
        /// <summary>
        /// Used to choose the heating intergroup plug-in without instantiating it.
        /// </summary>
        string DataType { get; }

        #endregion
    }
}
