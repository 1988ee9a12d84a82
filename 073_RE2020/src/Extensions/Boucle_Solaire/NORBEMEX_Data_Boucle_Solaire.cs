using RE2020.Extensions.PlugOut;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Boucle_Solaire
{
    /// <summary>
    /// Interface des données d'entrée de la boucle solaire generateur
    /// </summary>
    public interface NORBEMEX_Data_Boucle_Solaire : NORBEMEX_Data_Generateur
    {
        #region Properties

        /// <summary>
        /// Est ce que la boucle solaire est contrôlée en température
        /// </summary>
        bool Is_regulateur_temperature { get; set; }
        
        /// <summary>
        /// Masques proches
        /// </summary>
         NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }

        /// <summary>
        /// Masques proches
        /// </summary>
        int[] Id_Mas { get; set; }

        /// <summary>
        /// Orientation système - numéro indexe de l'orientation
        /// </summary>
        int Id_Ori { get; set; }

        #endregion
    }
}
