/*
 * Extends the group distribution contract with a settable Gestion_Regulation_Chaud link and two
 * read-only values: a connection flag and Theta_Max_Ch.
 */
namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Distribution_Groupe_Chaud:I_COMETH_Distribution_Groupe
    {
        I_COMETH_Gestion_Regulation_Groupe_Chaud Gestion_Regulation_Chaud {get;set;}

        bool IsConnectedToBoucheConduit {get;}

        double Theta_Max_Ch {get;}
    }
}
