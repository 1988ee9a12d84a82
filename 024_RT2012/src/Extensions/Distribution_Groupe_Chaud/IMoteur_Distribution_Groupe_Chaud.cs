/*
 * Extends the group distribution engine with a settable Gestion_Regulation_Chaud object, a
 * read-only IsConnectedToBoucheConduit flag and a Theta_Max_Ch value.
 */
using RentaRo;
using RT2012.Extensions.Distribution_Groupe;
using RT2012.Extensions.EspaceTampon;

namespace RT2012.Extensions.Distribution_Groupe_Chaud
{
    public interface IMoteur_Distribution_Groupe_Chaud:IMoteur_Distribution_Groupe
    {
        IMoteur_Gestion_Regulation_Groupe_Chaud Gestion_Regulation_Chaud {get;set;}
        bool IsConnectedToBoucheConduit {get;}
        double Theta_Max_Ch { get; }
    }
}
