using RE2020.Extensions.Constantes;
using RE2020.Extensions.PlugOut;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Boucle_Solaire
{
    /// <summary>
    /// Interface du moteur de calcul de la boucle solaire geenrateur
    /// </summary>
    public interface IMoteur_Boucle_Solaire : IMoteur_Generateur
    {
        #region Properties

        /// <summary>
        /// Irradiance incidente
        /// </summary>
        double Isr_star { get; set; }
        /// <summary>
        /// Orientation système
        /// </summary>
        int Id_Ori { get; set; }
        /// <summary>
        /// La liste des masques géographiques proches qui impactent la boucle solaire
        /// </summary>
        int[] Id_Mas { get; set; }

        /// <summary>
        /// La liste des masques géographiques proches qui impactent la boucle solaire
        /// </summary>
        IMoteur_Masque_Collection Masque_Collection{ get; set;}
        /// <summary>
        /// Read-only results, available once the engine has computed them.
        /// </summary>
        double p_sol { get; }
        double p_p { get; }
        #endregion
    }
}
