using RE2020.Extensions.Enums;

namespace RE2020.Extensions.Boucle_Solaire
{
    /// <summary>
    /// Interface de la métadonnée de l'extension du moteur de calcul de boucle solaire
    /// </summary>
    public interface IMoteur_Boucle_Solaire_ProdCAD_Extension_Metadata
    {
        #region Properties
        /// <summary>
        /// Key used to select the solar loop plug-in from its export metadata.
        /// </summary>
        string DataType { get; }
        #endregion
    }
}
