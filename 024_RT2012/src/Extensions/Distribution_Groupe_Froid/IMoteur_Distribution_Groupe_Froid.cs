/*
 * Combines the group distribution and buffer-space connection contracts for the Froid variant. It
 * adds a settable Froid regulation object, a read-only Theta_Min_Fr and an
 * IsConnectedToBoucheConduit flag.
 */
using RT2012.Extensions.Distribution_Groupe;
using RT2012.Extensions.EspaceTampon;


using RT2012.Extensions.Distribution_Intergroupe;

namespace RT2012.Extensions.Distribution_Groupe_Froid
{
    public interface IMoteur_Distribution_Groupe_Froid
        : IMoteur_Distribution_Groupe, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        IMoteur_Gestion_Regulation_Groupe_Froid Gestion_Regulation_Froid { get; set; }
        double Theta_Min_Fr { get; }
        bool IsConnectedToBoucheConduit { get; }
    }
}
