using RE2020.Extensions.PlugOut;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Boucle_Solaire
{
    /// <summary>
    /// Interface des données de boucle solaire generateur  relatif aux sorties de l'algo RT (hors COMETH)
    /// </summary>
    public interface IRT_Data_Boucle_Solaire : IRT_Data_Generateur
    {
        #region Properties

        /// <summary>
        /// Coefficient de la courbe de calcul de la production PV   
        /// </summary>
        double Alpha { get; }
        /// <summary>
        /// Coefficient de la courbe de calcul de la production PV 
        /// </summary>
        double Beta { get; }
        /// <summary>
        /// Liste des masques proches
        /// </summary>
        Data_Masque_Collection Masque_Collection { get; }
        #endregion
    }
}
