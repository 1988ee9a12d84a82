/*
 * Extends the intergroup regulation for the Chaud side with a settable Theta_Max_Ch, a read-only
 * Type_Prim and the Chaud group collection. That collection's Run takes this same regulation type
 * as its argument.
 */
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Enums;

namespace RT2012.Extensions.Distribution_Intergroupe_Chaud
{
    public interface IMoteur_Gestion_Regulation_Intergroupe_Chaud : Distribution_Intergroupe.IMoteur_Gestion_Regulation_Intergroupe
    {
        double Theta_Max_Ch { get; set; }
        IMoteur_Distribution_Groupe_Chaud_Collection Dist_Second_Chaud_Collection { get; set; }
        RT_Type_2nd Type_Prim { get; }
    }
}
