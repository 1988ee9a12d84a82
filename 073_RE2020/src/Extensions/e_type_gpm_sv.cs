/*
 * Modes 1 to 4: sun tracking, manual with fixed slats, automatic at 45, and always closed.
 */
using RentaRo;

namespace RE2020.Extensions
{
    public enum E_Type_GPM_SV
    {
        Sun_Tracking = 1,
        Manuel_Lame_Fixe = 2,
        Automatique_45 = 3,
        Toujours_Ferme = 4
    }
}
