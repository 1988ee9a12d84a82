using RentaRo;
using System.Collections.Generic;

namespace RE2020.Extensions.EspaceTampon
{
    /// <summary>
    /// Buffer space with its temperature and its thermal, solar and lighting coefficients. Init is
    /// expected to be called before Run.
    /// </summary>
    public interface IMoteur_Espace_Tampon
    {
        int Index { get; }

        double Theta { get; }

        double b_therm { get; }

        double b_solaire { get; }

        double b_ecl { get; }

        /// <summary>
        /// Collections des éléments d'enveloppe connectée (paroi intérieure) de l'espace tampon
        /// </summary>
        IList<IMoteur_Element_Enveloppe_Connecte_EspaceTampon> Elements_Enveloppe_Connectes_Collection { get; set; }

        /// <summary>
        /// Collections des éléments de système connectés à l'espace tampon
        /// </summary>
        IList<IMoteur_Element_Systeme_Connecte_Espace_Tampon> Elements_Systeme_Connectes_Collection { get; set; }

        void Init();
        /// <summary>
        /// Runs the calculation that produces Theta and the b coefficients.
        /// </summary>
        void Run();
    }
}
