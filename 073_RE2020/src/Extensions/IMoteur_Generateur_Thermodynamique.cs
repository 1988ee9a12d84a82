/*
 * Extends IMoteur_Generateur with a settable IMoteur_Source_Amont link, the settable Theta_amont
 * and Waux_Am, and a read-only Phi_Rejet. IMoteur_Source_Amont lists these objects back in
 * Generateurs_Thermodynamiques_connectes.
 */
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Generateur_Thermodynamique : IMoteur_Generateur
    {
        IMoteur_Source_Amont Source_Amont { get; set; }

        double Theta_amont { get; set; }
        double Waux_Am { get; set; }

        // output
        double Phi_Rejet { get; }
    }
}
