
/*
 * Cooling group distribution that adds a cooling regulation link, a minimum temperature
 * Theta_Min_Fr and a BoucheConduit connection flag.
 */
namespace RE2020
{
    public interface IMoteur_Distribution_Groupe_Froid: IMoteur_Distribution_Groupe, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {   
        IMoteur_Gestion_Regulation_Groupe_Froid Gestion_Regulation_Froid { get; set; }
        double Theta_Min_Fr { get; }
        bool IsConnectedToBoucheConduit { get; }
        
    }
}
