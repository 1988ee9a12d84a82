/*
 * Mirrors the heating variant for cold groups: a settable Gestion_Regulation_Froid link, a
 * read-only Theta_Min_Fr and the same connection flag.
 */
namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Distribution_Groupe_Froid:I_COMETH_Distribution_Groupe
    {
        I_COMETH_Gestion_Regulation_Groupe_Froid Gestion_Regulation_Froid {get;set;}

        double Theta_Min_Fr {get;}

        bool IsConnectedToBoucheConduit {get;}
    }
}
