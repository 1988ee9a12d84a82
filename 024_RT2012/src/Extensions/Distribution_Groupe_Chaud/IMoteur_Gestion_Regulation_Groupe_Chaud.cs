/*
 * Extends IMoteur_Gestion_Regulation_Groupe with one read-only integer, Aut_Ch_Eff, for the Chaud
 * variant.
 */
using RT2012.Extensions.Distribution_Groupe;


using RT2012.Extensions.Emetteur;
using RT2012.Extensions.Enums;

namespace RT2012.Extensions.Distribution_Groupe_Chaud
{
    public interface IMoteur_Gestion_Regulation_Groupe_Chaud : IMoteur_Gestion_Regulation_Groupe
    {
        int Aut_Ch_Eff { get; }
    }
}
